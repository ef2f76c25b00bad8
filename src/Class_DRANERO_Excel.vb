Imports Teigha.DatabaseServices

Public Class Class_DRANERO_Excel
    Implements IDisposable

    Public oSheet As Object

    Public Sub Open_excel_schema(Str_Path As String)
        Throw New NotImplementedException()
    End Sub

    Public Sub Close_excel_schema()
        Throw New NotImplementedException()
    End Sub

    Public Sub Schema_Carnet_cables_dans_excel(MyDatagridview As DataGridView, Str_Path_Excel As String, Str_Nom_DWG As String)
        Throw New NotImplementedException()
    End Sub

    Public Sub Schema_excel_note_de_calcul(MyDatagridview As DataGridView, Str_Path_Excel As String, Str_Nom_DWG As String, db As Database)
        Throw New NotImplementedException()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class
