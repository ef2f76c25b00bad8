Imports System.IO
Imports Teigha.DatabaseServices

Partial Public Class Form_Schema_Elec
    Inherits System.Windows.Forms.Form

#Region "Folios"
    ''' <summary>
    ''' Adds Int_nombre sheets after the last one. Each sheet is a frame block at the next folio
    ''' position (the cover-page frame for PDG, the folio frame otherwise); a folio then gets its
    ''' legend and its départ blocks, a contents or cable-book sheet gets its table block on the
    ''' frame. The points are read from the drawing after the frame is in, so the legend and the
    ''' départs land on the new frame. The tree and the départ grid are read again, since the Excel
    ''' creation fills the new folio's rows right after. It asks nothing.
    ''' </summary>
    Public Sub Création_folios_ou_pdg_ou_sommaire_ou_carnet_cables(Type_element As Class_Outils_Schema.Type_element_a_reperer, Int_nombre As Integer)
        Using Class_BD_Schema As New Class_BD_Schema
            Using Class_Insertion As New Class_Insertion_Modification_Schema
                For n = 1 To Int_nombre
                    Dim Point_folio = Class_BD_Schema.Point_3D_Insertion_Nouveau_Folio(db)
                    If Type_element = Class_Outils_Schema.Type_element_a_reperer.PDG Then
                        Class_Insertion.Insertion_Bloc_Model_Space(db, Class_BD_Schema.Str_Bloc_PDG, Point_folio)
                    Else
                        Class_Insertion.Insertion_Bloc_Model_Space(db, Class_BD_Schema.Str_Bloc_Folios, Point_folio)
                    End If
                    Select Case Type_element
                        Case Class_Outils_Schema.Type_element_a_reperer.Folios
                            Class_Insertion.Insertion_Bloc_Model_Space(db, Class_BD_Schema.Str_Bloc_Départ_Legende, Class_BD_Schema.Point_3D_Insertion_Départ_Legende(db))
                            For Int_depart = 1 To Class_BD_Schema.Int_Nombre_départ_par_folio
                                Class_Insertion.Insertion_Bloc_Model_Space(db, Class_BD_Schema.Str_Bloc_Départ, Class_BD_Schema.Point_3D_Insertion_Départ(db, Int_depart))
                            Next
                        Case Class_Outils_Schema.Type_element_a_reperer.Sommaire_0
                            Class_Insertion.Insertion_Bloc_Model_Space(db, Class_BD_Schema.Str_Bloc_Sommaire_0, Point_folio)
                        Case Class_Outils_Schema.Type_element_a_reperer.Sommaire_50
                            Class_Insertion.Insertion_Bloc_Model_Space(db, Class_BD_Schema.Str_Bloc_Sommaire_50, Point_folio)
                        Case Class_Outils_Schema.Type_element_a_reperer.Carnet_cables
                            Class_Insertion.Insertion_Bloc_Model_Space(db, Class_BD_Schema.Str_Bloc_Carnet_cables, Point_folio)
                    End Select
                Next
            End Using
        End Using
        Mise_a_jour_folios_et_departs()
    End Sub

    ''' <summary>Reads the folio tree and the départ grid again from the drawing, which has changed.</summary>
    Private Sub Mise_a_jour_folios_et_departs()
        Using Class_outil_schema As New Class_Outils_Schema
            Class_outil_schema.Liste_Folios_Dans_TreeView(db, TreeView_Folio)
        End Using
        bool_modif_Datagridview = False
        Using class_read_schema As New Class_Read_Save_Schema
            class_read_schema.Read_Schema_pour_remplir_datagridview_départ(db, DataGridView_Départs)
        End Using
        bool_modif_Datagridview = True
        Bool_modification_du_dwg = True
    End Sub

    Private Sub Ajout_folios(Type_element As Class_Outils_Schema.Type_element_a_reperer, Int_nombre As Integer)
        If bool_open_dwg = True Then
            Active_Progress_bar()
            Création_folios_ou_pdg_ou_sommaire_ou_carnet_cables(Type_element, Int_nombre)
            Arret_Progress_bar()
        End If
    End Sub

    ''' <summary>Adds as many folios as the count box says; an empty box or 0 adds one.</summary>
    Private Sub Nouveau_FOLIO_ToolStripButton_Ajouter_Click(sender As Object, e As EventArgs) Handles Nouveau_FOLIO_ToolStripButton_Ajouter.Click
        Ajout_folios(Class_Outils_Schema.Type_element_a_reperer.Folios, Math.Max(1, CInt(Val(ToolStripTextBox_Nbre_folio.Text))))
    End Sub

    ''' <summary>The cover page, a sheet of its own after the last one.</summary>
    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
        Ajout_folios(Class_Outils_Schema.Type_element_a_reperer.PDG, 1)
    End Sub

    ''' <summary>
    ''' Puts a block of another drawing on a new folio after the last sheet: the block named (the
    ''' file's name is offered) is read from that drawing, replacing a definition of the same name,
    ''' as the company's own block of the cable labels is.
    ''' </summary>
    Private Sub ToolStripButton_Inserer_dwg_Click(sender As Object, e As EventArgs) Handles ToolStripButton_Inserer_dwg.Click
        If bool_open_dwg = True Then
            Dim OpenFileDialog_Inserer As New OpenFileDialog
            OpenFileDialog_Inserer.Filter = My.Resources.Fichiers_DWG_dwg_dwg
            If OpenFileDialog_Inserer.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                Dim Str_Nom_bloc As String = InputBox("Nom du bloc à insérer :", "DRANERO-BrasaNix - Insérer un DWG", Path.GetFileNameWithoutExtension(OpenFileDialog_Inserer.FileName))
                If Str_Nom_bloc <> "" Then
                    Active_Progress_bar()
                    Try
                        Using Class_outil_schema As New Class_Outils_Schema
                            Class_outil_schema.Importatiion_BLoc(db, OpenFileDialog_Inserer.FileName, Str_Nom_bloc)
                        End Using
                        Using Class_BD_Schema As New Class_BD_Schema
                            Dim Point_folio = Class_BD_Schema.Point_3D_Insertion_Nouveau_Folio(db)
                            Création_folios_ou_pdg_ou_sommaire_ou_carnet_cables(Class_Outils_Schema.Type_element_a_reperer.Folios, 1)
                            Using Class_Insertion As New Class_Insertion_Modification_Schema
                                Class_Insertion.Insertion_Bloc_Model_Space(db, Str_Nom_bloc, Point_folio)
                            End Using
                        End Using
                    Catch ex As Teigha.Runtime.Exception
                        MsgBox(My.Resources.Erreur & ex.Message, MsgBoxStyle.Critical, "DRANERO-BrasaNix")
                    End Try
                    Arret_Progress_bar()
                End If
            End If
        End If
    End Sub

    Private Sub InsérerUnFolioSommaire0À50ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InsérerUnFolioSommaire0À50ToolStripMenuItem.Click
        Ajout_folios(Class_Outils_Schema.Type_element_a_reperer.Sommaire_0, 1)
    End Sub

    Private Sub InsérerUnFolioSommaire50À100ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InsérerUnFolioSommaire50À100ToolStripMenuItem.Click
        Ajout_folios(Class_Outils_Schema.Type_element_a_reperer.Sommaire_50, 1)
    End Sub

    Private Sub InsérerUnFolioCarnetDeCâbleToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InsérerUnFolioCarnetDeCâbleToolStripMenuItem.Click
        Ajout_folios(Class_Outils_Schema.Type_element_a_reperer.Carnet_cables, 1)
    End Sub

    ''' <summary>
    ''' Erases what lies on the selected sheet. Folio nodes are named by their frame's handle; the
    ''' root node and no selection do nothing.
    ''' </summary>
    Private Sub ToolStripButton_supprimer_folio_Click(sender As Object, e As EventArgs) Handles ToolStripButton_supprimer_folio.Click
        If bool_open_dwg = True And Not TreeView_Folio.SelectedNode Is Nothing Then
            If TreeView_Folio.SelectedNode.Level = 1 Then
                Active_Progress_bar()
                Using Class_Insertion As New Class_Insertion_Modification_Schema
                    Class_Insertion.Suppression_folio(db, TreeView_Folio.SelectedNode.Name)
                End Using
                Mise_a_jour_folios_et_departs()
                Arret_Progress_bar()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Asks for the new name of the selected folio, its current name offered; Cancel or an empty
    ''' name changes nothing.
    ''' </summary>
    Private Sub RenomerLeFolioToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RenomerLeFolioToolStripMenuItem.Click
        If bool_open_dwg = True And Not TreeView_Folio.SelectedNode Is Nothing Then
            If TreeView_Folio.SelectedNode.Level = 1 Then
                ' The node text reads "Folio nnn - Name".
                Dim Str_nom_folio As String = InputBox("Nom du folio :", "DRANERO-BrasaNix - Renommer le folio", TreeView_Folio.SelectedNode.Text.Remove(0, 12))
                If Str_nom_folio <> "" Then
                    Active_Progress_bar()
                    Using Class_outil_schema As New Class_Outils_Schema
                        Class_outil_schema.Mise_a_jour_informations_nom_du_folio(db, Str_nom_folio, TreeView_Folio.SelectedNode.Name)
                        Class_outil_schema.Liste_Folios_Dans_TreeView(db, TreeView_Folio)
                    End Using
                    Bool_modification_du_dwg = True
                    Arret_Progress_bar()
                End If
            End If
        End If
    End Sub
