' Moves data between a spreadsheet, a settings file, the form's grids and the open drawing
' database `db`. Workbook cells are read at fixed row and column positions and copied into the
' departures grid, or into a separate junction-box form that is then applied to the drawing.
' Revision, short-circuit, company and job details are written into the drawing through a schema
' tool object that is disposed after each use. After the drawing changes, `hDevice` is resized to
' the panel and updated so the view shows the new content. The spreadsheet readers use On Error
' Resume Next, so a failing cell read or grid write is skipped and the following statements still
' run.
Imports System.Data.SqlClient
Imports System.Security.AccessControl
Imports System.Net.Mail
Imports System.Drawing.Printing
Imports Microsoft.Office.Interop
Imports Teigha.DatabaseServices
Imports Teigha.GraphicsSystem
Imports Teigha.Colors
Imports Teigha.Geometry
Imports Teigha.Runtime

Partial Public Class Form_Schema_Elec
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Two combo and text column pairs, declared with events so handlers can attach to them.
    ''' Insertion_Départs writes cells under the names ACCESSOIRE_PROTECTION,
    ''' REPERE_ACCESSOIRE_PROTECTION, RACCORDEMENT and REPERE_RACCORDEMENT.
    ''' </summary>
    Friend WithEvents ACCESSOIRE_PROTECTION As DataGridViewComboBoxColumn
    Friend WithEvents REPERE_ACCESSOIRE_PROTECTION As DataGridViewTextBoxColumn
    Friend WithEvents RACCORDEMENT As DataGridViewComboBoxColumn
    Friend WithEvents REPERE_RACCORDEMENT As DataGridViewTextBoxColumn

#Region "Mise à jour de l'indice de revision depuis excel"
    ''' <summary>
    ''' Writes what the workbook gave into the drawing: the revision grid, the short-circuit data, the
    ''' company and the job details, then redraws.
    ''' </summary>
    Public Sub Valider_les_informations_depuis_excel()
        ' The Using block disposes the tool after both drawing updates. The revision grid is
        ' written first, then the short-circuit block. The description box's lines are joined with
        ' "\P", the multiline-text paragraph break, so "Armoire" and "TGBT" on two lines become
        ' "Armoire\PTGBT" in a single value.
        Using objet_outil_schema As New Class_Outils_Schema
            objet_outil_schema.Mise_a_jour_informations_Indice_de_revision(db, DataGridView_Indice)
            objet_outil_schema.Mise_a_jour_informations_ICC(db, TextBox_IK1.Text, TextBox_IK2.Text, TextBox_Régime_de_neutre.Text, String.Join("\P", RichTextBox_descirption_armoire.Lines))
        End Using
        ' The company and job details are written by form methods rather than by the tool, so they
        ' run after the tool has been disposed.
        Maj_info_societe()
        Maj_info_affaire()

        ' The device is resized to the current panel bounds and then updated, so the view is
        ' redrawn with the values just written.
        hDevice.OnSize(panel1.Bounds)
        hDevice.Update()
    End Sub
#End Region

#Region "Mise à jour du tableau de revision"

    ''' <summary>
    ''' Appends eleven rows, from 0 to 10 inclusive, and labels them A to K. The labels always go to
    ''' row indices 0 to 10. If the grid already holds rows, the new rows are added after them and
    ''' stay unlabelled, so a second call leaves 22 rows with only the first 11 labelled.
    ''' </summary>
    Private Sub MAJ_Indice_Revision()
        For i As Integer = 0 To 10 Step 1
            DataGridView_Indice.Rows.Add()
        Next
        DataGridView_Indice("Column_Indice", 0).Value = "A"
        DataGridView_Indice("Column_Indice", 1).Value = "B"
        DataGridView_Indice("Column_Indice", 2).Value = "C"
        DataGridView_Indice("Column_Indice", 3).Value = "D"
        DataGridView_Indice("Column_Indice", 4).Value = "E"
        DataGridView_Indice("Column_Indice", 5).Value = "F"
        DataGridView_Indice("Column_Indice", 6).Value = "G"
        DataGridView_Indice("Column_Indice", 7).Value = "H"
        DataGridView_Indice("Column_Indice", 8).Value = "I"
        DataGridView_Indice("Column_Indice", 9).Value = "J"
        DataGridView_Indice("Column_Indice", 10).Value = "K"
    End Sub

#End Region

