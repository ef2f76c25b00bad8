Partial Public Class Form_Schema_Elec
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The button only hands over: Note_de_calcul_Model_DRANERO runs its own save dialog,
    ''' file-in-use check and progress bar.
    ''' </summary>
    Private Sub Button_Note_de_calcul_Click(sender As Object, e As EventArgs) Handles Button_Note_de_calcul.Click
        Note_de_calcul_Model_DRANERO()
    End Sub

    ''' <summary>The cable book of the départ grid out to an .xlsx file, in the cable-book template.</summary>
    Private Sub ToolStripMenuItem_carnet_exporter_excel_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem_carnet_exporter_excel.Click
        ' Nothing happens, and no dialog opens, until a drawing is open.
        If bool_open_dwg = True Then
            If SaveFileDialog_Excel_XLSX.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim class_outils As New Class_Outils
                ' The template is copied over the chosen file, which must not be open elsewhere.
                If class_outils.FileInUse(SaveFileDialog_Excel_XLSX.FileName) = False Then
                    ' The progress bar starts only after the file check passes. The catch stops it
                    ' before its error message, and the normal path stops it after the work.
                    Active_Progress_bar()
                    Try
                        Dim DRANERO As New Class_Logiciel_DRANERO_Applicad
                        ' The template is copied with overwrite set to True, so an existing file
                        ' of the chosen name is replaced, and the workbook is then filled in
                        ' place. A failed copy lands in the catch below.
                        My.Computer.FileSystem.CopyFile(DRANERO.Path_Schema_Modele_Excel, SaveFileDialog_Excel_XLSX.FileName, True)
                        Using Class_DRANERO_Excel As New Class_DRANERO_Excel
                            ' SafeFileName gives the current drawing's file name without its
                            ' folder.
                            Class_DRANERO_Excel.Schema_Carnet_cables_dans_excel(DataGridView_Départs, SaveFileDialog_Excel_XLSX.FileName, OpenFileDialog_DWG.SafeFileName)
                        End Using
                    Catch ex As System.Exception
                        Arret_Progress_bar()
                        MsgBox(My.Resources.Erreur_lors_de_la_création_du_0 & vbNewLine & ex.Message, vbInformation, My.Resources.DRANERO_AppliCAD_Erreur)
                        ' Leaving here skips the finished message, so only the error is shown.
                        Exit Sub
                    End Try
                    Arret_Progress_bar()
                    MsgBox(My.Resources.Traitement_terminé, MsgBoxStyle.Information, "DRANERO-BrasaNix")
                Else
                    MsgBox(My.Resources.Fichier_en_cours_d_utilisation0, vbInformation, My.Resources.DRANERO_AppliCAD_Lecture_seul)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The cable book back from an .xlsx file: each of its lines gives its cable type, cable and
    ''' length back to the départs of the same mark.
    ''' </summary>
    Private Sub ToolStripMenuItem_carnet_importer_excel_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem_carnet_importer_excel.Click
        If bool_open_dwg = True Then
            If OpenFileDialog_Excel_XLSX.ShowDialog = Windows.Forms.DialogResult.OK Then
                Active_Progress_bar()
                Using My_class_excel As New Class_DRANERO_Excel
                    ' If oSheet is Nothing after opening, the loop below is skipped, but the
                    ' finished message still appears.
                    My_class_excel.Open_excel_schema(OpenFileDialog_Excel_XLSX.FileName)
                    If My_class_excel.oSheet IsNot Nothing Then
                        ' The data starts at sheet row 5, with the départ name in column 1.
                        Dim Int_ligne As Integer = 5
                        Dim Str_nom_depart As String = My_class_excel.oSheet.Cells(Int_ligne, 1).Value
                        ' An empty cell compares equal to "" in Visual Basic. The first blank name
                        ' ends the loop, so a blank line in the middle drops every line below it.
                        Do While Str_nom_depart <> ""
                            For i = 0 To DataGridView_Départs.RowCount - 1
                                ' Gray busbar rows are never overwritten. Every other row with the
                                ' same name gets the values, so duplicate names in the grid all
                                ' receive the same sheet line. A later sheet line with the same
                                ' name overwrites an earlier one.
                                If DataGridView_Départs("NOM_DEPART", i).Style.BackColor <> Color.Gray And CStr(DataGridView_Départs("NOM_DEPART", i).Value) = Str_nom_depart Then
                                    ' Sheet columns 3, 4 and 5 go to TYPE_CABLE, CABLE and
                                    ' LONGUEUR. Column 2 is not read on import.
                                    DataGridView_Départs("TYPE_CABLE", i).Value = CStr(My_class_excel.oSheet.Cells(Int_ligne, 3).Value)
                                    DataGridView_Départs("CABLE", i).Value = CStr(My_class_excel.oSheet.Cells(Int_ligne, 4).Value)
                                    DataGridView_Départs("LONGUEUR", i).Value = CStr(My_class_excel.oSheet.Cells(Int_ligne, 5).Value)
                                End If
                            Next
                            Int_ligne = Int_ligne + 1
                            Str_nom_depart = My_class_excel.oSheet.Cells(Int_ligne, 1).Value
                        Loop
                    End If
                End Using
                ' Reached whether or not any sheet line matched a départ.
                Arret_Progress_bar()
                MsgBox(My.Resources.Traitement_terminé, MsgBoxStyle.Information, "DRANERO-BrasaNix")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Cables from a workbook laid out as the cable book: its lines go into the départ grid from
    ''' the selected line on, through the same import as the lines checked in the layout plan.
    ''' </summary>
    Private Sub ToolStripMenuItem_cable_depuis_excel_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem_cable_depuis_excel.Click
        ' And evaluates both sides. A drawing must be open and at least one grid cell selected.
        If bool_open_dwg = True And DataGridView_Départs.SelectedCells.Count > 0 Then
            If OpenFileDialog_Excel.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' This grid is never shown. It only carries the lines in the five columns that
                ' Importation_depart_depuis_paln reads: check box, mark, description, type and
                ' section. AllowUserToAddRows is False so that only sheet lines become rows.
                Dim Grille_cables As New DataGridView With {.AllowUserToAddRows = False}
                Grille_cables.Columns.Add(New DataGridViewCheckBoxColumn With {.Name = "Column_CheckBox"})
                Grille_cables.Columns.Add("Column_Reperer", "")
                Grille_cables.Columns.Add("Column_Description", "")
                Grille_cables.Columns.Add("Column_Type", "")
                Grille_cables.Columns.Add("Column_Section", "")
                Using My_class_excel As New Class_DRANERO_Excel
                    My_class_excel.Open_excel_schema(OpenFileDialog_Excel.FileName)
                    If My_class_excel.oSheet IsNot Nothing Then
                        Dim Int_ligne As Integer = 5
                        Dim Str_nom_depart As String = My_class_excel.oSheet.Cells(Int_ligne, 1).Value
                        Do While Str_nom_depart <> ""
                            ' Each line is added already checked, so all of them are imported. For
                            ' example, sheet row 5 holding D1, Éclairage, U1000 and 3G2.5 becomes
                            ' one checked row carrying those four values.
                            Grille_cables.Rows.Add(True, Str_nom_depart, CStr(My_class_excel.oSheet.Cells(Int_ligne, 2).Value), CStr(My_class_excel.oSheet.Cells(Int_ligne, 3).Value), CStr(My_class_excel.oSheet.Cells(Int_ligne, 4).Value))
                            Int_ligne = Int_ligne + 1
                            Str_nom_depart = My_class_excel.oSheet.Cells(Int_ligne, 1).Value
                        Loop
                    End If
                End Using
                ' Runs after the workbook is released. If no line was read, an empty grid is still
                ' passed on.
                Using Class_Outils_Schema As New Class_Outils_Schema
                    Class_Outils_Schema.Importation_depart_depuis_paln(DataGridView_Départs, Grille_cables)
                End Using
            End If
        End If
    End Sub

End Class
