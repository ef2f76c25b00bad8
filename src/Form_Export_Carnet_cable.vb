Public Class Form_Export_Carnet_cable
    Inherits Form

    Friend WithEvents OpenFileDialog_DWG As New OpenFileDialog
    Friend WithEvents ImageList_exporter As New ImageList
    Public str_Nom_bloc As String = ""
    Public int_image As Integer = 0
End Class