#End Region

#Region "Vérifications"
    ''' <summary>
    ''' Same pattern as the duplicate check: checking runs the description/type check, unchecking
    ''' gives the marked type cells back the colour of their row.
    ''' </summary>
    Private Sub ToolStripMenuItem_Descrption_Type_Verif_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem_Descrption_Type_Verif.Click
        If ToolStripMenuItem_Descrption_Type_Verif.Checked = False Then
            ToolStripMenuItem_Descrption_Type_Verif.Checked = True
            Verifier_description_egale_type(True)
        Else
            ToolStripMenuItem_Descrption_Type_Verif.Checked = False
            For a = 0 To DataGridView_Départs.RowCount - 1
                If DataGridView_Départs.Item("TYPE_PROTECTION", a).Style.BackColor = Color.LightCoral Then
                    DataGridView_Départs.Item("TYPE_PROTECTION", a).Style.BackColor = DataGridView_Départs.Item("DESCRIPTION", a).Style.BackColor
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' The check button of the tools tab runs the description/type check again, switching it on:
    ''' unchecking the menu item first gives the marks of an earlier run their colour back.
    ''' </summary>
    Private Sub Button_verif_NC_Click(sender As Object, e As EventArgs) Handles Button_verif_NC.Click
        ToolStripMenuItem_Descrption_Type_Verif.Checked = True
        ToolStripMenuItem_Descrption_Type_Verif_Click(sender, e)
        ToolStripMenuItem_Descrption_Type_Verif_Click(sender, e)
    End Sub

    ''' <summary>The option that the drop on the départ grid reads to fill a standard protection.</summary>
    Private Sub ToolStripMenuItem_Inserer_des_départs_types_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem_Inserer_des_départs_types.Click
        ToolStripMenuItem_Inserer_des_départs_types.Checked = Not ToolStripMenuItem_Inserer_des_départs_types.Checked
    End Sub
#End Region

#Region "Aide et autres commandes"
    ''' <summary>Each tutorial button holds its address in its Tag.</summary>
    Private Sub Button_Aide_Click(sender As Object, e As EventArgs) Handles Button4.Click, Button5.Click, Button6.Click, Button7.Click, Button8.Click, Button9.Click, Button10.Click, Button11.Click, Button12.Click, Button13.Click, Button14.Click, Button15.Click, Button16.Click
        Try
            Process.Start(CStr(CType(sender, Button).Tag))
        Catch
        End Try
    End Sub

    ''' <summary>Closing the window runs the save prompt of FormClosing.</summary>
    Private Sub QuitterToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles QuitterToolStripMenuItem.Click
        Me.Close()
    End Sub

    ''' <summary>The drawing view's own open command.</summary>
    Private Sub ToolStripMenuItem_opendwg_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem_opendwg.Click
        Open()
    End Sub

    ''' <summary>
    ''' Checked: single-line drawing, the départ grid also offers the type "Unifilaire", whose
    ''' blocks (digit 0) the block names and the reader already know. Unchecked: the multi-line
    ''' types only.
    ''' </summary>
    Private Sub UnifilaireOuMultifilaireToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles UnifilaireOuMultifilaireToolStripMenuItem1.Click
        UnifilaireOuMultifilaireToolStripMenuItem1.Checked = Not UnifilaireOuMultifilaireToolStripMenuItem1.Checked
        If UnifilaireOuMultifilaireToolStripMenuItem1.Checked = True Then
            TYPE_PROTECTION.Items.Add("Unifilaire")
        Else
            TYPE_PROTECTION.Items.Remove("Unifilaire")
        End If
    End Sub

    ''' <summary>
    ''' Prints each chosen schematic, all its folio layouts, to a PDF beside it (same name, .pdf),
    ''' without opening it in the window.
    ''' </summary>
    Private Sub ImprimerPlusieursSchémasToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ImprimerPlusieursSchémasToolStripMenuItem.Click
        Dim OpenFileDialog_Schemas As New OpenFileDialog
        OpenFileDialog_Schemas.Filter = My.Resources.Fichiers_DWG_dwg_dwg
        OpenFileDialog_Schemas.Multiselect = True
        If OpenFileDialog_Schemas.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            Active_Progress_bar()
            For Each Str_Path_DWG In OpenFileDialog_Schemas.FileNames
                Try
                    Using db_schema As New Database(False, False)
                        db_schema.ReadDwgFile(Str_Path_DWG, FileOpenMode.OpenForReadAndAllShare, False, Nothing)
                        Dim Liste_presentation As New ToolStripComboBox
                        Using Class_teigha As New Class_DRANERO_Teigha
                            Class_teigha.Liste_Layout_dans_ToolStripcombobox(Liste_presentation, db_schema)
                        End Using
                        Using Class_PDF As New Class_PDF
                            Class_PDF.Export_All_Folios_PDF(db_schema, Path.ChangeExtension(Str_Path_DWG, ".pdf"), 210, 297, Liste_presentation)
                        End Using
                    End Using
                Catch ex As Teigha.Runtime.Exception
                    MsgBox(My.Resources.Erreur & ex.Message, MsgBoxStyle.Critical, "DRANERO-BrasaNix")
                End Try
                Progress_Bar_UP()
            Next
            Arret_Progress_bar()
            MsgBox(My.Resources.Traitement_terminé, MsgBoxStyle.Information, "DRANERO-BrasaNix")
        End If
    End Sub
#End Region
End Class
