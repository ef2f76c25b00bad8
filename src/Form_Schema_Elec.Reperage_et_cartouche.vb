' Builds the marking and title-block features of the schematic form around the shared drawing
' database held in db. Four groups of controls (protections, remote switches, contactors, MX
' coils) refresh a preview label through Function_exemple on every change. The same groups are
' later handed to Class_Outils_Schema.Reperer_Elements, so the preview and the real marking read
' the same settings. Button handlers act only while bool_open_dwg is True, create a short-lived
' helper for each operation, then set Bool_modification_du_dwg. Double-clicks in the folio tree
' move the view through Class_DRANERO_Teigha using hDevice.
Imports Teigha.DatabaseServices
Imports Teigha.GraphicsSystem

Partial Public Class Form_Schema_Elec
    Inherits Form

    ''' <summary>
    ''' Display device passed to the Teigha helper for both view changes made from the folio tree,
    ''' so it must already be bound to the drawing shown in panel1.
    ''' </summary>
    Dim hDevice As LayoutHelperDevice
    ''' <summary>
    ''' Drawing that every marking, title-block and folio operation in this class reads and writes;
    ''' the button handlers guard its use with bool_open_dwg, while the public methods below do not
    ''' check it.
    ''' </summary>
    Dim db As Database

#Region " Outils_Schema "
    ''' <summary>
    ''' Writes a sample mark for one control group into its label. The letter option is tested
    ''' before the number option, and the folio box adds a leading "6" in either case; for example,
    ''' text "Q" with letter and folio checked gives "Exemple :  6QC", while number without folio
    ''' gives "Exemple : Q3". When neither option is checked, the folio box and the text are ignored
    ''' and only the placeholder is shown.
    ''' </summary>
    Private Sub Function_exemple(ByRef RadioButton_lettre As RadioButton, ByRef CheckBox_folio As CheckBox, ByRef TextBox_Texte As TextBox, ByRef Label_exemple As Label, ByRef RadioButton_numero As RadioButton)


        If RadioButton_lettre.Checked = True Then
            If CheckBox_folio.Checked = True Then
                Label_exemple.Text = "Exemple :  6" + TextBox_Texte.Text + "C"
            Else
                Label_exemple.Text = "Exemple : " + TextBox_Texte.Text + "C"
            End If
        Else
            If RadioButton_numero.Checked = True Then
                If CheckBox_folio.Checked = True Then
                    Label_exemple.Text = "Exemple : 6" + TextBox_Texte.Text + "3"
                Else
                    Label_exemple.Text = "Exemple : " + TextBox_Texte.Text + "3"
                End If
            Else
                Label_exemple.Text = "Exemple : ......."
            End If
        End If
    End Sub
    ''' <summary>
    ''' The four protection controls share one call, so the preview follows a change to any of them,
    ''' including the text box, the folio box and both options.
    ''' </summary>
    Private Sub TextBox_Texte_Prot_TextChanged(sender As Object, e As EventArgs) Handles TextBox_Texte_Prot.TextChanged
        Function_exemple(RadioButton_lettre_Prot, CheckBox_folio_protection, TextBox_Texte_Prot, Label_exemple_Prot, RadioButton_numero_Prot)
    End Sub

    Private Sub RadioButton_lettre_Prot_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton_lettre_Prot.CheckedChanged
        Function_exemple(RadioButton_lettre_Prot, CheckBox_folio_protection, TextBox_Texte_Prot, Label_exemple_Prot, RadioButton_numero_Prot)
    End Sub

    Private Sub RadioButton_numero_Prot_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton_numero_Prot.CheckedChanged
        Function_exemple(RadioButton_lettre_Prot, CheckBox_folio_protection, TextBox_Texte_Prot, Label_exemple_Prot, RadioButton_numero_Prot)
    End Sub

    Private Sub CheckBox_folio_protection_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_folio_protection.CheckedChanged
        Function_exemple(RadioButton_lettre_Prot, CheckBox_folio_protection, TextBox_Texte_Prot, Label_exemple_Prot, RadioButton_numero_Prot)
    End Sub

    ''' <summary>
    ''' Same wiring for the remote-switch group; its folio box is CheckBox_Folio_Telerupt.
    ''' </summary>
    Private Sub CheckBox_Folio_Telerupt_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_Folio_Telerupt.CheckedChanged
        Function_exemple(RadioButton_lettre_tel, CheckBox_Folio_Telerupt, TextBox_texte_tel, Label_exemple_tel, RadioButton_numero_tel)
    End Sub

    Private Sub TextBox_texte_tel_TextChanged(sender As Object, e As EventArgs) Handles TextBox_texte_tel.TextChanged
        Function_exemple(RadioButton_lettre_tel, CheckBox_Folio_Telerupt, TextBox_texte_tel, Label_exemple_tel, RadioButton_numero_tel)
    End Sub

    Private Sub RadioButton_lettre_tel_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton_lettre_tel.CheckedChanged
        Function_exemple(RadioButton_lettre_tel, CheckBox_Folio_Telerupt, TextBox_texte_tel, Label_exemple_tel, RadioButton_numero_tel)
    End Sub

    Private Sub RadioButton_numero_tel_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton_numero_tel.CheckedChanged
        Function_exemple(RadioButton_lettre_tel, CheckBox_Folio_Telerupt, TextBox_texte_tel, Label_exemple_tel, RadioButton_numero_tel)
    End Sub

    ''' <summary>
    ''' Same wiring for the contactor group.
    ''' </summary>
    Private Sub TextBox_texte_contacteur_TextChanged(sender As Object, e As EventArgs) Handles TextBox_texte_contacteur.TextChanged
        Function_exemple(RadioButton_lettre_contacteur, CheckBox_Folio_Contacteur, TextBox_texte_contacteur, Label_exemple_contacteur, RadioButton_numero_contacteur)
    End Sub

    Private Sub RadioButton_lettre_contacteur_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton_lettre_contacteur.CheckedChanged
        Function_exemple(RadioButton_lettre_contacteur, CheckBox_Folio_Contacteur, TextBox_texte_contacteur, Label_exemple_contacteur, RadioButton_numero_contacteur)
    End Sub

    Private Sub CheckBox_Folio_Contacteur_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_Folio_Contacteur.CheckedChanged
        Function_exemple(RadioButton_lettre_contacteur, CheckBox_Folio_Contacteur, TextBox_texte_contacteur, Label_exemple_contacteur, RadioButton_numero_contacteur)
    End Sub

    Private Sub RadioButton_numero_contacteur_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton_numero_contacteur.CheckedChanged
        Function_exemple(RadioButton_lettre_contacteur, CheckBox_Folio_Contacteur, TextBox_texte_contacteur, Label_exemple_contacteur, RadioButton_numero_contacteur)
    End Sub

    ''' <summary>
    ''' Same wiring for the MX coil group.
    ''' </summary>
    Private Sub CheckBox_Folio_MX_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_Folio_MX.CheckedChanged
        Function_exemple(RadioButton_Lettre_MX, CheckBox_Folio_MX, TextBox_Texte_MX, Label_exemple_MX, RadioButton_Numero_MX)
    End Sub

    Private Sub TextBox_Texte_MX_TextChanged(sender As Object, e As EventArgs) Handles TextBox_Texte_MX.TextChanged
        Function_exemple(RadioButton_Lettre_MX, CheckBox_Folio_MX, TextBox_Texte_MX, Label_exemple_MX, RadioButton_Numero_MX)
    End Sub

    Private Sub RadioButton_Lettre_MX_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton_Lettre_MX.CheckedChanged
        Function_exemple(RadioButton_Lettre_MX, CheckBox_Folio_MX, TextBox_Texte_MX, Label_exemple_MX, RadioButton_Numero_MX)
    End Sub

    Private Sub RadioButton_Numero_MX_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton_Numero_MX.CheckedChanged
        Function_exemple(RadioButton_Lettre_MX, CheckBox_Folio_MX, TextBox_Texte_MX, Label_exemple_MX, RadioButton_Numero_MX)
    End Sub
    ''' <summary>
    ''' Sends the eight job and drawing text boxes to the helper in this fixed argument order, so
    ''' the argument order must match Mise_a_jour_informations_affaire. It does not check
    ''' bool_open_dwg itself.
    ''' </summary>
    Public Sub Maj_info_affaire()
        Using Outil_Schema As New Class_Outils_Schema
            Outil_Schema.Mise_a_jour_informations_affaire(db, TextBox_numero_affaire.Text, TextBox_nom_client.Text, TextBox_service_client.Text,
                 TextBox_titre_affaire.Text, TextBox_ss_titre_affaire.Text,
                 TextBox_titre_plan.Text, TextBox_ss_titre_plan.Text, TextBox_numero_plan.Text)
        End Using
    End Sub

    Private Sub Button_Valider_Info_Affaire_Click(sender As Object, e As EventArgs) Handles Button_Valider_Info_Affaire.Click
        ' Without an open drawing the click does nothing, with no message shown.
        If bool_open_dwg = True Then
            Maj_info_affaire()
            MsgBox(My.Resources.Resources.Traitement_terminé, MsgBoxStyle.Information, "DRANERO-BRASANIX")
            ' Marks the drawing as changed after the job fields are written.
            Bool_modification_du_dwg = True
        End If
    End Sub
    ''' <summary>
    ''' Saves the database before the logo update, then gives the update both db and the file name
    ''' held by OpenFileDialog_DWG. Reversing the two steps would run the update before the save.
    ''' </summary>
    Public Sub Mise_a_jour_logo_suivant_path(ByVal Str_path_modele_logo As String)
        Using Class_teigha As New Class_DRANERO_Teigha
            Class_teigha.Save_DB(db, True, OpenFileDialog_DWG)

        End Using
        Using Outil_Schema As New Class_Outils_Schema
            Outil_Schema.Mise_a_jour_Logo_depuis_fichier(db, Str_path_modele_logo, OpenFileDialog_DWG.FileName)
        End Using
    End Sub
    Private Sub Button_save_info_logo_Click(sender As Object, e As EventArgs) Handles Button_save_info_logo.Click
        If bool_open_dwg = True Then
            Using Outil_Schema As New Class_Outils_Schema
                Outil_Schema.Mise_a_jour_Logo(db, OpenFileDialog_DWG.FileName)
            End Using
            MsgBox(My.Resources.Resources.Traitement_terminé_Image_crée_, MsgBoxStyle.Information, "DRANERO-BRASANIX")
            ' Unlike the other handlers in this region, this one clears the modified flag after
            ' the logo operation rather than setting it.
            Bool_modification_du_dwg = False

        End If
    End Sub
    Private Sub Button_Valid_Cartouche_Click(sender As Object, e As EventArgs) Handles Button_Valid_Cartouche.Click
        If bool_open_dwg = True Then
            Using Outil_Schema As New Class_Outils_Schema
                ' The whole revision grid is handed over, so the rows the helper reads come
                ' straight from DataGridView_Indice as the user left them.
                Outil_Schema.Mise_a_jour_informations_Indice_de_revision(db, DataGridView_Indice)
            End Using
            MsgBox(My.Resources.Resources.Traitement_terminé, MsgBoxStyle.Information, "DRANERO-BRASANIX")
            Bool_modification_du_dwg = True
        End If
    End Sub
    Private Sub Button_valider_maj_icc_Click(sender As Object, e As EventArgs) Handles Button_valider_maj_icc.Click
        If bool_open_dwg = True Then
            Using Outil_Schema As New Class_Outils_Schema
                ' The cabinet description goes back with "\P" line breaks, as the reader expects.
                Outil_Schema.Mise_a_jour_informations_ICC(db, TextBox_IK1.Text, TextBox_IK2.Text, TextBox_Régime_de_neutre.Text, String.Join("\P", RichTextBox_descirption_armoire.Lines))
            End Using
            MsgBox(My.Resources.Resources.Traitement_terminé, MsgBoxStyle.Information, "DRANERO-BRASANIX")
            Bool_modification_du_dwg = True
        End If
    End Sub
    ''' <summary>
    ''' Terminals take no control group, so the four control arguments are Nothing.
    ''' </summary>
    Public Sub Reperer_bornes()
        Using Outil_Schema As New Class_Outils_Schema
            Outil_Schema.Reperer_Elements(db, Class_Outils_Schema.Type_element_a_reperer.Bornes, Nothing, Nothing, Nothing, Nothing)
        End Using
    End Sub

    Public Sub Reperer_disjoncteur()
        Using Outil_Schema As New Class_Outils_Schema
            ' Passes the protection group in the same order Function_exemple uses: letter option,
            ' folio box, text box, number option.
            Outil_Schema.Reperer_Elements(db, Class_Outils_Schema.Type_element_a_reperer.Protections, RadioButton_lettre_Prot, CheckBox_folio_protection, TextBox_Texte_Prot, RadioButton_numero_Prot)
        End Using
    End Sub
    Public Sub Reperer_Accessoire_disjoncteur()
        Using Outil_Schema As New Class_Outils_Schema
            Outil_Schema.Reperer_Elements(db, Class_Outils_Schema.Type_element_a_reperer.Bobine_MX, RadioButton_Lettre_MX, CheckBox_Folio_MX, TextBox_Texte_MX, RadioButton_Numero_MX)
        End Using
    End Sub

    ''' <summary>
    ''' Marks remote switches before contactors within one helper instance; swapping the two calls
    ''' changes which type is processed first.
    ''' </summary>
    Public Sub Reperer_Element_apres_disjoncteur()
        Using Outil_Schema As New Class_Outils_Schema
            Outil_Schema.Reperer_Elements(db, Class_Outils_Schema.Type_element_a_reperer.Telerupteur, RadioButton_lettre_tel, CheckBox_Folio_Telerupt, TextBox_texte_tel, RadioButton_numero_tel)
            Outil_Schema.Reperer_Elements(db, Class_Outils_Schema.Type_element_a_reperer.Contacteur, RadioButton_lettre_contacteur, CheckBox_Folio_Contacteur, TextBox_texte_contacteur, RadioButton_numero_contacteur)

        End Using
    End Sub

    ''' <summary>
    ''' Runs each marking or update pass whose check box is ticked, in a fixed order, between
    ''' starting and stopping the progress bar. The folio listing refreshes TreeView_Folio, which
    ''' the later name, summary and cable-book passes read, so those passes depend on coming after
    ''' it.
    ''' </summary>
    Private Sub Reperer()
        ' Kept False for the whole run and set back to True only at the end, so the grid refills
        ' done here run while the flag is off.
        bool_modif_Datagridview = False
        Active_Progress_bar()

        If CheckBox_bornes.Checked = True Then
            Using Outil_Schema As New Class_Outils_Schema
                Outil_Schema.Reperer_Elements(db, Class_Outils_Schema.Type_element_a_reperer.Bornes, Nothing, Nothing, Nothing, Nothing)
            End Using
        End If
        ' The second terminal type is a separate pass with its own check box and may run together
        ' with the first.
        If CheckBox_Bornes_Type_2.Checked = True Then
            Using Outil_Schema As New Class_Outils_Schema
                Outil_Schema.Reperer_Elements(db, Class_Outils_Schema.Type_element_a_reperer.Bornes_Type_2, Nothing, Nothing, Nothing, Nothing)
            End Using
        End If

        If CheckBox_disj.Checked = True Then
            Using Outil_Schema As New Class_Outils_Schema
                Outil_Schema.Reperer_Elements(db, Class_Outils_Schema.Type_element_a_reperer.Protections, RadioButton_lettre_Prot, CheckBox_folio_protection, TextBox_Texte_Prot, RadioButton_numero_Prot)
            End Using
        End If
        If CheckBox_contacteur.Checked = True Then
            Using Outil_Schema As New Class_Outils_Schema
                Outil_Schema.Reperer_Elements(db, Class_Outils_Schema.Type_element_a_reperer.Contacteur, RadioButton_lettre_contacteur, CheckBox_Folio_Contacteur, TextBox_texte_contacteur, RadioButton_numero_contacteur)
            End Using
        End If
        If CheckBox_tel.Checked = True Then
            Using Outil_Schema As New Class_Outils_Schema
                Outil_Schema.Reperer_Elements(db, Class_Outils_Schema.Type_element_a_reperer.Telerupteur, RadioButton_lettre_tel, CheckBox_Folio_Telerupt, TextBox_texte_tel, RadioButton_numero_tel)
            End Using
        End If
        If CheckBox_reperer_bobine_mx.Checked = True Then
            Using Outil_Schema As New Class_Outils_Schema
                Outil_Schema.Reperer_Elements(db, Class_Outils_Schema.Type_element_a_reperer.Bobine_MX, RadioButton_Lettre_MX, CheckBox_Folio_MX, TextBox_Texte_MX, RadioButton_Numero_MX)
            End Using
        End If
        ' Marks the folios, then rebuilds the folio tree from the drawing so that later steps see
        ' the current folio list.
        If CheckBox_folio.Checked = True Then
            Using Outil_Schema As New Class_Outils_Schema
                Outil_Schema.Reperer_Elements(db, Class_Outils_Schema.Type_element_a_reperer.Folios, Nothing, Nothing, Nothing, Nothing)
            End Using
            Using Outil_Schema As New Class_Outils_Schema
                Outil_Schema.Liste_Folios_Dans_TreeView(db, TreeView_Folio)
            End Using
        End If
        ' Handled as its own pass, after the folio pass when both boxes are ticked.
        If CheckBox_nombre_folio.Checked = True Then
            Using Outil_Schema As New Class_Outils_Schema
                Outil_Schema.Reperer_Elements(db, Class_Outils_Schema.Type_element_a_reperer.Nbre_folios, Nothing, Nothing, Nothing, Nothing)
            End Using
        End If
        ' Renames the folios from the tree, then lists them again so the tree shows the new names.
        If CheckBox_MAJ_Nom_folio.Checked = True Then
            Using Outil_Schema As New Class_Outils_Schema
                Outil_Schema.Mise_a_jour_nom_folio(db, TreeView_Folio)
                Outil_Schema.Liste_Folios_Dans_TreeView(db, TreeView_Folio)
            End Using
        End If
        ' The summary is built from TreeView_Folio as it stands, which is the rebuilt tree when
        ' the folio or name passes ran first.
        If CheckBox_MAJ_Sommaire.Checked = True Then
            Using Outil_Schema As New Class_Outils_Schema
                Outil_Schema.Mise_a_jour_sommaire(db, TreeView_Folio)
            End Using

        End If
        If CheckBox_MAJ_Carnet_cables.Checked = True Then
            ' The cable book takes its marks from the grid, so the grid first reads the marks
            ' just written.
            Using read_save_schema As New Class_Read_Save_Schema
                read_save_schema.Read_Schema_pour_remplir_datagridview_départ(db, DataGridView_Départs)
            End Using
            Using Outil_Schema As New Class_Outils_Schema
                Outil_Schema.Mise_a_jour_carnet_cables(db, TreeView_Folio, DataGridView_Départs)
            End Using
        End If
        ' The last folio revision pass runs after every other marking pass.
        If CheckBox_last_indice_folio.Checked = True Then
            Using Outil_Schema As New Class_Outils_Schema
                Outil_Schema.Reperer_Elements(db, Class_Outils_Schema.Type_element_a_reperer.Indice_Folio, Nothing, Nothing, Nothing, Nothing)
            End Using

        End If

        ' Runs even when no box is ticked, so the departures grid always reflects the drawing
        ' after a run.
        Using read_save_schema As New Class_Read_Save_Schema
            read_save_schema.Read_Schema_pour_remplir_datagridview_départ(db, DataGridView_Départs)
        End Using

        ' The drawing is flagged as modified whatever passes actually ran.
        Bool_modification_du_dwg = True
        bool_modif_Datagridview = True
        Arret_Progress_bar()
    End Sub

    Private Sub Button_Valider_reperer_Click(sender As Object, e As EventArgs) Handles Button_Valider_reperer.Click
        ' The completion message is shown only after Reperer returns, and only when a drawing is
        ' open.
        If bool_open_dwg = True Then
            Reperer()
            MsgBox(My.Resources.Resources.Traitement_terminé, MsgBoxStyle.Information, "DRANERO-BRASANIX")
        End If
    End Sub
#End Region

#Region " Information Fichier "


    ''' <summary>
    ''' Double-clicking the root node shows the drawing extents, and double-clicking a folio node
    ''' shows the block whose handle is that node's Name.
    ''' </summary>
    Private Sub TreeView_Folio_NodeMouseDoubleClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles TreeView_Folio.NodeMouseDoubleClick
        ' Any failing step is skipped and the next line runs, so a missing node or a view error
        ' gives no message.
        On Error Resume Next
        ' Forces the Model layout before any view change.
        If ToolStripComboBox_Liste_presentation.Text <> "Model" Then
            ToolStripComboBox_Liste_presentation.Text = "Model"
        End If
        ' Level 0 is the root; its background is set but never reset by the folio branch, so it
        ' keeps its highlight.
        If e.Node.Level = 0 Then
            Using Class_teigha As New Class_DRANERO_Teigha
                Class_teigha.Modification_View_Extents_et_save_localisation_view(db, hDevice)
            End Using
            e.Node.BackColor = Color.LightBlue
        ElseIf e.Node.Level = 1 Then
            Dim Str_Handle_folio As String
            ' Clears the highlight on every folio node so that only the clicked one ends up blue.
            For i = 0 To TreeView_Folio.Nodes("Noeud_Folios").Nodes.Count - 1
                TreeView_Folio.Nodes("Noeud_Folios").Nodes(i).BackColor = Color.White
            Next
            ' Folio nodes store the block handle as their Name, which is the key sent to
            ' Afficher_bloc_Handle.
            Str_Handle_folio = e.Node.Name
            Using Class_teigha As New Class_DRANERO_Teigha
                Class_teigha.Afficher_bloc_Handle(hDevice, db, panel1, Str_Handle_folio)
            End Using
            e.Node.BackColor = Color.LightBlue
        End If
    End Sub

    ''' <summary>
    ''' Cancelling every collapse keeps the whole tree expanded at all times.
    ''' </summary>
    Private Sub TreeView_Folio_BeforeCollapse(sender As Object, e As TreeViewCancelEventArgs) Handles TreeView_Folio.BeforeCollapse
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' Picks the position for a new folio. With a node selected, the user confirms the insertion at
    ''' that node's index; Yes returns the index, and No returns 0. With nothing selected, it
    ''' returns the count of folio nodes, so the new folio goes after the last one; for example,
    ''' five folios and no selection give 5.
    ''' </summary>
    Private Function Int_Numero_folio_a_creer() As Integer
        Dim Int_numero_folio As Integer = 0
        If Not TreeView_Folio.SelectedNode Is Nothing Then
            If MsgBox(My.Resources.Resources.Confirmer_l_insertion_d_une_pr & TreeView_Folio.SelectedNode.Index, MsgBoxStyle.YesNo, "DRANERO-BRASANIX") = MsgBoxResult.Yes Then
                Return TreeView_Folio.SelectedNode.Index
            Else
                Return 0
            End If
        Else
            Return TreeView_Folio.Nodes("Noeud_Folios").Nodes.Count
        End If
    End Function

#End Region

End Class
