Imports Teigha.DatabaseServices
Imports Teigha.GraphicsSystem

''' <summary>Printing of the drawing to a PDF file.</summary>
Public Class Class_PDF
    Implements IDisposable

    ' Flag: Has Dispose already been called?
    Dim disposed As Boolean = False
    ' Instantiate a SafeHandle instance.
    Dim handle As System.Runtime.InteropServices.SafeHandle =
        New Microsoft.Win32.SafeHandles.SafeFileHandle(IntPtr.Zero, True)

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

    ''' <summary>
    ''' Prints every layout of the list but the model, in the order of the list, one page each,
    ''' into one PDF file of pages Int_Largeur x Int_Hauteur millimetres. False when the file could
    ''' not be made (the user is told why).
    ''' </summary>
    Public Function Export_All_Folios_PDF(db As Database, Str_Path_PDF As String, Int_Largeur As Integer, Int_Hauteur As Integer, MyCombobox As ToolStripComboBox) As Boolean
        Dim Liste_presentations As New List(Of String)
        For Each Str_presentation As String In MyCombobox.Items
            If Str_presentation <> "Model" Then Liste_presentations.Add(Str_presentation)
        Next
        Try
            PdfExport.Export(db, Liste_presentations, Str_Path_PDF, Int_Largeur, Int_Hauteur)
        Catch ex As Teigha.Runtime.Exception
            MsgBox(My.Resources.Erreur & ex.Message, MsgBoxStyle.Critical, My.Resources.DRANERO_BrasaNix_Erreur)
            Return False
        End Try
        Return True
    End Function

End Class
