' Drives the main electrical-schema form. It starts the CAD engine and runs the licence checks on
' load, opens or creates a DWG drawing, builds a schema from an Excel workbook, saves, and pans or
' zooms the drawn view. Lancement_application opens a drawing into the shared db and hDevice
' fields that the save, paint and navigation code all use. The Excel path first fills the
' title-block controls from fixed cells, then walks blocks of rows, creating one folio per block
' before Reperer runs. Bool_modification_du_dwg tracks unsaved changes: it is set for a new file,
' cleared on a successful save or a declined prompt, and checked when the form closes.
Imports System.Xml.XPath
Imports Teigha.DatabaseServices
Imports Teigha.Runtime
Imports Teigha.Geometry
Imports Teigha.GraphicsSystem
Imports Teigha.Colors
Imports Unikey.Net

Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel

Partial Public Class Form_Schema_Elec
    Inherits System.Windows.Forms.Form

#Region "APPLI"

    ''' <summary>
    ''' Copies fixed cells of the open sheet into the title-block controls. Cells(row, column) is
    ''' 1-based, so Cells(18, 8) is row 18, column H.
    ''' </summary>
    Private Sub Insertion_Informatins_affaire(ByRef My_class_excel As Class_DRANERO_Excel)
        ' Because of On Error Resume Next, a failed cell read skips only its own assignment. The
        ' matching field then stays Nothing and the remaining cells are still read.
        On Error Resume Next
        Dim Str_nom_societe As String
        Dim Str_adresse As String
        Dim Str_code_postal_et_ville As String
        Dim Str_contact As String
        Dim Str_numero_affaire As String
        Dim Str_nom_client As String
        Dim Str_service_client As String
        Dim Str_titre_affaire As String
        Dim Str_sous_titre_affaire As String
        Dim Str_titre_plan As String
        Dim Str_sous_titre_plan As String
        Dim Str_numero_plan As String

        Dim Str_date_indice As String
        Dim Str_description_indice As String
        Dim Str_dessiné_indice As String
        Dim Str_verifié_indice As String
        Dim Str_approuvé_indice As String
        Dim Str_régime_de_neutre As String
        Dim Str_IK1 As String
        Dim Str_IK2 As String
        Dim Str_description_armoire As String
        'Récupération des informations dans excel
        Str_nom_societe = My_class_excel.oSheet.Cells(18, 8).Value
        Str_adresse = My_class_excel.oSheet.Cells(19, 8).Value
        Str_code_postal_et_ville = My_class_excel.oSheet.Cells(20, 8).Value
        Str_contact = My_class_excel.oSheet.Cells(21, 8).Value
        Str_numero_affaire = My_class_excel.oSheet.Cells(28, 3).Value
        Str_nom_client = My_class_excel.oSheet.Cells(29, 3).Value
        Str_service_client = My_class_excel.oSheet.Cells(30, 3).Value
        Str_titre_affaire = My_class_excel.oSheet.Cells(31, 3).Value
        Str_sous_titre_affaire = My_class_excel.oSheet.Cells(32, 3).Value
        Str_titre_plan = My_class_excel.oSheet.Cells(28, 8).Value
        Str_sous_titre_plan = My_class_excel.oSheet.Cells(29, 8).Value
        Str_numero_plan = My_class_excel.oSheet.Cells(30, 8).Value

        Str_date_indice = My_class_excel.oSheet.Cells(28, 13).Value
        Str_description_indice = My_class_excel.oSheet.Cells(29, 13).Value
        Str_dessiné_indice = My_class_excel.oSheet.Cells(30, 13).Value
        Str_verifié_indice = My_class_excel.oSheet.Cells(31, 13).Value
        Str_approuvé_indice = My_class_excel.oSheet.Cells(32, 13).Value

        Str_régime_de_neutre = My_class_excel.oSheet.Cells(38, 3).Value
        Str_IK1 = My_class_excel.oSheet.Cells(38, 8).Value
        Str_IK2 = My_class_excel.oSheet.Cells(38, 13).Value

        ' A cell such as "Line A#Line B" is shown further down as two lines in the cabinet
        ' description box.
        Str_description_armoire = My_class_excel.oSheet.Cells(40, 3).Value
        'Inscription dans les champs texte du tableau cartouche
        TextBox_nom_societe.Text = Str_nom_societe
        TextBox_Adresse.Text = Str_adresse
        TextBox_Code_postal_et_ville.Text = Str_code_postal_et_ville
        TextBox_Contact.Text = Str_contact

        TextBox_numero_affaire.Text = Str_numero_affaire
        TextBox_nom_client.Text = Str_nom_client
        TextBox_service_client.Text = Str_service_client
        TextBox_titre_affaire.Text = Str_titre_affaire
        TextBox_ss_titre_affaire.Text = Str_sous_titre_affaire
        TextBox_titre_plan.Text = Str_titre_plan
        TextBox_ss_titre_plan.Text = Str_sous_titre_plan
        TextBox_numero_plan.Text = Str_numero_plan
        'Indice de révision
        DataGridView_Indice.Item("Column_Date", 0).Value = Str_date_indice
        DataGridView_Indice.Item("Column_Description", 0).Value = Str_description_indice
        DataGridView_Indice.Item("Column_Dessiné", 0).Value = Str_dessiné_indice
        DataGridView_Indice.Item("Column_Verifié", 0).Value = Str_verifié_indice
        DataGridView_Indice.Item("Column_Approuvé", 0).Value = Str_approuvé_indice
        'Informations complémentaire électrique
        TextBox_Régime_de_neutre.Text = Str_régime_de_neutre
        TextBox_IK1.Text = Str_IK1
        TextBox_IK2.Text = Str_IK2
        ' Remplacement des # par des retours à la ligne
        RichTextBox_descirption_armoire.Text = Replace(Str_description_armoire, "#", vbNewLine)
    End Sub

    ''' <summary>
    ''' Builds a whole schema from the workbook: title-block data first, then one folio per block of
    ''' rows starting at row 54, and finally Reperer over everything. Int_ligne_grille counts the
    ''' blocks from 1 and is handed to both insertion routines with the current row.
    ''' </summary>
    Public Sub Schema_depuis_dans_excel(ByRef My_class_excel As Class_DRANERO_Excel)
        ' Any error in a cell read or an insertion call is skipped, and the loop goes on with the
        ' next statement.
        On Error Resume Next
        Dim Int_ligne_grille As Integer
        Dim Int_ligne_excel As Integer
        Dim Str_valeur_cellule As String

        Dim Bool_Ok_pour_on_sort As Boolean


        Insertion_Informatins_affaire(My_class_excel)
        Int_ligne_grille = 1
        Int_ligne_excel = 54

        Do
            'Numérote le folios traité
            Insertion_JDB(My_class_excel, Int_ligne_excel, Int_ligne_grille)
            'Récupération des informations dans excel des départs
            Insertion_Départs(My_class_excel, Int_ligne_excel, Int_ligne_grille)

            ' Insertion_Départs hands the row back advanced by 9, and 11 more rows are skipped
            ' before the rows after them are checked for data. With the first block at row 54, the
            ' check covers rows 75 to 82; if any is filled, the +1 below starts the next block at
            ' row 75, 21 rows after the previous one.
            Int_ligne_excel = Int_ligne_excel + 11
            Int_ligne_grille = Int_ligne_grille + 1
            ' The flag starts as "stop" and is turned off by the first non-empty cell found in the
            ' eight rows checked, columns 1 to 18 (A to R).
            Bool_Ok_pour_on_sort = True
            'Vérifie si à partir de l'endroit ou l'on vient de s'arreter il y a encore des informations 
            For J = Int_ligne_excel + 1 To Int_ligne_excel + 8 Step 1

                For I = 1 To 18 Step 1
                    Str_valeur_cellule = My_class_excel.oSheet.Cells(J, I).Value
                    If Str_valeur_cellule <> "" Then
                        If Str_valeur_cellule <> Nothing Then
                            Bool_Ok_pour_on_sort = False
                            ' Exit For leaves only the column loop. The later rows are still read,
                            ' but once the flag is False nothing sets it back to True.
                            Exit For
                        End If
                    End If
                Next
            Next
            'Création d'un folio dans la base de données
            Création_folios_ou_pdg_ou_sommaire_ou_carnet_cables(Class_Outils_Schema.Type_element_a_reperer.Folios, 1)

            If Bool_Ok_pour_on_sort = True Then Exit Do
            Int_ligne_excel = Int_ligne_excel + 1
        Loop While Int_ligne_excel <= 1000

        Reperer(My_class_excel)
    End Sub
    ''' <summary>
    ''' Opens the workbook chosen on the Excel form, builds the schema, closes the workbook, then
    ''' refreshes the presentation and the logo. The progress bar is shown for the whole run.
    ''' </summary>
    Private Sub Creation_Schema_a_partir_excel(My_Form_Excel As Form_Excel_Schema)
        Active_Progress_bar()


        Using My_class_excel As New Class_DRANERO_Excel
            My_class_excel.Open_excel_schema(My_Form_Excel.TextBox_fil_excel.Text)

            ' The empty Catch swallows any exception from the build, so Close_excel_schema is
            ' still reached.
            Try
                Schema_depuis_dans_excel(My_class_excel)
            Catch
            End Try
            My_class_excel.Close_excel_schema()
        End Using

        Valider_les_informations_depuis_excel()
        mise_a_jour_presentation()

        ' An empty logo path falls back to the INFO-LOGO value of the SOCIETE section in the INI
        ' file.
        If My_Form_Excel.TextBox_Logo.Text = "" Then
            Dim My_Fichier_Ini As New Class_Fichier_Ini
            My_Form_Excel.TextBox_Logo.Text = My_Fichier_Ini.Function_Read_Valeur_Fichier_INI_XML("SOCIETE", "INFO-LOGO")
        End If
        Mise_a_jour_logo_suivant_path(My_Form_Excel.TextBox_Logo.Text)

        MsgBox("Traitement terminé", MsgBoxStyle.Information, "DRANERO-BrasaNix")
        Arret_Progress_bar()
    End Sub
#End Region

#Region "LOADING LOGICIEL"
    Private Sub Version_Logiciel()
        VersionToolStripMenuItem.Text = "Logiciel : V" & Str_Version_Logiciel
        Label_version_logiciel.Text = "Version : V" & Str_Version_Logiciel
    End Sub
    ''' <summary>
    ''' Runs only when the install file reports a first use. Accepting the licence marks the install
    ''' file as done. After that, the INI file, the Teigha reference and the user folder are
    ''' checked, in that order, before the configuration dialog is shown modally.
    ''' </summary>
    Private Sub Logiciel_configuration_first_utilisation()

        On Error Resume Next

        Dim My_Logiciel_DRANERO_Brasanix As New Class_Logiciel_DRANERO_Brasanix
        Dim My_ficher_ini As New Class_Fichier_Ini
        Dim Form_Licence As Form_Licence

        If My_Logiciel_DRANERO_Brasanix.Verification_1ere_utilisation_Fichier_Install = True Then
            Form_Licence = New Form_Licence()

            If Form_Licence.ShowDialog = DialogResult.OK Then
                My_Logiciel_DRANERO_Brasanix.Fichier_Install_modification_fichier_ok()
            Else
                ' Refusing the licence closes the main form and skips the remaining setup. The
                ' load handler checks IsDisposed for this case.
                Me.Close()
                Exit Sub
            End If

            My_ficher_ini.Verification_Fichier_INI()
            My_Logiciel_DRANERO_Brasanix.Verification_Reference_logiciel_teigha()
            My_Logiciel_DRANERO_Brasanix.Verification_Dossier_User()

            Dim My_Dialog_Configurer As New Dialog_Configurer

            Dialog_Configurer.ShowDialog()

        End If
    End Sub
    ''' <summary>
    ''' Shows the account e-mail from the INI file, and the software number from Class_Validation in
    ''' a key box that the user cannot edit.
    ''' </summary>
    Private Sub Intialiser_logiciel()
        On Error Resume Next
        Dim My_Fichier_Ini As New Class_Fichier_Ini
        TextBox_Email.Text = My_Fichier_Ini.Function_Read_Valeur_Fichier_INI_XML("SOCIETE", "ACCOUNT-EMAIL")

        Dim My_Validation As New Class_Validation
        Dim Numero_key_USB As String
        Numero_key_USB = My_Validation.Function_Str_Numero_Logiciel()
        TextBox_Key.Text = Numero_key_USB
        TextBox_Key.Enabled = False
    End Sub

    ''' <summary>
    ''' Teigha is activated and its Services object created before anything else, because every
    ''' later drawing call depends on them. Only Teigha exceptions are caught here and reported in a
    ''' message box.
    ''' </summary>
    Private Sub Form_Reperer_Schema_Elec_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try

            Teigha.Runtime.Services.odActivate("<ACTIVATION_USER_INFO>", "<ACTIVATION_KEY>")
            services = New Teigha.Runtime.Services

            Logiciel_configuration_first_utilisation()
            ' A refused licence agreement has already closed the form.
            If Me.IsDisposed Then Exit Sub
            Version_Logiciel()

            Dim Form_Conexion As Form_Connexion = New Form_Connexion()

            ' Any answer other than OK from the connection dialog closes the form before the USB
            ' timer, the revision index or the account fields are set up.
            If Form_Conexion.ShowDialog <> Windows.Forms.DialogResult.OK Then
                Me.Close()
                Exit Sub
            End If

            If bool_KEY_USB = True Then Timer_USB.Start()
            MAJ_Indice_Revision()
            Intialiser_logiciel()
        Catch ex As Teigha.Runtime.Exception
            MsgBox(My.Resources.Erreur_ouverture_Logiciel_merc & vbNewLine & ex.Message, MsgBoxStyle.Critical, "DRANERO-BRASANIX")
        End Try
    End Sub
#End Region

#Region "Save DWG"
    ''' <summary>
    ''' Loads a drawing and reports through Bool_lancement_ok whether the form can be used. A new
    ''' file goes through the save dialog. A given path is used directly, and with no path the open
    ''' dialog is shown. From then on, every step reads the file path from
    ''' OpenFileDialog_DWG.FileName.
    ''' </summary>
    Public Sub Lancement_application(ByRef Bool_lancement_ok As Boolean, Optional Str_adresse_fichier As String = "")
        Dim Resultat_ouverture_ou_fichier As MsgBoxResult
        ' Traitement à executer si le programme a été lancé sans fichier (nouveau)
        If Bool_New_fichier_dwg = True Then
            'Traitement pour copie d'un fichier
            SaveFileDialog_DWG.FileName = "NEW SCHEMA ELEC.dwg"
            Resultat_ouverture_ou_fichier = SaveFileDialog_DWG.ShowDialog()
            Creer_nouveau_fichier_dwg(Resultat_ouverture_ou_fichier)
            ' A brand-new drawing counts as modified, so closing it without saving still brings up
            ' the save prompt.
            Bool_modification_du_dwg = True
        Else
            ' Traitement à executer si le programme est lancé avec un fichier (via DRANERO OUT)
            If Str_adresse_fichier = "" Then
                Resultat_ouverture_ou_fichier = OpenFileDialog_DWG.ShowDialog()
            Else
                OpenFileDialog_DWG.FileName = Str_adresse_fichier
                ' A path supplied by the caller is treated as if the open dialog had returned OK.
                Resultat_ouverture_ou_fichier = MsgBoxResult.Ok
            End If
        End If

        ' The dialog results are DialogResult values stored in a MsgBoxResult. The test works
        ' because DialogResult.OK and MsgBoxResult.Ok both have the value 1.
        If Resultat_ouverture_ou_fichier = MsgBoxResult.Ok Then
            Dim Bool_error As Boolean = False
            Reset_appli()

            Me.Text = "DRANERO-BrasaNix" & " - " & OpenFileDialog_DWG.FileName

            ' Pending finalizers are run before the previous database is disposed. A Teigha
            ' exception during that dispose is ignored, so a new file can still be opened.
            GC.Collect()
            GC.WaitForPendingFinalizers()
            If db <> Nothing Then
                Try
                    db.Dispose()
                    GC.Collect()
                Catch ex As Teigha.Runtime.Exception
                End Try
            End If

            Using My_Class_Teigha As New Class_DRANERO_Teigha
                ' Bool_error is tested only further down, after the grids, the title-block fields
                ' and the file folder have been processed.
                My_Class_Teigha.Open_DWG(db, hDevice, lm, ToolStripComboBox_Liste_presentation, panel1, OpenFileDialog_DWG.FileName, ToolStripComboBox_Liste_presentation, True, Bool_error)
            End Using

            'Mise en place des paramètre en cours du logiciel
            My_Form_Parametre.Intialiser_informations()
            Using Class_outil_schema As New Class_Outils_Schema
                ' Chargement de l'arbore folio
                Class_outil_schema.Liste_Folios_Dans_TreeView(db, TreeView_Folio)
            End Using
            ' The flag is held False only while the départs grid is filled from the drawing, and
            ' it is restored right after.
            bool_modif_Datagridview = False
            'Chargement de la liste des départs
            Using class_read_schema As New Class_Read_Save_Schema
                class_read_schema.Read_Schema_pour_remplir_datagridview_départ(db, DataGridView_Départs)
            End Using
            bool_modif_Datagridview = True

            Using Class_Outil_Schema As New Class_Outils_Schema
                ' The affaire, company and revision controls are handed to Class_Outils_Schema
                ' together with the newly opened db.
                Class_Outil_Schema.Importations_informations_affaire(db, TextBox_numero_affaire.Text, TextBox_nom_client.Text, TextBox_service_client.Text, TextBox_titre_affaire.Text, TextBox_ss_titre_affaire.Text, TextBox_titre_plan.Text, TextBox_ss_titre_plan.Text, TextBox_numero_plan.Text, TextBox_IK1.Text, TextBox_IK2.Text, TextBox_Régime_de_neutre.Text, RichTextBox_descirption_armoire.Text)
                Class_Outil_Schema.Importations_informations_societe(db, TextBox_nom_societe.Text, TextBox_Adresse.Text, TextBox_Code_postal_et_ville.Text, TextBox_Contact.Text)
                Class_Outil_Schema.Importations_informations_Indice_de_revision(db, DataGridView_Indice)
            End Using
            Using My_Class_DRANERO_Teigha As New Class_DRANERO_Teigha
                My_Class_DRANERO_Teigha.Creation_Bac_DRANERO_File_DWG(OpenFileDialog_DWG.FileName)
            End Using

            ' Company details are asked for only on a new drawing that was not built from Excel.
            If Bool_New_fichier_dwg = True And bool_schema_depuis_excel = False Then Indique_renseigne_sur_nouveau_fichier_info_societe()

            ' On an open error the form is closed and the launch reports failure, even though the
            ' earlier steps have already run.
            If Bool_error = True Then
                Me.Close()
                Bool_lancement_ok = False
                Exit Sub
            End If

            ' With the "other model" option, the 13 protection and connection columns are hidden,
            ' along with the typed-départ menu items and the add-folio toolbar.
            If My_Form_Parametre.RadioButton_Autre_model.Checked = True Then
                DataGridView_Départs.Columns("TYPE_PROTECTION").Visible = False
                DataGridView_Départs.Columns("PROTECTION").Visible = False
                DataGridView_Départs.Columns("REPERE").Visible = False
                DataGridView_Départs.Columns("INTENSITE").Visible = False
                DataGridView_Départs.Columns("DIFFERENTIEL").Visible = False
                DataGridView_Départs.Columns("TYPE").Visible = False
                DataGridView_Départs.Columns("AMONT_RAC").Visible = False
                DataGridView_Départs.Columns("APRES_PROT").Visible = False
                DataGridView_Départs.Columns("REPERE_APRES_PROT").Visible = False
                DataGridView_Départs.Columns("ACCESSOIRE_PROTECTION").Visible = False
                DataGridView_Départs.Columns("REPERE_ACCESSOIRE_PROTECTION").Visible = False
                DataGridView_Départs.Columns("RACCORDEMENT").Visible = False
                DataGridView_Départs.Columns("REPERE_RACCORDEMENT").Visible = False
                ToolStripMenuItem_Inserer_des_départs_types.Visible = False
                ToolStripMenuItem_Inserer_des_départs_types.Checked = False
                ToolStripMenuItem_Descrption_Type_Verif.Visible = False
                ToolStrip_Ajout_Folio.Visible = False
            End If

        Else
            ' When the dialog is cancelled, nothing is loaded and the drawing is not marked
            ' modified.
            Bool_modification_du_dwg = False
            Bool_lancement_ok = False

            Exit Sub
        End If
        Bool_lancement_ok = True

    End Sub
    ''' <summary>
    ''' Returns Ignore when there is nothing to save. Otherwise it returns the user's Yes, No or
    ''' Cancel. A Yes whose save fails becomes Cancel, so the caller keeps the form open. A No
    ''' clears the modified flag, so a second call does not ask again.
    ''' </summary>
    Private Function Proposer_Enregistrement() As MsgBoxResult
        Dim Resultat As MsgBoxResult

        Resultat = MsgBoxResult.Ignore
        If Bool_modification_du_dwg = True Then
            Resultat = MsgBox(My.Resources.Souhaitez_vous_enregistrer_vot, MsgBoxStyle.YesNoCancel, My.Resources.DRANERO_BrasaNix_Enregistrement)

            If Resultat = MsgBoxResult.Yes Then
                If Save_DWG() = False Then
                    Resultat = MsgBoxResult.Cancel
                End If
            ElseIf Resultat = MsgBoxResult.No Then
                Bool_modification_du_dwg = False
            End If
        End If

        Proposer_Enregistrement = Resultat
    End Function
    ''' <summary>
    ''' Switches to the Model layout before the current view location is stored, and only then saves
    ''' the database. On success the modified flag is cleared; on failure it is left set.
    ''' </summary>
    Private Function Save_DWG() As Boolean
        ' Bool_save_ok starts True, and the result depends on Save_DB setting it to False on failure.
        Dim Bool_save_ok As Boolean = True

        If ToolStripComboBox_Liste_presentation.Text <> "Model" Then
            ToolStripComboBox_Liste_presentation.Text = "Model"
        End If

        Using My_Class_DRANERO As New Class_DRANERO_Teigha
            My_Class_DRANERO.Save_localisation_view(db, hDevice)

            My_Class_DRANERO.Save_DB(db, Bool_save_ok, OpenFileDialog_DWG)

            If Bool_save_ok = True Then
                Bool_modification_du_dwg = False
                MsgBox(My.Resources.Sauvegarde_effectuée, MsgBoxStyle.Information, My.Resources.DRANERO_BrasaNix_Sauvegarde)
            Else
                Bool_modification_du_dwg = True
            End If
        End Using
        Return Bool_save_ok

    End Function
