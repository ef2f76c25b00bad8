Imports Teigha.DatabaseServices

Public Class Class_PDF
    Implements IDisposable

    Public Function Export_All_Folios_PDF(db As Database, Str_Path_PDF As String, Int_Largeur As Integer, Int_Hauteur As Integer, MyCombobox As ToolStripComboBox) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class
