Imports Teigha.DatabaseServices
Imports Teigha.Geometry
Imports Teigha.GraphicsSystem

''' <summary>
''' Moving about the drawing shown in the panel: pan with the left mouse button held down, zoom
''' with the wheel around the cursor, and the choice of the layout shown. The form keeps the pan
''' state (startSelPoint, bDolly) between the mouse events.
''' </summary>
Public Class Class_DRANERO_Navigation_Plan
    Implements IDisposable

    ' Flag: Has Dispose already been called?
    Dim disposed As Boolean = False
    ' Instantiate a SafeHandle instance.
    Dim handle As System.Runtime.InteropServices.SafeHandle =
        New Microsoft.Win32.SafeHandles.SafeFileHandle(IntPtr.Zero, True)

    ' Each wheel notch shows this much more (or less) of the drawing.
    Private Const Double_facteur_zoom As Double = 1.25

    ' Public implementation of Dispose pattern callable by consumers.
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ' Protected implementation of Dispose pattern.
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If disposed Then
            Return
        End If
        If disposing Then
            handle.Dispose()
        End If
        disposed = True
    End Sub

#Region "Déplacement du plan"
    ''' <summary>
    ''' While the pan is on, moves the view by the distance the mouse went since the last point,
    ''' so that the drawing follows the cursor.
    ''' </summary>
    Public Sub panel1_MouseMove(hDevice As LayoutHelperDevice, panel As Panel, ByRef startSelPoint As Point2d, ByRef bDolly As Boolean, e As MouseEventArgs)
        If bDolly = False Or hDevice Is Nothing Then Exit Sub
        hDevice.OnSize(panel.Bounds)
        If hDevice.Bounds.Height <= 0 Then Exit Sub
        Dim Double_unite_par_pixel As Double = hDevice.ViewHeight / hDevice.Bounds.Height
        ' Screen Y goes down, drawing Y goes up.
        hDevice.ViewCenter = New Point2d(hDevice.ViewCenter.X - (e.X - startSelPoint.X) * Double_unite_par_pixel,
                                         hDevice.ViewCenter.Y + (e.Y - startSelPoint.Y) * Double_unite_par_pixel)
        startSelPoint = New Point2d(e.X, e.Y)
        hDevice.Update()
    End Sub

    ''' <summary>The left button starts the pan from the point under the cursor.</summary>
    Public Sub panel1_MouseDown(hDevice As LayoutHelperDevice, ByRef startSelPoint As Point2d, ByRef bDolly As Boolean, e As MouseEventArgs)
        If e.Button <> MouseButtons.Left Or hDevice Is Nothing Then Exit Sub
        startSelPoint = New Point2d(e.X, e.Y)
        bDolly = True
    End Sub

    ''' <summary>Releasing the button ends the pan.</summary>
    Public Sub panel1_MouseUp(hDevice As LayoutHelperDevice, ByRef bDolly As Boolean, e As MouseEventArgs, startSelPoint As Point2d)
        bDolly = False
    End Sub

    ''' <summary>
    ''' A click on the drawing takes the focus away from the grids and text boxes, so that the
    ''' form receives the wheel.
    ''' </summary>
    Public Sub panel1_Click(MyForm As Form, panel As Panel, e As EventArgs)
        MyForm.ActiveControl = Nothing
        MyForm.Focus()
    End Sub

    ''' <summary>
    ''' Zooms in (wheel forward) or out around the drawing point under the cursor, which stays
    ''' under the cursor. The wheel does nothing when the cursor is not over the drawing.
    ''' </summary>
    Public Sub Form_MouseWheel(MyForm As Form, hDevice As LayoutHelperDevice, panel As Panel, e As MouseEventArgs)
        If hDevice Is Nothing Or e.Delta = 0 Then Exit Sub
        ' The event gives the cursor in the form's coordinates.
        Dim Point_panel As Point = panel.PointToClient(MyForm.PointToScreen(e.Location))
        If Not panel.ClientRectangle.Contains(Point_panel) Then Exit Sub
        hDevice.OnSize(panel.Bounds)
        If hDevice.Bounds.Height <= 0 Then Exit Sub

        Dim Double_unite_par_pixel As Double = hDevice.ViewHeight / hDevice.Bounds.Height
        ' Distance in pixels from the centre of the panel to the cursor, Y upwards.
        Dim Double_dx As Double = Point_panel.X - hDevice.Bounds.Width / 2
        Dim Double_dy As Double = hDevice.Bounds.Height / 2 - Point_panel.Y
        Dim Point_curseur As New Point2d(hDevice.ViewCenter.X + Double_dx * Double_unite_par_pixel,
                                         hDevice.ViewCenter.Y + Double_dy * Double_unite_par_pixel)

        hDevice.ViewHeight = hDevice.ViewHeight * Math.Pow(Double_facteur_zoom, -e.Delta / 120)
        Double_unite_par_pixel = hDevice.ViewHeight / hDevice.Bounds.Height
        hDevice.ViewCenter = New Point2d(Point_curseur.X - Double_dx * Double_unite_par_pixel,
                                         Point_curseur.Y - Double_dy * Double_unite_par_pixel)
        hDevice.Update()
    End Sub
#End Region

#Region "Présentations"
    ''' <summary>
    ''' Makes the layout chosen in the list the current one and shows it: the model with the view
    ''' kept in the drawing, a layout with its whole sheet. The model view is kept in the drawing
    ''' when another layout is chosen, so that it comes back with the model. Nothing happens before
    ''' a drawing is open or while the list is empty.
    ''' </summary>
    Public Sub Changement_presentation_ToolStripComboBox(db As Database, ByRef hDevice As LayoutHelperDevice, panel As Panel, MyCombobox As ToolStripComboBox)
        If db = Nothing Or MyCombobox.Text = "" Then Exit Sub
        Using My_Class_Teigha As New Class_DRANERO_Teigha
            My_Class_Teigha.Save_localisation_view(db, hDevice)
            Dim lm As New LayoutManager(db)
            lm.CurrentLayout = MyCombobox.Text
            If hDevice IsNot Nothing Then hDevice.Dispose()
            hDevice = New LayoutHelperDevice(db)
            hDevice.OnSize(panel.Bounds)
            If MyCombobox.Text <> "Model" Then
                My_Class_Teigha.Modification_View_Extents_et_save_localisation_view(db, hDevice)
            End If
            hDevice.Update()
        End Using
    End Sub
#End Region

End Class