#End Region

#Region "Save DWG & mouvement plan"

    ''' <summary>
    ''' Closing is stopped only by Cancel. Yes (with a successful save), No and Ignore all let the
    ''' form close.
    ''' </summary>
    Private Sub Form_Schema_Elec_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim ResultatEnregistrement As MsgBoxResult
        ResultatEnregistrement = Proposer_Enregistrement()
        If ResultatEnregistrement = MsgBoxResult.Cancel Then
            e.Cancel = True
        End If

    End Sub
    ''' <summary>
    ''' Each navigation event uses a new helper object. Any state that must last from mouse-down
    ''' through move to mouse-up therefore lives in the form fields passed in, startSelPoint and
    ''' bDolly.
    ''' </summary>
    Private Sub panel1_MouseMove(sender As Object, e As MouseEventArgs) Handles panel1.MouseMove
        Using My_bouger_plan As New Class_DRANERO_Navigation_Plan
            My_bouger_plan.panel1_MouseMove(hDevice, panel1, startSelPoint, bDolly, e)
        End Using

    End Sub

    Private Sub panel1_MouseDown(sender As Object, e As MouseEventArgs) Handles panel1.MouseDown
        Using My_bouger_plan As New Class_DRANERO_Navigation_Plan
            My_bouger_plan.panel1_MouseDown(hDevice, startSelPoint, bDolly, e)
        End Using

    End Sub

    Private Sub panel1_MouseUp(sender As Object, e As MouseEventArgs) Handles panel1.MouseUp
        Using My_bouger_plan As New Class_DRANERO_Navigation_Plan
            My_bouger_plan.panel1_MouseUp(hDevice, bDolly, e, New Point2d())
        End Using

    End Sub

    Private Sub panel1_Click(sender As Object, e As EventArgs) Handles panel1.Click
        Using My_bouger_plan As New Class_DRANERO_Navigation_Plan
            My_bouger_plan.panel1_Click(Me, panel1, e)
        End Using

    End Sub

    Private Sub Form_Reperer_Schema_Elec_MouseWheel(sender As Object, e As MouseEventArgs) Handles Me.MouseWheel
        Using My_bouger_plan As New Class_DRANERO_Navigation_Plan
            My_bouger_plan.Form_MouseWheel(Me, hDevice, panel1, e)
        End Using
    End Sub
    ''' <summary>
    ''' Until a drawing has created hDevice, painting does nothing. Afterwards, each paint resizes
    ''' the device to the panel and redraws it.
    ''' </summary>
    Private Sub Form_Reperer_Schema_Elec_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        If hDevice IsNot Nothing Then
            hDevice.OnSize(panel1.Bounds)
            hDevice.Update()
        End If
    End Sub

#End Region

#Region "PROGRESS BAR"
    ''' <summary>
    ''' Refresh repaints the form right away, so the bar and the status text appear before the long
    ''' work begins on the same thread.
    ''' </summary>
    Private Sub Active_Progress_bar()
        ToolStripProgressBar_DWG.Visible = True
        Progress_Bar_UP()
        ToolStripStatusLabel_En_cours.Text = "Traitement en cours, merci de patienter"
        Refresh()
    End Sub

    ''' <summary>
    ''' The bar wraps around and never reaches Maximum. With Maximum 100 and Value 99, the test 99 +
    ''' 1 = 100 resets Value to 0 and the increment then sets it to 1.
    ''' </summary>
    Public Sub Progress_Bar_UP()

        If ToolStripProgressBar_DWG.Value + 1 = ToolStripProgressBar_DWG.Maximum Then
            ToolStripProgressBar_DWG.Value = 0
        End If
        ToolStripProgressBar_DWG.Value = ToolStripProgressBar_DWG.Value + 1
    End Sub

    Public Sub Progress_Bar_Reset()
        ToolStripProgressBar_DWG.Value = 0
    End Sub

    ''' <summary>
    ''' Hides and resets the bar, redraws the drawing at the panel size when one is loaded, clears
    ''' the status text and brings the form back to the front.
    ''' </summary>
    Private Sub Arret_Progress_bar()
        ToolStripProgressBar_DWG.Visible = False
        Progress_Bar_Reset()
        If hDevice IsNot Nothing Then
            hDevice.OnSize(panel1.Bounds)
            hDevice.Update()
        End If
        ToolStripStatusLabel_En_cours.Text = ""
        Activate()

    End Sub

#End Region

End Class
