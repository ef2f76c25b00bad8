Public Class Class_Outils
    Implements IDisposable

    ''' <summary>True when the file cannot be opened for writing alone (open elsewhere or read-only); False when it is free or does not exist yet.</summary>
    Public Function FileInUse(Str_Path As String) As Boolean
        If Not IO.File.Exists(Str_Path) Then Return False
        Try
            Using Fichier As New IO.FileStream(Str_Path, IO.FileMode.Open, IO.FileAccess.ReadWrite, IO.FileShare.None)
            End Using
            Return False
        Catch
            Return True
        End Try
    End Function

    Public Sub Suppresion_valeur_cellule_Datagridview(MyDatagridview As DataGridView)
        Throw New NotImplementedException()
    End Sub

    Public Sub Effacer_Ligne_Datagridview(MyDatagridview As DataGridView)
        Throw New NotImplementedException()
    End Sub

    Public Sub Dupliquer_Ligne_Aval_Datagridview(MyDatagridview As DataGridView)
        Throw New NotImplementedException()
    End Sub

    Public Sub Dupliquer_Ligne_Amont_Datagridview(MyDatagridview As DataGridView)
        Throw New NotImplementedException()
    End Sub

    Public Sub Copier_Ligne_Datagridview(MyDatagridview As DataGridView, ByRef Int_row As Integer)
        Throw New NotImplementedException()
    End Sub

    Public Sub Coller_Ligne_Datagridview(MyDatagridview As DataGridView, Int_row As Integer)
        Throw New NotImplementedException()
    End Sub

    Public Sub Copier_Datagridview(MyDatagridview As DataGridView, ByRef Int_nbre As Integer, ByRef Liste As Object)
        Throw New NotImplementedException()
    End Sub

    Public Sub Coller_Datagridview(MyDatagridview As DataGridView, Int_nbre As Integer, Liste As Object)
        Throw New NotImplementedException()
    End Sub

    Public Function Couper_Texte_en_3_en_fonction_hastag(Str_texte As Object, Int_partie As Integer) As String
        Throw New NotImplementedException()
    End Function

    Public Sub Trier_Datagridview_Deux_Colonnes(MyDatagridview As DataGridView, Str_colonne_1 As String, Str_colonne_2 As String)
        Throw New NotImplementedException()
    End Sub

    Public Sub Delete_row_vide(MyDatagridview As DataGridView, Str_colonne As String)
        Throw New NotImplementedException()
    End Sub

    Public Sub resizeImage(Str_source As String, Str_destination As String, Dbl_largeur As Double, Dbl_hauteur As Double)
        Throw New NotImplementedException()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class
