''' <summary>
''' Gets the path of an Excel workbook and of a logo image for the caller. The workbook is either
''' picked as an existing file, or made by copying a model workbook to a path chosen in a save
''' dialog and opening that copy. The create button closes the form with an OK result only once a
''' workbook path is set. The logo path is never checked.
''' </summary>
Public Class Form_Excel_Schema
    Private Sub Button_fichier_Click(sender As Object, e As EventArgs) Handles Button_fichier.Click
        SaveFileDialog_Excel.FileName = My.Resources.Mon_nouveau_schema_excel_xls
        If SaveFileDialog_Excel.ShowDialog = DialogResult.OK Then
            Dim Outils As New Class_Outils
            ' The copy is only tried when the target is not in use. Otherwise a read-only warning
            ' is shown and nothing is written.
            If Not Outils.FileInUse(SaveFileDialog_Excel.FileName) Then
                Try
                    Using Class_teigha As New Class_DRANERO_Teigha
                        Dim Logiciel_dranero_app As New Class_Logiciel_DRANERO_Brasanix
                        'Copy du fichier modele 
                        My.Computer.FileSystem.CopyFile(Logiciel_dranero_app.Path_Model_excel_schema_elec(), SaveFileDialog_Excel.FileName, True)
                        ' The copied file opens in the application tied to its extension. The text
                        ' box is updated only after the copy and the launch both succeed, so any
                        ' exception leaves the previous path unchanged.
                        Process.Start(SaveFileDialog_Excel.FileName)
                        TextBox_fil_excel.Text = SaveFileDialog_Excel.FileName
                    End Using

                Catch ex As Exception

                    ' The message appends the exception text to the resource message.
                    MsgBox(My.Resources.Erreur_lors_de_la_création_du_ + vbCrLf + ex.Message, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, My.Resources.DRANERO_BrasaNix_Erreur)
                End Try

            Else

                MsgBox(My.Resources.Fichier_en_cours_d_utilisation0, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, My.Resources.DRANERO_BrasaNix_Lecture_seul)
            End If
        End If

    End Sub


    Private Sub Button_creer_Click(sender As Object, e As EventArgs) Handles Button_creer.Click
        ' An empty path keeps the form open. Whether the file exists is not checked here.
        If TextBox_fil_excel.Text <> "" Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            MsgBox(My.Resources.Merci_de_sélectionner_un_fichi, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "DRANERO-BrasaNix")
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If OpenFileDialog_Excel.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Picking an existing workbook replaces any path set by creating a copy.
            TextBox_fil_excel.Text = OpenFileDialog_Excel.FileName
        End If
    End Sub

    Private Sub Button_Ouvrir_image_Click(sender As Object, e As EventArgs) Handles Button_Ouvrir_image.Click
        If OpenFileDialog_JPG.ShowDialog = Windows.Forms.DialogResult.OK Then
            TextBox_Logo.Text = OpenFileDialog_JPG.FileName
        End If
    End Sub

    Private Sub Form_Excel_Schema_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Active_Progress_bar()
        FlowLayoutPanel_wait2.Visible = True
    End Sub

    Private Sub Arret_Progress_bar()
        FlowLayoutPanel_wait2.Visible = False
        ' The form is activated so it takes focus back once the wait panel is hidden.
        Me.Activate()
    End Sub

    Private Sub Form_Excel_Schema_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed

    End Sub
End Class
