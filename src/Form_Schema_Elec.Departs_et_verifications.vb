' Drives the departures grid of the electrical schematic form and keeps the drawing database db
' and its view in step with it. Row and cell menu actions are handed to Class_Outils. A grey
' DESCRIPTION cell opens the JDB dialog, which Read_Schema_pour_remplir_datagridview_JDB fills
' from db before it is shown; Modification_schema_JDB writes the edits back only on OK.
' Double-clicks zoom the view (hDevice, panel1) to the block whose handle is stored in a hidden
' column of the row. Two optional checks colour suspect cells LightCoral, and the grid can be
' exported to an Excel copy of a template or to a cable DWG.
Imports System.ComponentModel

Imports System.Drawing.Printing

Imports Microsoft.Office.Interop
Imports System.Globalization

Imports System.Data.OleDb
Imports System.Text


Imports Unikey

Imports Teigha.Runtime

Imports Teigha.DatabaseServices
Imports Teigha.Geometry
Partial Public Class Form_Schema_Elec
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Clears the selected cell's value; the work is done entirely by Class_Outils on the
    ''' departures grid.
    ''' </summary>
    Private Sub SupprimerCelluleToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SupprimerCelluleToolStripMenuItem.Click
        Dim Class_Outils As New Class_Outils
        Class_Outils.Suppresion_valeur_cellule_Datagridview(DataGridView_Départs)
    End Sub

    Private Sub ToolStripMenuItem_supp_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem_supp.Click
        ' The flag stays True only while the row is removed and the view redrawn, so other
        ' handlers running in that span can tell the change comes from a deletion.
        bool_effacer_ligne = True
        Dim Class_Outils As New Class_Outils
        Class_Outils.Effacer_Ligne_Datagridview(DataGridView_Départs)
        ' Resizing the device to the panel bounds and then calling Update repaints the drawing
        ' view. The same pair is used after each edit or focus change in this form.
        hDevice.OnSize(panel1.Bounds)
        hDevice.Update()
        bool_effacer_ligne = False
    End Sub

    ''' <summary>
    ''' Row duplication, downstream and upstream variants, is handed to Class_Outils with no redraw
    ''' afterwards.
    ''' </summary>
    Private Sub ToolStripMenuItem_dupliquer_aval_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem_dupliquer_aval.Click
        Dim Class_Outils As New Class_Outils
        Class_Outils.Dupliquer_Ligne_Aval_Datagridview(DataGridView_Départs)
    End Sub

    Private Sub ToolStripMenuItem_dupliquer_amont_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem_dupliquer_amont.Click
        Dim Class_Outils As New Class_Outils
        Class_Outils.Dupliquer_Ligne_Amont_Datagridview(DataGridView_Départs)
    End Sub

    ''' <summary>
    ''' Writes the edits from a closed JDB dialog into db. The protection group is applied first.
    ''' Each of the four JDB groups (upstream, downstream, and the element after protection on each
    ''' side) then either rebuilds the block when its type or symbol combo changed or, in the Else
    ''' branch, only saves attribute texts. That way a group is written once even when both its type
    ''' and its texts changed.
    ''' </summary>
    Public Sub Modification_schema_JDB(My_form_jdb_schema_elec As Form_JDB_Schema_Elec, Str_Handle_folio As String)


        ' Row 0 is the only row of the dialog's protection grid used here. The folio handle is
        ' stamped into it before the three protection calls, which receive that same grid row.
        My_form_jdb_schema_elec.DataGridView_Protection.Item("HANDLE_DEPART", 0).Value = Str_Handle_folio

        'Modification Protection
        If My_form_jdb_schema_elec.Bool_modification_DataGridView_Protection = True Then
            Using Class_Read_Save_Schema As New Class_Read_Save_Schema
                ' Each of the three blocks is located by its own handle column of row 0, and all
                ' three are flagged as JDB-context edits.
                Class_Read_Save_Schema.Bloc_PROTECTION_Modification(db, My_form_jdb_schema_elec.DataGridView_Protection, 0, My_form_jdb_schema_elec.DataGridView_Protection.Item("HANDLE_PROTECTION", 0).Value, Class_Read_Save_Schema.Type_modif_Protection.JDB)
                Class_Read_Save_Schema.Bloc_ACCESSOIRE_PROTECTION_Modification(db, My_form_jdb_schema_elec.DataGridView_Protection, 0, My_form_jdb_schema_elec.DataGridView_Protection.Item("HANDLE_ACCESSOIRE_PROTECTION", 0).Value, Class_Read_Save_Schema.Type_modif_Protection.JDB)
                Class_Read_Save_Schema.Bloc_RAC_AMONT_Modification(db, My_form_jdb_schema_elec.DataGridView_Protection, 0, My_form_jdb_schema_elec.DataGridView_Protection.Item("HANDLE_AMONT_RAC", 0).Value, Class_Read_Save_Schema.Type_modif_Protection.JDB)
            End Using
        End If
        'Modification JDB

        'Modification Ajout Amont
        If My_form_jdb_schema_elec.Bool_modification_ComboBox_JDB_Amont_Type = True Then
            Using Class_Read_Save_Schema As New Class_Read_Save_Schema
                'modification type
                Class_Read_Save_Schema.Bloc_JDB_Modification(db, My_form_jdb_schema_elec.ComboBox_JDB_Amont_Type.Text, My_form_jdb_schema_elec.ComboBox_JDB_Amont_Symbole.Text, My_form_jdb_schema_elec.Lecture_STR_Handle_jdb_AMONT(), Str_Handle_folio, Class_Read_Save_Schema.Type_modif_JDB.Amont, My_form_jdb_schema_elec.TextBox_JDB_AMONT_Reperer_Arrivée_Folio.Text, My_form_jdb_schema_elec.TextBox_Amont_Reperer_JDB.Text, My_form_jdb_schema_elec.TextBox_JDB_Amont_Repere_Depart_Folio.Text)
            End Using
        Else
            'Modification atrtibut  amont
            If My_form_jdb_schema_elec.Bool_modification_Amont_Reperer_JDB = True Or My_form_jdb_schema_elec.Bool_modification_JDB_AMONT_Reperer_Arrivée_Folio = True Or My_form_jdb_schema_elec.Bool_modification_Amont_Repere_Depart_Folio = True Then
                Using Class_Read_Save_Schema As New Class_Read_Save_Schema
                    Class_Read_Save_Schema.Bloc_JDB_Save_Attribut(db, My_form_jdb_schema_elec.TextBox_JDB_AMONT_Reperer_Arrivée_Folio.Text, My_form_jdb_schema_elec.TextBox_Amont_Reperer_JDB.Text, My_form_jdb_schema_elec.TextBox_JDB_Amont_Repere_Depart_Folio.Text, My_form_jdb_schema_elec.Lecture_STR_Handle_jdb_AMONT)
                End Using
            End If
        End If

        'Modification Ajout Aval
        If My_form_jdb_schema_elec.Bool_modification_JDB_AVAL_Type = True Then
            Using Class_Read_Save_Schema As New Class_Read_Save_Schema
                'modification type
                Class_Read_Save_Schema.Bloc_JDB_Modification(db, My_form_jdb_schema_elec.ComboBox_JDB_AVAL_Type.Text, My_form_jdb_schema_elec.ComboBox_JDB_Aval_Symbole_JDB.Text, My_form_jdb_schema_elec.Lecture_STR_Handle_jdb_AVAL(), Str_Handle_folio, Class_Read_Save_Schema.Type_modif_JDB.Aval, My_form_jdb_schema_elec.TextBox_JDB_Aval_Repere_Arrivée_Folio.Text, My_form_jdb_schema_elec.TextBox_JDB_Aval_Nom_JDB.Text, My_form_jdb_schema_elec.TextBox_JDB_Aval_Repere_Depart_Folio.Text)
            End Using
        Else
            'Modification atrtibut  Aval
            If My_form_jdb_schema_elec.Bool_modification_JDB_Aval_Nom_JDB = True Or My_form_jdb_schema_elec.Bool_modification_JDB_Aval_Repere_Arrivée_Folio = True Or My_form_jdb_schema_elec.Bool_modification_JDB_Aval_Repere_Depart_Folio = True Then
                Using Class_Read_Save_Schema As New Class_Read_Save_Schema
                    Class_Read_Save_Schema.Bloc_JDB_Save_Attribut(db, My_form_jdb_schema_elec.TextBox_JDB_Aval_Repere_Arrivée_Folio.Text, My_form_jdb_schema_elec.TextBox_JDB_Aval_Nom_JDB.Text, My_form_jdb_schema_elec.TextBox_JDB_Aval_Repere_Depart_Folio.Text, My_form_jdb_schema_elec.Lecture_STR_Handle_jdb_AVAL)
                End Using
            End If
        End If

        'Modification Bloc element sur Amont
        If My_form_jdb_schema_elec.Bool_modification_ComboBox_JDB_Amont_Element_Apres_prot = True Then
            Using Class_Read_Save_Schema As New Class_Read_Save_Schema
                ' The element block after protection reuses the upstream JDB type combo together
                ' with its own element combo and text.
                Class_Read_Save_Schema.Bloc_JDB_Element_Apres_Protection_Modification(db, My_form_jdb_schema_elec.ComboBox_JDB_Amont_Type.Text, My_form_jdb_schema_elec.ComboBox_JDB_Amont_Element_Apres_prot.Text, My_form_jdb_schema_elec.Lecture_STR_Handle_ELEMENT_SUR_jdb_AMONT(), Str_Handle_folio, Class_Read_Save_Schema.Type_modif_JDB.Amont, My_form_jdb_schema_elec.TextBox_JDB_Amont_Element_Apres_Prot.Text)
            End Using
        Else
            'Modification element sur AMONT
            If My_form_jdb_schema_elec.Bool_modification_JDB_Amont_Element_Apres_Prot = True Then
                Using Class_Read_Save_Schema As New Class_Read_Save_Schema
                    Class_Read_Save_Schema.Bloc_JDB_Element_Apres_Protection_JDB_Save_Attribut(db, My_form_jdb_schema_elec.TextBox_JDB_Amont_Element_Apres_Prot.Text, My_form_jdb_schema_elec.Lecture_STR_Handle_ELEMENT_SUR_jdb_AMONT())
                End Using
            End If
        End If

        'Modification Bloc element apres protection Aval 
        If My_form_jdb_schema_elec.Bool_modification_JDB_Aval_Element_Apres_Prot = True Then
            Using Class_Read_Save_Schema As New Class_Read_Save_Schema
                'modification type
                Class_Read_Save_Schema.Bloc_JDB_Element_Apres_Protection_Modification(db, My_form_jdb_schema_elec.ComboBox_JDB_AVAL_Type.Text, My_form_jdb_schema_elec.ComboBox_JDB_Aval_Element_Apres_Prot.Text, My_form_jdb_schema_elec.Lecture_STR_Handle_ELEMENT_SUR_jdb_AVAL(), Str_Handle_folio, Class_Read_Save_Schema.Type_modif_JDB.Aval, My_form_jdb_schema_elec.TextBox_JDB_Aval_Repere_Apres_Prot.Text)
            End Using
        Else
            'Modification atrtibut  Aval
            If My_form_jdb_schema_elec.Bool_modification_JDB_Aval_Repere_Apres_Prot = True Then
                Using Class_Read_Save_Schema As New Class_Read_Save_Schema
                    Class_Read_Save_Schema.Bloc_JDB_Element_Apres_Protection_JDB_Save_Attribut(db, My_form_jdb_schema_elec.TextBox_JDB_Aval_Repere_Apres_Prot.Text, My_form_jdb_schema_elec.Lecture_STR_Handle_ELEMENT_SUR_jdb_AVAL())
                End Using
            End If
        End If
    End Sub
    ''' <summary>
    ''' Nothing happens when the alternative model option is selected in the parameter form.
    ''' RowIndex is -1 for the header row, so header clicks are ignored.
    ''' </summary>
    Private Sub DataGridView_Départs_CellClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView_Départs.CellClick

        If My_Form_Parametre.RadioButton_Autre_model.Checked = False Then
            If e.RowIndex >= 0 Then

                Dim Str_Champ_name As String
                Str_Champ_name = DataGridView_Départs.Columns(e.ColumnIndex).Name

                Select Case Str_Champ_name

                    Case "DESCRIPTION"
                        ' The grey background marks the only rows that can open the JDB dialog;
                        ' DESCRIPTION cells of any other colour do nothing.
                        If DataGridView_Départs(e.ColumnIndex, e.RowIndex).Style.BackColor = Color.Gray Then
                            Dim Form_JDB_Schema_Elec As New Form_JDB_Schema_Elec

                            Dim class_read_schema As New Class_Read_Save_Schema
                            Dim Handle_folio = DataGridView_Départs.Item("HANDLE_DEPART", e.RowIndex).Value
                            ' The dialog's controls are filled from db, using the departure's
                            ' handle, before it is shown, so it opens with the current drawing
                            ' values.
                            class_read_schema.Read_Schema_pour_remplir_datagridview_JDB(db, Handle_folio, Form_JDB_Schema_Elec, Nothing)

                            If Form_JDB_Schema_Elec.ShowDialog() = Windows.Forms.DialogResult.OK Then
                                'modification JDB
                                Bool_modification_du_dwg = True
                                Modification_schema_JDB(Form_JDB_Schema_Elec, Handle_folio)
                                ' Modif des attributes JDB
                            End If
                        End If
                End Select
                ' The view is repainted after any click on a data row, not only after the dialog.
                hDevice.OnSize(panel1.Bounds)
                hDevice.Update()
            End If
        End If

    End Sub


    Public Sub mise_a_jour_presentation()
        Using Class_Outils_Schema As New Class_Outils_Schema
            ' Refreshes every presentation from db through the layout manager lm and device
            ' hDevice, and repopulates the presentation combo.
            Class_Outils_Schema.Mise_a_jour_all_presentation(db, lm, hDevice, ToolStripComboBox_Liste_presentation)
        End Using
    End Sub
    Private Sub Button_creation_presentation_Click(sender As System.Object, e As System.EventArgs) Handles Button_creation_presentation.Click
        If bool_open_dwg = True Then

            Bool_modification_du_dwg = True

            Active_Progress_bar()
            ' Model is selected in the list before all presentations are rebuilt.
            If ToolStripComboBox_Liste_presentation.Text <> "Model" Then
                ToolStripComboBox_Liste_presentation.Text = "Model"
            End If
            mise_a_jour_presentation()
            ' The confirmation message appears before the progress bar is stopped, so the bar
            ' keeps running until the user closes the message.
            MsgBox(My.Resources.Créations_éffectuées, MsgBoxStyle.Information, "DRANERO-AppliCAD")
            Arret_Progress_bar()
        End If
    End Sub

    Private Sub DataGridView_Départs_CellDoubleClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView_Départs.CellDoubleClick

        ' With On Error Resume Next, any failing statement in this handler is skipped and
        ' execution goes on with the next one.
        On Error Resume Next
        If e.RowIndex >= 0 Then

            Dim Str_Champ_name As String
            Str_Champ_name = DataGridView_Départs.Columns(e.ColumnIndex).Name
            ' The clicked column decides which hidden handle column is read. For example, a
            ' double-click on INTENSITE in row 3 reads HANDLE_PROTECTION of row 3 and shows that
            ' block, while COMMENTAIRE shows the departure block from HANDLE_DEPART.
            If Str_Champ_name = "NOM_DEPART" Or Str_Champ_name = "DESCRIPTION" Or Str_Champ_name = "TYPE_CABLE" Or Str_Champ_name = "CABLE" Or Str_Champ_name = "PUISSANCE" Or Str_Champ_name = "LONGUEUR" Or Str_Champ_name = "COMMENTAIRE" Then

                Dim Str_Handle_Folio As String = DataGridView_Départs.Item("HANDLE_DEPART", e.RowIndex).Value

                Using Class_DRANERO_Teigha As New Class_DRANERO_Teigha
                    Class_DRANERO_Teigha.Afficher_bloc_Handle(hDevice, db, panel1, Str_Handle_Folio)
                End Using
            End If
            'Afficher bloc DISJ
            If Str_Champ_name = "REPERE" Or Str_Champ_name = "INTENSITE" Or Str_Champ_name = "TYPE" Or Str_Champ_name = "DIFFERENTIEL" Or Str_Champ_name = "TYPE_PROTECTION" Or Str_Champ_name = "PROTECTION" Then

                Dim Str_Handle_Bloc As String
                Str_Handle_Bloc = DataGridView_Départs.Item("HANDLE_PROTECTION", e.RowIndex).Value
                Using Class_DRANERO_Teigha As New Class_DRANERO_Teigha
                    Class_DRANERO_Teigha.Afficher_bloc_Handle(hDevice, db, panel1, Str_Handle_Bloc)
                End Using
            End If
            'Afficher bloc ACCESSOIRE_PROTECTION
            If Str_Champ_name = "ACCESSOIRE_PROTECTION" Or Str_Champ_name = "REPERE_ACCESSOIRE_PROTECTION" Then

                Dim Str_Handle_Bloc As String
                Str_Handle_Bloc = DataGridView_Départs.Item("HANDLE_ACCESSOIRE_PROTECTION", e.RowIndex).Value
                Using Class_DRANERO_Teigha As New Class_DRANERO_Teigha
                    Class_DRANERO_Teigha.Afficher_bloc_Handle(hDevice, db, panel1, Str_Handle_Bloc)
                End Using
            End If
            'Afficher bloc apres prot 
            If Str_Champ_name = "APRES_PROT" Or Str_Champ_name = "REPERE_APRES_PROT" Then

                Dim Str_Handle_Bloc As String
                Str_Handle_Bloc = DataGridView_Départs.Item("HANDLE_APRES_PROT", e.RowIndex).Value
                Using Class_DRANERO_Teigha As New Class_DRANERO_Teigha
                    Class_DRANERO_Teigha.Afficher_bloc_Handle(hDevice, db, panel1, Str_Handle_Bloc)
                End Using
            End If
            'Afficher bloc RACCORDEMENT
            If Str_Champ_name = "RACCORDEMENT" Or Str_Champ_name = "REPERE_RACCORDEMENT" Then

                Dim Str_Handle_Bloc As String
                Str_Handle_Bloc = DataGridView_Départs.Item("HANDLE_RACCORDEMENT", e.RowIndex).Value
                Using Class_DRANERO_Teigha As New Class_DRANERO_Teigha
                    Class_DRANERO_Teigha.Afficher_bloc_Handle(hDevice, db, panel1, Str_Handle_Bloc)
                End Using
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each Enter handler repaints the view only when a drawing is open, so nothing is drawn
    ''' against an empty device.
    ''' </summary>
    Private Sub DataGridView_Indice_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView_Indice.CellEnter
        If bool_open_dwg = True Then
            hDevice.OnSize(panel1.Bounds)
            hDevice.Update()
        End If
    End Sub

    Private Sub TextBox_numero_plan_Enter(sender As Object, e As EventArgs) Handles TextBox_numero_plan.Enter
        If bool_open_dwg = True Then
            hDevice.OnSize(panel1.Bounds)
            hDevice.Update()
        End If
    End Sub


    Private Sub TextBox_ss_titre_plan_Enter(sender As Object, e As EventArgs) Handles TextBox_ss_titre_plan.Enter
        If bool_open_dwg = True Then
            hDevice.OnSize(panel1.Bounds)
            hDevice.Update()
        End If
    End Sub

    Private Sub TextBox_titre_plan_Enter(sender As Object, e As EventArgs) Handles TextBox_titre_plan.Enter
        If bool_open_dwg = True Then
            hDevice.OnSize(panel1.Bounds)
            hDevice.Update()
        End If
    End Sub


    Private Sub TextBox_ss_titre_affaire_Enter(sender As Object, e As EventArgs) Handles TextBox_ss_titre_affaire.Enter
        If bool_open_dwg = True Then
            hDevice.OnSize(panel1.Bounds)
            hDevice.Update()
        End If
    End Sub

    Private Sub TextBox_titre_affaire_Enter(sender As Object, e As EventArgs) Handles TextBox_titre_affaire.Enter
        If bool_open_dwg = True Then
            hDevice.OnSize(panel1.Bounds)
            hDevice.Update()
        End If
    End Sub

    Private Sub TextBox_service_client_Enter(sender As Object, e As EventArgs) Handles TextBox_service_client.Enter
        If bool_open_dwg = True Then
            hDevice.OnSize(panel1.Bounds)
            hDevice.Update()
        End If
    End Sub
    Private Sub TextBox_nom_client_Enter(sender As Object, e As EventArgs) Handles TextBox_nom_client.Enter
        If bool_open_dwg = True Then
            hDevice.OnSize(panel1.Bounds)
            hDevice.Update()
        End If
    End Sub

    Private Sub TextBox_numero_affaire_Enter(sender As Object, e As EventArgs) Handles TextBox_numero_affaire.Enter
        If bool_open_dwg = True Then
            hDevice.OnSize(panel1.Bounds)
            hDevice.Update()
        End If
    End Sub
    Private Sub TabControl2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl_Schema.SelectedIndexChanged
        If bool_open_dwg = True Then
            ' On a tab change, the view is repainted only when a drawing is open and the grid has
            ' been flagged as modified.
            If bool_modif_Datagridview = True Then
                hDevice.OnSize(panel1.Bounds)
                hDevice.Update()
            End If
        End If
    End Sub

    Private Sub CopierLigneToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopierLigneToolStripMenuItem.Click
        Dim class_outils As New Class_Outils
        ' Copy and paste both receive int_row_ligne_copier, the form field that links a copy to
        ' the later paste.
        class_outils.Copier_Ligne_Datagridview(DataGridView_Départs, int_row_ligne_copier)
    End Sub
    Private Sub ToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem1.Click
        Dim class_outils As New Class_Outils
        class_outils.Coller_Ligne_Datagridview(DataGridView_Départs, int_row_ligne_copier)
    End Sub

    Private Sub ToolStripMenuItem_open_verif_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem_open_verif.Click
        If bool_open_dwg = True Then
            Active_Progress_bar()
            ' The import builds the cable list from implantation plans into the grid; the import
            ' form is shown only when that call returns True.
            bool_Import_plan_implantations = My_Form_Import_depuis_plan.Creation_Carnet_Cables_Plan_dimplantations_pour_schema_elec(DataGridView_Départs)
            Arret_Progress_bar()
            If bool_Import_plan_implantations = True Then
                My_Form_Import_depuis_plan.Show()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs only while the duplicate menu item is checked. The count returned by
    ''' Class_Outils_Schema decides which message is shown, and messages appear only when requested.
    ''' </summary>
    Private Sub Verifier_doublon(Bool_afficher_message As Boolean)
        If ToolStripMenuItem_Doublon.Checked = True Then
            Using Class_Outils_Schema As New Class_Outils_Schema
                Dim Int_doublon As Integer

                Int_doublon = Class_Outils_Schema.Verifier_Doublon_Schema_Elec_Depart(DataGridView_Départs, ToolStripMenuItem_Doublon)
                If Bool_afficher_message = True Then
                    If Int_doublon = 0 Then
                        MsgBox(My.Resources.Aucun_doublon_trouvé, vbInformation, "DRANERO-AppliCAD")
                    Else
                        MsgBox(My.Resources.Doublons_trouvés_ils_sont_indi, vbInformation, "DRANERO-AppliCAD")
                    End If
                End If
            End Using
        End If
    End Sub
    ''' <summary>
    ''' Decomposes the text to FormD, so an accented letter becomes a base letter plus a combining
    ''' mark. It drops every NonSpacingMark character and recomposes to FormC. "Tétra" thus gives
    ''' "Tetra". The argument must not be Nothing, since Normalize is called on it directly.
    ''' </summary>
    Private Shared Function RemoveDiacritics(stIn As String) As String
        Dim stFormD As String = stIn.Normalize(System.Text.NormalizationForm.FormD)
        Dim sb As New System.Text.StringBuilder

        For ich As Integer = 0 To stFormD.Length - 1
            Dim uc As System.Globalization.UnicodeCategory = Char.GetUnicodeCategory(stFormD(ich))
            If uc <> System.Globalization.UnicodeCategory.NonSpacingMark Then
                sb.Append(stFormD(ich))
            End If
        Next

        Return (sb.ToString().Normalize(System.Text.NormalizationForm.FormC))
    End Function

    ''' <summary>
    ''' Compares each row's TYPE_PROTECTION with the type derived from its COMMENTAIRE, colours
    ''' mismatches LightCoral and counts them. For example, TYPE_PROTECTION "Tri" with COMMENTAIRE
    ''' "départ mono" gives "Mono" ≠ "Tri", so the cell turns coral.
    ''' </summary>
    Private Sub Verifier_description_egale_type(Bool_afficher_message As Boolean)
        Dim Int_nbre_erreurs As Integer
        Int_nbre_erreurs = 0
        If ToolStripMenuItem_Descrption_Type_Verif.Checked = True Then
            For a = 0 To DataGridView_Départs.RowCount - 1
                Dim Str_type_protection As String
                Dim Str_Commentaire_modif As String
                Str_type_protection = DataGridView_Départs.Item("TYPE_PROTECTION", a).Value
                Str_Commentaire_modif = Mise_en_forme_Commentaire_pour_verif(DataGridView_Départs.Item("COMMENTAIRE", a).Value)

                ' In Visual Basic a String compared with Nothing treats Nothing as "", so this
                ' test and the next both skip rows with no protection type.
                If Str_type_protection <> Nothing Then
                    If Str_type_protection <> "" Then
                        If Str_type_protection <> Str_Commentaire_modif Then
                            DataGridView_Départs.Item("TYPE_PROTECTION", a).Style.BackColor = Color.LightCoral
                            Int_nbre_erreurs = Int_nbre_erreurs + 1
                        End If
                    End If
                End If

            Next a
        End If

        ' The result message needs both the caller's request and the enabled check; the count is
        ' only gathered when the check is enabled.
        If Bool_afficher_message = True AndAlso ToolStripMenuItem_Descrption_Type_Verif.Checked = True Then
            If Int_nbre_erreurs = 0 Then
                MsgBox("Aucune Erreur trouvée", vbInformation, "DRANERO-AppliCAD")
            Else
                MsgBox("Erreur type de protection trouvée, indiqué en rouge dans le tableau", vbInformation, "DRANERO-AppliCAD")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Maps free text to a protection type by substring search on the upper-cased text without
    ''' accents; the first match wins in the order MONO, TETRA, TRI, UNI. "Départ mono 16A" gives
    ''' "Mono"; "MONO/TRI" also gives "Mono"; "Tétra 32A" gives "Tétra"; text with no keyword
    ''' gives "".
    ''' </summary>
    Public Function Mise_en_forme_Commentaire_pour_verif(Str_description As String) As String
        ' Nothing is replaced by "" before RemoveDiacritics is called.
        If Str_description = Nothing Then
            Str_description = ""
        End If
        Str_description = RemoveDiacritics(Str_description)
        Dim Str_type_protection As String = ""
        ' InStr returns the 1-based position, or 0 when absent. The search is a plain substring
        ' match, so "ELECTRIQUE" contains "TRI" and yields "Tri", and "UNITE" yields "Uni+Neutre".
        If InStr(Str_description.ToUpper, "MONO") <> 0 Then
            Str_type_protection = "Mono"
        Else
            If InStr(Str_description.ToUpper, "TETRA") <> 0 Then
                Str_type_protection = "Tétra"
            Else
                If InStr(Str_description.ToUpper, "TRI") <> 0 Then
                    Str_type_protection = "Tri"
                Else
                    If InStr(Str_description.ToUpper, "UNI") <> 0 Then
                        Str_type_protection = "Uni+Neutre"
                    Else
                    End If
                End If

            End If
        End If
        Return Str_type_protection
    End Function

    Private Sub ToolStripMenuItem_Doublon_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem_Doublon.Click
        ' Checked is set before Verifier_doublon runs, because that method does nothing while the
        ' item is unchecked.
        If ToolStripMenuItem_Doublon.Checked = False Then
            ToolStripMenuItem_Doublon.Checked = True
            Verifier_doublon(True)
        Else
            ToolStripMenuItem_Doublon.Checked = False
            'Effacer les doublons

            For a = 0 To DataGridView_Départs.RowCount - 1
                ' When the check is switched off, coral NOM_DEPART cells take back the colour of
                ' the DESCRIPTION cell in the same row, which serves as that row's normal colour.
                If DataGridView_Départs.Item("NOM_DEPART", a).Style.BackColor = Color.LightCoral Then
                    DataGridView_Départs.Item("NOM_DEPART", a).Style.BackColor = DataGridView_Départs.Item("DESCRIPTION", a).Style.BackColor
                End If
            Next
        End If
    End Sub

    Private Sub Button_creation_repere_cable_dwg_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Active_Progress_bar()
        Using Class_Outils_Schema As New Class_Outils_Schema
            ' Builds the cable-marker drawing from the grid rows into db.
            Class_Outils_Schema.Création_dwg_carnet_cable(db, DataGridView_Départs)
        End Using

        Arret_Progress_bar()
    End Sub

    Private Sub Button_Creation_carnet_cable_Click(sender As Object, e As EventArgs) Handles Button_Creation_carnet_cable.Click
        ' The progress bar starts before the save dialog and stops at the end on every path,
        ' including Cancel.
        Active_Progress_bar()
        If SaveFileDialog_Excel.ShowDialog = Windows.Forms.DialogResult.OK Then
            'vérifier si fichier utilisé=>Sinon msg erreur.
            Dim class_outils = New Class_Outils
            ' A file held open elsewhere is refused with a message, and nothing is copied.
            If class_outils.FileInUse(SaveFileDialog_Excel.FileName) = False Then
                Try
                    Using Class_DRANERO_Teigha As New Class_DRANERO_Teigha
                        Dim DRANERO As New Class_Logiciel_DRANERO_Applicad
                        ' The Excel template is copied over the chosen path, replacing any
                        ' existing file, before the grid is written into that copy.
                        My.Computer.FileSystem.CopyFile(DRANERO.Path_Schema_Modele_Excel, SaveFileDialog_Excel.FileName, True)
                        Using Class_DRANERO_Excel As New Class_DRANERO_Excel
                            ' The drawing's file name without its folder is passed along with the
                            ' grid data.
                            Class_DRANERO_Excel.Schema_Carnet_cables_dans_excel(DataGridView_Départs, SaveFileDialog_Excel.FileName, OpenFileDialog_DWG.SafeFileName)
                        End Using
                    End Using
                    If MsgBox(My.Resources.Souhaitez_vous_ouvrir_le_fichi0, vbYesNo, "DRANERO-AppliCAD") = vbYes Then
                        ' Process.Start opens the workbook with the program associated with its
                        ' extension.
                        Process.Start(SaveFileDialog_Excel.FileName)
                    End If

                Catch myException As System.Exception

                    ' Errors from the copy, the fill or the open are caught here and shown
                    ' together with the exception message.
                    MsgBox(My.Resources.Erreur_lors_de_la_création_du_0 & vbNewLine & myException.Message, vbInformation, My.Resources.DRANERO_AppliCAD_Erreur)
                End Try

            Else
                MsgBox(My.Resources.Fichier_en_cours_d_utilisation0, vbInformation, My.Resources.DRANERO_AppliCAD_Lecture_seul)
            End If
        End If
        Arret_Progress_bar()
    End Sub
End Class
