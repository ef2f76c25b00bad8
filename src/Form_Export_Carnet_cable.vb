''' <summary>
''' Asks which label block the cable-label drawing gets for each départ: one of the labels of the
''' Repere_Cable model (ImageList_exporter keys, int_image the chosen one), or the company's own
''' block, named in str_Nom_bloc and read from the drawing OpenFileDialog_DWG names (none: the
''' model must hold it).
''' </summary>
Public Class Form_Export_Carnet_cable

    Public str_Nom_bloc As String = ""
    Public int_image As Integer = 0

    Private Sub Form_Export_Carnet_cable_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        For Each Str_Nom_bloc_modele As String In ImageList_exporter.Images.Keys
            ListView_Reperes.Items.Add(Str_Nom_bloc_modele, Str_Nom_bloc_modele)
        Next
        ListView_Reperes.Items(int_image).Selected = True
    End Sub

    Private Sub ListView_Reperes_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView_Reperes.SelectedIndexChanged
        If ListView_Reperes.SelectedIndices.Count > 0 Then
            int_image = ListView_Reperes.SelectedIndices(0)
        End If
    End Sub

    Private Sub Button_Parcourir_Click(sender As Object, e As EventArgs) Handles Button_Parcourir.Click
        If OpenFileDialog_DWG.ShowDialog() = DialogResult.OK Then
            Label_Fichier_DWG.Text = OpenFileDialog_DWG.FileName
        End If
    End Sub

    Private Sub Button_OK_Click(sender As Object, e As EventArgs) Handles Button_OK.Click
        str_Nom_bloc = TextBox_Nom_bloc.Text.Trim
    End Sub
End Class