#Region "Mise à jour des informations société depuis ini"

    ''' <summary>
    ''' Reads four keys from the SOCIETE section of the settings file into the text boxes, then
    ''' sends the text box contents to the drawing. The boxes must be filled first, because the
    ''' drawing update reads its values from them.
    ''' </summary>
    Private Sub Indique_renseigne_sur_nouveau_fichier_info_societe()

        Dim DAOCLASSEINI As New Class_Fichier_Ini

        TextBox_nom_societe.Text = DAOCLASSEINI.Function_Read_Valeur_Fichier_INI_XML("SOCIETE", "INFO-SOCIETE-NOM")
        TextBox_Adresse.Text = DAOCLASSEINI.Function_Read_Valeur_Fichier_INI_XML("SOCIETE", "INFO-SOCIETE-ADRESSE")
        TextBox_Code_postal_et_ville.Text = DAOCLASSEINI.Function_Read_Valeur_Fichier_INI_XML("SOCIETE", "INFO-SOCIETE-VILLE")
        TextBox_Contact.Text = DAOCLASSEINI.Function_Read_Valeur_Fichier_INI_XML("SOCIETE", "INFO-SOCIETE-CONTACT")

        Using objet_outil_schema As New Class_Outils_Schema
            objet_outil_schema.Mise_a_jour_informations_societe(db, TextBox_nom_societe.Text, TextBox_Adresse.Text, TextBox_Code_postal_et_ville.Text, TextBox_Contact.Text)
        End Using

    End Sub

#End Region

#Region "Somaire"
    ''' <summary>
    ''' Ticks the twelve option boxes. Button_decocher clears the same twelve, so a new option box
    ''' has to be added to both handlers.
    ''' </summary>
    Private Sub Button_cocher_Click(sender As Object, e As EventArgs) Handles Button_cocher.Click
        CheckBox_disj.Checked = True
        CheckBox_bornes.Checked = True
        CheckBox_Bornes_Type_2.Checked = True
        CheckBox_folio.Checked = True
        CheckBox_contacteur.Checked = True
        CheckBox_reperer_bobine_mx.Checked = True
        CheckBox_tel.Checked = True
        CheckBox_nombre_folio.Checked = True
        CheckBox_MAJ_Nom_folio.Checked = True
        CheckBox_MAJ_Sommaire.Checked = True
        CheckBox_MAJ_Carnet_cables.Checked = True
        CheckBox_last_indice_folio.Checked = True
    End Sub

    Private Sub Button_decocher_Click(sender As Object, e As EventArgs) Handles Button_decocher.Click
        CheckBox_disj.Checked = False
        CheckBox_bornes.Checked = False
        CheckBox_Bornes_Type_2.Checked = False
        CheckBox_folio.Checked = False
        CheckBox_contacteur.Checked = False
        CheckBox_reperer_bobine_mx.Checked = False
        CheckBox_tel.Checked = False
        CheckBox_nombre_folio.Checked = False
        CheckBox_MAJ_Nom_folio.Checked = False
        CheckBox_MAJ_Sommaire.Checked = False
        CheckBox_MAJ_Carnet_cables.Checked = False
        CheckBox_last_indice_folio.Checked = False
    End Sub
#End Region

#Region "Création nouveau fichier dwg depuis modele"
    ''' <summary>
    ''' Msg_result_message is both input and output. It is set to Cancel when the target is in use
    ''' or the copy fails, so the caller can stop.
    ''' </summary>
    Private Sub Creer_nouveau_fichier_dwg(ByRef Msg_result_message As MsgBoxResult)

        ' Only an Ok value triggers the copy. Any other value leaves the file system and the
        ' argument unchanged.
        If Msg_result_message = MsgBoxResult.Ok Then

            ' Points the open dialog at the save target, so a later open through that dialog uses
            ' the newly created drawing.
            OpenFileDialog_DWG.FileName = SaveFileDialog_DWG.FileName

            Dim Class_logiciel_DRANERO_AppliCAD As New Class_Logiciel_DRANERO_Applicad
            Try

                Dim Class_outil As New Class_Outils
                ' The in-use check runs before the copy. If the target is free, the template
                ' drawing is copied over it, with overwrite enabled so an existing file at that
                ' path is replaced.
                If Not Class_outil.FileInUse(SaveFileDialog_DWG.FileName) Then

                    My.Computer.FileSystem.CopyFile(Class_logiciel_DRANERO_AppliCAD.Path_Schema_Elec_Modele_Dwg(), SaveFileDialog_DWG.FileName, True)

                Else
                    MsgBox("Fichier en cours d'utilisation", MsgBoxStyle.Information, "DRANERO-AppliCAD")
                    Msg_result_message = MsgBoxResult.Cancel
                End If

            Catch ex As System.Exception
                ' Any exception from the in-use check, the template path lookup or the copy ends
                ' up here. The resource message is shown and the caller's result is set to Cancel.
                MsgBox(My.Resources.Erreur_restauration_Merci_de_f, MsgBoxStyle.Information, "DRANERO-AppliCAD")
                Msg_result_message = MsgBoxResult.Cancel
            End Try

        End If
    End Sub
#End Region

#Region "Reperer"
    ''' <summary>
    ''' Reads four flags from column 19, rows 38 to 41. Each flag that equals "Oui" runs its marking
    ''' routine, in the order terminals, breaker, element after breaker, breaker accessory.
    ''' </summary>
    Private Sub Reperer(ByRef My_class_excel As Class_DRANERO_Excel)
        ' A failed cell read leaves that flag as Nothing, which does not equal "Oui", so its
        ' routine is skipped. An error inside one routine resumes at the next If.
        On Error Resume Next
        Dim bornes As String
        Dim disjoncteur As String
        Dim element_apres_disjoncteur As String
        Dim Accessoire_disjoncteur As String

        bornes = My_class_excel.oSheet.Cells(38, 19).Value
        disjoncteur = My_class_excel.oSheet.Cells(39, 19).Value
        element_apres_disjoncteur = My_class_excel.oSheet.Cells(40, 19).Value
        Accessoire_disjoncteur = My_class_excel.oSheet.Cells(41, 19).Value

        If bornes = "Oui" Then
            Call Reperer_bornes()
        End If
        If disjoncteur = "Oui" Then
            Call Reperer_disjoncteur()
        End If
        If element_apres_disjoncteur = "Oui" Then
            Call Reperer_Element_apres_disjoncteur()
        End If
        If Accessoire_disjoncteur = "Oui" Then
            Call Reperer_Accessoire_disjoncteur()
        End If
    End Sub

#End Region

#Region "Insertion JDB"
    ''' <summary>
    ''' Row i is an anchor for a junction-box block in the sheet. The upstream box is read from row
    ''' i-7, the protection from row i-5 and the downstream box from row i-3. For example, i = 20
    ''' reads rows 13, 15 and 17. Neither i nor x is changed here, even though both are passed by
    ''' reference.
    ''' </summary>
    Private Sub Insertion_JDB(ByRef My_class_excel As Class_DRANERO_Excel, ByRef i As Integer, ByRef x As Integer)
        On Error Resume Next

        Dim JDB_Amont_Type As String = My_class_excel.oSheet.Cells(i - 7, 1).Value
        Dim JDB_Amont_Symbole_JDB As String = My_class_excel.oSheet.Cells(i - 7, 2).Value
        Dim JDB_Amont_Element_Apres_Prot As String = My_class_excel.oSheet.Cells(i - 7, 3).Value
        Dim JDB_Amont_Repere_Apres_Prot As String = My_class_excel.oSheet.Cells(i - 7, 5).Value
        Dim JDB_Amont_Repere_Arrive_Folio As String = My_class_excel.oSheet.Cells(i - 7, 8).Value
        Dim JDB_Amont_Nom_JDB As String = My_class_excel.oSheet.Cells(i - 7, 11).Value
        Dim JDB_Amont_Repere_Depart_Folio As String = My_class_excel.oSheet.Cells(i - 7, 14).Value

        ' The protection row uses its own column layout. Here AMONT_RAC is in column 8, whereas
        ' Insertion_Départs reads it from column 6.
        Dim Protection As String = My_class_excel.oSheet.Cells(i - 5, 1).Value
        Dim Type_protection As String = My_class_excel.oSheet.Cells(i - 5, 2).Value
        Dim Intensite As String = My_class_excel.oSheet.Cells(i - 5, 3).Value
        Dim Differentiel As String = My_class_excel.oSheet.Cells(i - 5, 4).Value
        Dim Type As String = My_class_excel.oSheet.Cells(i - 5, 5).Value
        Dim Accessoire_protection As String = My_class_excel.oSheet.Cells(i - 5, 6).Value
        Dim AMONT_RAC As String = My_class_excel.oSheet.Cells(i - 5, 8).Value
        Dim Repere As String = My_class_excel.oSheet.Cells(i - 5, 17).Value
        Dim Repere_accessoire_protection As String = My_class_excel.oSheet.Cells(i - 5, 18).Value

        Dim JDB_Aval_Type As String = My_class_excel.oSheet.Cells(i - 3, 1).Value
        Dim JDB_Aval_Symbole_JDB As String = My_class_excel.oSheet.Cells(i - 3, 2).Value
        Dim JDB_Aval_Element_Apres_Prot As String = My_class_excel.oSheet.Cells(i - 3, 3).Value
        Dim JDB_Aval_Repere_Apres_Prot As String = My_class_excel.oSheet.Cells(i - 3, 5).Value
        Dim JDB_Aval_Repere_Arrive_Folio As String = My_class_excel.oSheet.Cells(i - 3, 8).Value
        Dim JDB_Aval_Nom_JDB As String = My_class_excel.oSheet.Cells(i - 3, 11).Value
        Dim JDB_Aval_Repere_Depart_Folio As String = My_class_excel.oSheet.Cells(i - 3, 14).Value

        ' The junction-box form is only filled, never shown. It serves as a carrier of values for
        ' Modification_schema_JDB.
        Dim My_insertion_jdb As New Form_JDB_Schema_Elec
        ' One row is added first so that the row 0 cell writes below have a row to target.
        My_insertion_jdb.DataGridView_Protection.Rows.Add()
        My_insertion_jdb.ComboBox_JDB_Amont_Type.Text = JDB_Amont_Type
        My_insertion_jdb.ComboBox_JDB_Amont_Symbole.Text = JDB_Amont_Symbole_JDB
        My_insertion_jdb.ComboBox_JDB_Amont_Element_Apres_prot.Text = JDB_Amont_Element_Apres_Prot
        My_insertion_jdb.TextBox_JDB_Amont_Element_Apres_Prot.Text = JDB_Amont_Repere_Apres_Prot
        My_insertion_jdb.TextBox_JDB_AMONT_Reperer_Arrivée_Folio.Text = JDB_Amont_Repere_Arrive_Folio
        My_insertion_jdb.TextBox_Amont_Reperer_JDB.Text = JDB_Amont_Nom_JDB
        My_insertion_jdb.TextBox_JDB_Amont_Repere_Depart_Folio.Text = JDB_Amont_Repere_Depart_Folio

        My_insertion_jdb.ComboBox_JDB_AVAL_Type.Text = JDB_Aval_Type
        My_insertion_jdb.ComboBox_JDB_Aval_Symbole_JDB.Text = JDB_Aval_Symbole_JDB
        My_insertion_jdb.ComboBox_JDB_Aval_Element_Apres_Prot.Text = JDB_Aval_Element_Apres_Prot
        My_insertion_jdb.TextBox_JDB_Aval_Repere_Apres_Prot.Text = JDB_Aval_Repere_Apres_Prot
        My_insertion_jdb.TextBox_JDB_Aval_Repere_Arrivée_Folio.Text = JDB_Aval_Repere_Arrive_Folio
        My_insertion_jdb.TextBox_JDB_Aval_Nom_JDB.Text = JDB_Aval_Nom_JDB
        My_insertion_jdb.TextBox_JDB_Aval_Repere_Depart_Folio.Text = JDB_Aval_Repere_Depart_Folio

        My_insertion_jdb.DataGridView_Protection("TYPE_PROTECTION", 0).Value = Type_protection
        My_insertion_jdb.DataGridView_Protection("PROTECTION", 0).Value = Protection
        My_insertion_jdb.DataGridView_Protection("REPERE", 0).Value = Repere
        My_insertion_jdb.DataGridView_Protection("INTENSITE", 0).Value = Intensite
        My_insertion_jdb.DataGridView_Protection("DIFFERENTIEL", 0).Value = Differentiel
        My_insertion_jdb.DataGridView_Protection("TYPE", 0).Value = Type
        My_insertion_jdb.DataGridView_Protection("ACCESSOIRE_PROTECTION", 0).Value = Accessoire_protection
        My_insertion_jdb.DataGridView_Protection("REPERE_ACCESSOIRE_PROTECTION", 0).Value = Repere_accessoire_protection
        My_insertion_jdb.DataGridView_Protection("AMONT_RAC", 0).Value = AMONT_RAC

        Dim Class_save_read As New Class_Read_Save_Schema
        ' Row x - 1 is used because Insertion_Départs leaves x one past the last grid row it
        ' filled, so this picks the handle of the last departure written. If x is 0, the read
        ' fails and is skipped, and Handle_Depart stays Nothing when passed on.
        Dim Handle_Depart As String = DataGridView_Départs("HANDLE_DEPART", x - 1).Value

        ' Applies the filled form's values to the drawing element identified by the departure
        ' handle.
        Modification_schema_JDB(My_insertion_jdb, Handle_Depart)


    End Sub
#End Region

#Region "Insertion départ"
    ''' <summary>
    ''' Copies nine consecutive sheet rows, starting at row i, into grid rows x to x+8, using 20
    ''' columns per row. Both counters are passed by reference and advanced, so with i = 10 and x =
    ''' 0, sheet rows 10 to 18 fill grid rows 0 to 8, and the caller gets back i = 19 and x = 9.
    ''' </summary>
    Private Sub Insertion_Départs(ByRef My_class_excel As Class_DRANERO_Excel, ByRef i As Integer, ByRef x As Integer)
        On Error Resume Next

        For a As Integer = 0 To 8 Step 1

            Dim protection As String = My_class_excel.oSheet.Cells(i, 1).Value
            Dim type_protection As String = My_class_excel.oSheet.Cells(i, 2).Value
            Dim intensite As String = My_class_excel.oSheet.Cells(i, 3).Value
            Dim differentiel As String = My_class_excel.oSheet.Cells(i, 4).Value
            Dim type As String = My_class_excel.oSheet.Cells(i, 5).Value
            Dim amont_rac As String = My_class_excel.oSheet.Cells(i, 6).Value
            Dim nom_départ As String = My_class_excel.oSheet.Cells(i, 7).Value
            Dim designation As String = My_class_excel.oSheet.Cells(i, 8).Value
            Dim cable As String = My_class_excel.oSheet.Cells(i, 9).Value
            Dim type_cable As String = My_class_excel.oSheet.Cells(i, 10).Value
            Dim puissance As String = My_class_excel.oSheet.Cells(i, 11).Value
            Dim longueur As String = My_class_excel.oSheet.Cells(i, 12).Value
            Dim commentaire As String = My_class_excel.oSheet.Cells(i, 13).Value
            Dim element_apres_protection As String = My_class_excel.oSheet.Cells(i, 14).Value
            Dim accesoire_apres_protection As String = My_class_excel.oSheet.Cells(i, 15).Value
            Dim raccordement As String = My_class_excel.oSheet.Cells(i, 16).Value
            Dim repere As String = My_class_excel.oSheet.Cells(i, 17).Value
            Dim repere_element_apres_prot As String = My_class_excel.oSheet.Cells(i, 18).Value
            Dim repere_accesoire_protection As String = My_class_excel.oSheet.Cells(i, 19).Value
            Dim repere_raccordement As String = My_class_excel.oSheet.Cells(i, 20).Value

            ' The grid rows must already exist. A write to a missing row raises an error that On
            ' Error Resume Next skips, so that value is silently dropped.
            DataGridView_Départs("NOM_DEPART", x).Value = nom_départ
            DataGridView_Départs("DESCRIPTION", x).Value = designation
            DataGridView_Départs("TYPE_CABLE", x).Value = type_cable
            DataGridView_Départs("CABLE", x).Value = cable
            DataGridView_Départs("PUISSANCE", x).Value = puissance
            DataGridView_Départs("LONGUEUR", x).Value = longueur
            DataGridView_Départs("COMMENTAIRE", x).Value = commentaire
            DataGridView_Départs("TYPE_PROTECTION", x).Value = type_protection
            DataGridView_Départs("PROTECTION", x).Value = protection
            DataGridView_Départs("REPERE", x).Value = repere
            DataGridView_Départs("INTENSITE", x).Value = intensite
            DataGridView_Départs("DIFFERENTIEL", x).Value = differentiel
            DataGridView_Départs("TYPE", x).Value = type
            DataGridView_Départs("AMONT_RAC", x).Value = amont_rac
            DataGridView_Départs("APRES_PROT", x).Value = element_apres_protection
            DataGridView_Départs("REPERE_APRES_PROT", x).Value = repere_element_apres_prot
            DataGridView_Départs("ACCESSOIRE_PROTECTION", x).Value = accesoire_apres_protection
            DataGridView_Départs("REPERE_ACCESSOIRE_PROTECTION", x).Value = repere_accesoire_protection
            DataGridView_Départs("RACCORDEMENT", x).Value = raccordement
            DataGridView_Départs("REPERE_RACCORDEMENT", x).Value = repere_raccordement

            ' Both counters advance on every pass, even when the sheet row is empty, so blank
            ' sheet rows produce blank grid rows and the nine-row stride is kept.
            x = x + 1
            i = i + 1
        Next


    End Sub
#End Region

End Class
