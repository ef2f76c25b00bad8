Imports Teigha.DatabaseServices
Imports Teigha.Geometry
Imports Teigha.GraphicsSystem

Public Class Class_DRANERO_Navigation_Plan
    Implements IDisposable

    Public Sub panel1_MouseMove(hDevice As LayoutHelperDevice, panel As Panel, ByRef startSelPoint As Point2d, ByRef bDolly As Boolean, e As MouseEventArgs)
        Throw New NotImplementedException()
    End Sub

    Public Sub panel1_MouseDown(hDevice As LayoutHelperDevice, ByRef startSelPoint As Point2d, ByRef bDolly As Boolean, e As MouseEventArgs)
        Throw New NotImplementedException()
    End Sub

    Public Sub panel1_MouseUp(hDevice As LayoutHelperDevice, ByRef bDolly As Boolean, e As MouseEventArgs, startSelPoint As Point2d)
        Throw New NotImplementedException()
    End Sub

    Public Sub panel1_Click(MyForm As Form, panel As Panel, e As EventArgs)
        Throw New NotImplementedException()
    End Sub

    Public Sub Form_MouseWheel(MyForm As Form, hDevice As LayoutHelperDevice, panel As Panel, e As MouseEventArgs)
        Throw New NotImplementedException()
    End Sub

    Public Sub Changement_presentation_ToolStripComboBox(db As Database, ByRef hDevice As LayoutHelperDevice, panel As Panel, MyCombobox As ToolStripComboBox)
        Throw New NotImplementedException()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class
