Imports Microsoft.Office.Interop
Imports System.IO
Imports Teigha.Runtime
Imports Teigha.DatabaseServices
Imports Teigha.Geometry
Imports Teigha.GraphicsSystem
Partial Public Class Form_Schema_Elec
    Inherits System.Windows.Forms.Form

    Public Str_Version_Logiciel As String = "2.2.02.001"
    Public bDolly As Boolean = False
    Public Bool_modification_du_dwg As Boolean = False
    Public bool_open_dwg As Boolean = False
    Public int_row_ligne_copier As Integer = -1
    Public bool_modif_Datagridview As Boolean = False
    Public Bool_New_fichier_dwg As Boolean = False
    Public bool_Import_plan_implantations As Boolean = False
    Public bool_effacer_ligne As Boolean = False
    Public My_Form_Import_depuis_plan As New Form_Import_Depuis_Plan_Dimplantations
    Public My_Form_Parametre As New Form_Parametre_Schema
    Public Str_HANDLE_JDB_Copier As String = ""
    Public bool_KEY_USB As Boolean = False
    Public bool_schema_depuis_excel As Boolean = False

    Public Sub New()
        InitializeComponent()
        ' The reader and Bloc_Depart_Save_Attribut keep the block's references in this hidden column.
        DataGridView_Départs.Columns.Add(New DataGridViewTextBoxColumn With {.Name = "Column_Reference", .Visible = False})
        ' Mono reads the root node from the resources without its Name, which the folio code uses.
        TreeView_Folio.Nodes(0).Name = "Noeud_Folios"
    End Sub

    Private Sub ToolStripTextBox_Nbre_folio_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ToolStripTextBox_Nbre_folio.KeyPress
        ' VERIFIE QUE LA TOUCHE APPUYEE EST BIEN UN CHIFFRE OU UNE TOUCHE SPECIALE(RETOUR ARRIERE,ECHAP,...)
        ' SINON ELLE EST ANNULEE
        If Not (Asc(e.KeyChar) = Keys.Back) Then
            ' Keys.D0 to Keys.D9 share their codes with the characters "0" to "9" (48 to 57). So
            ' only digits and Backspace get through, and every other key is marked handled and
            ' dropped.
            If Asc(e.KeyChar) < Keys.D0 Or Asc(e.KeyChar) > Keys.D9 Then e.Handled = True
        End If
    End Sub
    Sub Maj_info_societe()
        Using Class_schema As New Class_Outils_Schema
            ' Writes the four company fields from the design page into the drawing database.
            Class_schema.Mise_a_jour_informations_societe(db, TextBox_nom_societe.Text, TextBox_Adresse.Text, TextBox_Code_postal_et_ville.Text, TextBox_Contact.Text)
        End Using
    End Sub
    Private Sub Button_Maj_Info_Societe_Click_1(sender As Object, e As EventArgs) Handles Button_Maj_Info_Societe.Click
        ' Mise à jour des informations de la société
        If bool_open_dwg = True Then
            ' Marked as modified before writing, so the change to the company details is offered
            ' for saving.
            Bool_modification_du_dwg = True
            Maj_info_societe()
            MsgBox(My.Resources.Traitement_terminé, MsgBoxStyle.Information, "DRANERO-BRASANIX")
        End If
    End Sub
    Private Sub DataGridView_Départs_CellContentClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView_Départs.CellContentClick

    End Sub
    Private Sub Note_de_calcul_Model_DRANERO()
        Active_Progress_bar()
        If SaveFileDialog_Excel.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            Dim Class_outil As New Class_Outils
            ' Vérification que le fichier Excel n'est pas déjà ouvert!
            If Class_outil.FileInUse(SaveFileDialog_Excel.FileName) = False Then
                Try
                    Using Class_teigha As New Class_DRANERO_Teigha
                        Dim Class_DRANERO_Brasanix As New Class_Logiciel_DRANERO_Brasanix
                        ' The third argument allows overwriting an existing file of the same name,
                        ' which the save dialog has already let the user confirm.
                        My.Computer.FileSystem.CopyFile(Class_DRANERO_Brasanix.Path_ATTRIBUTS_EXCEL(), SaveFileDialog_Excel.FileName, True)
                        Using class_excel As New Class_DRANERO_Excel
                            class_excel.Schema_excel_note_de_calcul(DataGridView_Départs, SaveFileDialog_Excel.FileName, OpenFileDialog_DWG.SafeFileName, db)
                        End Using
                    End Using
                    If MsgBox(My.Resources.Souhaitez_vous_ouvrir_le_fichi0, vbYesNo, "DRANERO-BrasaNix") = vbYes Then
                        Process.Start(SaveFileDialog_Excel.FileName)
                    End If
                Catch ex As System.Exception
                    MsgBox(My.Resources.Erreur_lors_de_la_création_du_ & vbNewLine & ex.Message, MsgBoxStyle.Information, My.Resources.DRANERO_BrasaNix_Erreur)
                End Try

            Else
                MsgBox(My.Resources.Fichier_en_cours_d_utilisation0, MsgBoxStyle.Information, My.Resources.DRANERO_BrasaNix_Lecture_seul)
            End If
        End If
        Arret_Progress_bar()
    End Sub
    Private Sub SchémaElectriqueToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SchémaElectriqueToolStripMenuItem.Click
        ' Parametrage du schéma electrique
        My_Form_Parametre.Show()
    End Sub
    Private Sub EnregistrerToolStripButton_Click(sender As Object, e As EventArgs) Handles EnregistrerToolStripButton.Click
        If bool_open_dwg = True Then
            Save()
        End If
    End Sub
    Private Sub Save_AS_DWG()
        Using Class_teigha As New Class_DRANERO_Teigha

            ' Initialisation des variables
            Class_teigha.Save_localisation_view(db, hDevice)

            Dim bool_save_ok As Boolean = True
            ' The current view is stored in the drawing first so it is saved with it. The file is
            ' written in the format version it was originally read in.
            Class_teigha.Save_AS_DB(db, bool_save_ok, OpenFileDialog_DWG, db.OriginalFileVersion)

            If bool_save_ok = True Then
                ' The modified flag is only cleared when the save succeeded. A failed save still
                ' triggers the prompt on close.
                Bool_modification_du_dwg = False
                MsgBox(My.Resources.Sauvegarde_effectuée, MsgBoxStyle.Information, My.Resources.DRANERO_BrasaNix_Sauvegarde)
                ' OpenFileDialog_DWG.FileName holds the current drawing path for the whole form,
                ' so the title follows the new name chosen in Save As.
                Me.Text = "DRANERO-BrasaNix - " & OpenFileDialog_DWG.FileName
            End If
        End Using
    End Sub
    Private Sub Imprimer()
        ' IMPRESSION
        Active_Progress_bar()
        Dim SaveFileDialog_pdf As New SaveFileDialog()
        SaveFileDialog_pdf.Filter = My.Resources.Fichier_PDF_pdf_pdf
        ' The proposed PDF name is the drawing path with ".dwg" replaced, so C:\Plans\tableau.dwg
        ' becomes C:\Plans\tableau.pdf.
        SaveFileDialog_pdf.FileName = Replace(OpenFileDialog_DWG.FileName, ".dwg", ".pdf")
        If SaveFileDialog_pdf.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            Dim Bool_reussite As Boolean = False
            Using Class_PDF As New Class_PDF
                Bool_reussite = Class_PDF.Export_All_Folios_PDF(db, SaveFileDialog_pdf.FileName, 210, 297, ToolStripComboBox_Liste_presentation)
            End Using
            ' The PDF is only offered for opening when the export reports success.
            If Bool_reussite = True Then
                ' Afficher le PDF
                If MsgBox(My.Resources.Souhaitez_vous_ouvrir_le_fichi1, vbYesNo, "DRANERO-BrasaNix") = vbYes Then
                    Process.Start(SaveFileDialog_pdf.FileName)
                End If
            End If
        End If
        Arret_Progress_bar()
    End Sub
    Private Sub ImprimerToolStripButton_Click(sender As Object, e As EventArgs) Handles ImprimerToolStripButton.Click
        If bool_open_dwg = True Then
            Imprimer()
        End If
    End Sub
    Private Sub ImpressionToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ImpressionToolStripMenuItem.Click
        If bool_open_dwg = True Then
            Imprimer()
        End If
    End Sub
    Private Sub Save()
        If bool_open_dwg = True Then
            Save_DWG()
        End If
    End Sub
    Private Sub EnregistrerToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles EnregistrerToolStripMenuItem1.Click
        If bool_open_dwg = True Then
            Save()
        End If
    End Sub
    Private Sub Reset_appli()
        ' Réinitialisation des valeurs de l'application :

        ' Réinitailisation du dictionnaire : tag visualisable
        DataGridView_Indice.Rows.Clear()
        DataGridView_Indice.Update()

        ' Réinitailisation du dictionnaire : départs 
        DataGridView_Départs.Rows.Clear()
        DataGridView_Départs.Update()

        ' Réinitialisation des champs texte de la page conception :
        ' Nom_societe, Contact, Adresse, Code postal et ville
        TextBox_nom_societe.Text = ""
        TextBox_Adresse.Text = ""
        TextBox_Code_postal_et_ville.Text = ""
        TextBox_Contact.Text = ""

        ' Indice de court cicuit Ik1nm / ik2
        TextBox_IK1.Text = ""
        TextBox_IK2.Text = ""

        ' Régime de neutre
        TextBox_Régime_de_neutre.Text = ""

        ' Description de l'armoire 
        RichTextBox_descirption_armoire.Text = ""

        ' Numero affaire
        TextBox_numero_affaire.Text = ""

        ' Info clients (nom, service...)
        TextBox_nom_client.Text = ""
        TextBox_service_client.Text = ""

        ' Titre, ss titre, numero et ss-titre et son numero affaire (titre_folio)
        TextBox_titre_affaire.Text = ""
        TextBox_ss_titre_affaire.Text = ""
        TextBox_titre_plan.Text = ""
        TextBox_ss_titre_plan.Text = ""
        TextBox_numero_plan.Text = ""

        ' MAJ Du datagridview indice de révision
        MAJ_Indice_Revision()

        ' Efface la treeview
        Using class_schema As New Class_Outils_Schema
            ' The tree is rebuilt from the current db. When called after a drawing is closed, this
            ' is the blank drawing, which leaves the tree empty.
            class_schema.Liste_Folios_Dans_TreeView(db, TreeView_Folio)
        End Using

        ' Cleared last. Save, Save As and Print all check this flag, so they do nothing until a
        ' drawing is opened or created again.
        bool_open_dwg = False
    End Sub
    Private Sub Nouveau()
        ' Gestion d'un nouveau schéma électrique:

        ' A ajouter dans le nouveau dessin : 
        ' - Folio avec présentation A3
        ' - Création de JDB associé 
        ' - Création de plusieurs départs (par défaut 6 départs) avec des couleurs (gris pour les JDB, )
        ' - Configuration du schéma 

        ' Initialisation de fenêtre de progression
        Active_Progress_bar()

        ' Proposer d'enregistrer si nécessaire : 
        Dim resultat_fenetre As MsgBoxResult = Proposer_Enregistrement()

        ' Vérification si le nouveau élec est différent du schéma actuellement enregistré :
        If resultat_fenetre <> MsgBoxResult.Cancel Then

            ' Booleen qui correspond au booleen nouveau fichier 
            Bool_New_fichier_dwg = True

            ' Execution de la routine pour créer le nouveau fichier dwg 
            Dim bool_open_dwg_existe As Boolean = False
            ' An empty path is passed in both New and Open. bool_open_dwg is only set when the
            ' routine reports that a drawing was actually loaded.
            Lancement_application(bool_open_dwg_existe, "")

            If bool_open_dwg_existe = True Then
                bool_open_dwg = True
            End If

        End If
        Arret_Progress_bar()

    End Sub
    Private Sub Open()

        ' Proposer d'enregistrer si nécessaire : 
        Dim resultat_fenetre As MsgBoxResult = Proposer_Enregistrement()

        ' Vérification si le nouveau élec est différent du schéma actuellement enregistré :
        If resultat_fenetre <> MsgBoxResult.Cancel Then
            ' Initialisation de fenêtre de progression
            Active_Progress_bar()

            ' Booleen qui correspond au booleen nouveau fichier 
            Bool_New_fichier_dwg = False

            ' Execution de la routine pour créer le nouveau fichier dwg 
            Dim bool_open_dwg_existe As Boolean = False
            ' Same routine as New. Bool_New_fichier_dwg, set just above, is what tells the two
            ' cases apart.
            Lancement_application(bool_open_dwg_existe, "")

            If bool_open_dwg_existe = True Then
                bool_open_dwg = True
            End If

            Arret_Progress_bar()
        End If

    End Sub
    Private Sub OuvrirToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OuvrirToolStripMenuItem.Click
        Open()
    End Sub
    Private Sub NouveauToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NouveauToolStripMenuItem.Click
        Nouveau()
    End Sub
    Private Sub NouveauToolStripButton_Click(sender As Object, e As EventArgs) Handles NouveauToolStripButton.Click
        Nouveau()
    End Sub

    Private Sub OuvrirToolStripButton_Click(sender As Object, e As EventArgs) Handles OuvrirToolStripButton.Click
        Open()
    End Sub

    Private Sub Form_Schema_Elec_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Dim aviscomplet As String
        ' Demande d'avis si pas de clé USB
        If bool_KEY_USB = False Then
            ' An empty answer, which includes pressing Cancel, sends nothing.
            aviscomplet = InputBox("Donner votre avis sur le logiciel ( une note sur 10 ou un message )", "DRANERO-BrasaNix - AVIS")
            If aviscomplet <> "" Then
                Dim Class_DRANERO_Serveur As New Class_Validation
                Class_DRANERO_Serveur.Function_donner_avis(aviscomplet, TextBox_Email.Text)
            End If
        End If

        ' Execution de la routine d'arret de teigha
        Using Class_teigha As New Class_DRANERO_Teigha
            ' Teigha is shut down last, after the feedback prompt, releasing hDevice, db and
            ' services.
            Class_teigha.Arret_Teigha(hDevice, db, services)
        End Using

    End Sub

    Private Sub Timer_USB_Tick(sender As Object, e As EventArgs) Handles Timer_USB.Tick
        ' Started after the login when the licence comes from a USB key: the licence is checked again.
        Function_verification_connexion()
    End Sub

    Private Sub Function_verification_connexion()
        ' ' ' GESTION DE LA LICENCE DE L'ENTREPRISE
        '         ' Verification des droit d'utilisation :
        Dim Class_DRANERO_Serveur As New Class_Validation
        Dim Etat_Licence As Class_Validation.Etat_Licence
        Etat_Licence = Class_DRANERO_Serveur.Verification_Logiciel(TextBox_Email.Text, TextBox_Key.Text)

        ' ' ' ' Suivant les droits fermeture de l'utilisation
        Select Case Etat_Licence
            ' Only a blocked key closes the form. Every other licence state leaves it open.
            Case Class_Validation.Etat_Licence.Key_Bloqué
                Me.Close()
        End Select
    End Sub

    Private Sub panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles panel1.Paint

    End Sub

    Private Sub DataGridView_Départs_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataGridView_Départs.KeyPress
        On Error Resume Next
        '\\\\Permet de copier les lignes du datagridview_départ selectionnées
        DataGridView_Départs.RefreshEdit()

        ' Ctrl+C reaches KeyPress as control character 3. The copied rows go into nbre_de_copie
        ' and liste_copier, the same buffer that the paste below reads.
        If e.KeyChar = Chr(3) Then
            Dim outils As New Class_Outils()
            outils.Copier_Datagridview(DataGridView_Départs, nbre_de_copie, liste_copier)
        End If

        '\\\\Permet de coller les lignes dans le datagridview_départ quand une ou plusieurs lignes sont selectionnées
        If e.KeyChar = Chr(22) Then
            ' Ctrl+V reaches KeyPress as control character 22. It pastes from the buffer filled by
            ' the last copy or cut on this grid.
            Dim outils As New Class_Outils()
            outils.Coller_Datagridview(DataGridView_Départs, nbre_de_copie, liste_copier)

        End If

        '\\\\Permet de couper les lignes du datagridview_départ selectionnées
        If e.KeyChar = Chr(24) Then
            ' Ctrl+X reaches KeyPress as control character 24. The cells are copied to the buffer
            ' first, then emptied, so a later paste can restore them.
            Dim outils As New Class_Outils()
            outils.Copier_Datagridview(DataGridView_Départs, nbre_de_copie, liste_copier)
            outils.Suppresion_valeur_cellule_Datagridview(DataGridView_Départs)
        End If

        '\\\\Permet de supprimer les lignes du datagridview_départ selectionnées
        If e.KeyChar = Chr(24) Then
            Dim outils As New Class_Outils()
            outils.Suppresion_valeur_cellule_Datagridview(DataGridView_Départs)
        End If
    End Sub

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        Nouveau()

        Dim Form_DRANERO_Excel_Schema As New Form_Excel_Schema
        If Form_DRANERO_Excel_Schema.ShowDialog = Windows.Forms.DialogResult.OK Then
            Creation_Schema_a_partir_excel(Form_DRANERO_Excel_Schema)
            ' A drawing only counts as open once the Excel form returns OK. Cancelling leaves the
            ' flag as New left it.
            bool_open_dwg = True
        End If
    End Sub
    Private Sub Nouveau_schema_depuis_excel()
        Nouveau()

        Dim Form_DRANERO_Excel_Schema As New Form_Excel_Schema
        If Form_DRANERO_Excel_Schema.ShowDialog = Windows.Forms.DialogResult.OK Then
            Creation_Schema_a_partir_excel(Form_DRANERO_Excel_Schema)
        End If
    End Sub
    Private Sub EnregistrerSousToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EnregistrerSousToolStripMenuItem.Click
        If bool_open_dwg = True Then
            Save_AS_DWG()
        End If
    End Sub

    Private Sub DataGridView_Départs_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles DataGridView_Départs.DragDrop
        On Error Resume Next

        ' Drop coordinates come in screen units. They must be converted to grid client coordinates
        ' before HitTest can find the target row.
        Dim p As Point = DataGridView_Départs.PointToClient(New Point(e.X, e.Y))
        Dim Int_ligne As Integer = DataGridView_Départs.HitTest(p.X, p.Y).RowIndex
        ' Rows whose NOM_DEPART cell is gray are busbar (JDB) rows. A drop onto one of them
        ' changes nothing.
        If DataGridView_Départs.Item("NOM_DEPART", Int_ligne).Style.BackColor = Color.Gray Then
            ' cellule JDB
        Else
            ' Seven slots, indexes 0 to 6, one per column filled below.
            Dim ListeCellule(6) As Object
            Select Case e.Data.GetType.ToString
                Case "System.Windows.Forms.DataObject" 'Manage File Drop
                    ' The FileDrop payload is read as an array whose entries 0 to 6 fill
                    ' NOM_DEPART, CABLE, TYPE_CABLE, DESCRIPTION, PUISSANCE, LONGUEUR and
                    ' COMMENTAIRE, in the fixed order below. Changing the column order here changes the meaning of the
                    ' dropped data.
                    ListeCellule = e.Data.GetData("FileDrop")
                    DataGridView_Départs.Item("NOM_DEPART", Int_ligne).Value = ListeCellule(0)
                    DataGridView_Départs.Item("CABLE", Int_ligne).Value = ListeCellule(1)
                    DataGridView_Départs.Item("TYPE_CABLE", Int_ligne).Value = ListeCellule(2)
                    DataGridView_Départs.Item("DESCRIPTION", Int_ligne).Value = ListeCellule(3)
                    DataGridView_Départs.Item("PUISSANCE", Int_ligne).Value = ListeCellule(4)
                    DataGridView_Départs.Item("LONGUEUR", Int_ligne).Value = ListeCellule(5)
                    DataGridView_Départs.Item("COMMENTAIRE", Int_ligne).Value = ListeCellule(6)

                    ' DATAGRIDVIEW DRANERO-BRASANIX
                    If DataGridView_Départs.Item("TYPE_PROTECTION", Int_ligne).Value = "" Then
                        ' Default protection values are only filled when TYPE_PROTECTION is still
                        ' empty and the "insert standard feeders" menu option is checked. A feeder
                        ' already configured keeps its protection.
                        If ToolStripMenuItem_Inserer_des_départs_types.Checked = True Then
                            ' COMMENTAIRE is compared in upper case, so "mono", "Mono" and "MONO"
                            ' all give "Mono".
                            If DataGridView_Départs.Item("COMMENTAIRE", Int_ligne).Value.ToString.ToUpper() = "MONO" Then
                                DataGridView_Départs.Item("TYPE_PROTECTION", Int_ligne).Value = "Mono"
                            End If

                            If DataGridView_Départs.Item("COMMENTAIRE", Int_ligne).Value.ToString.ToUpper() = "TETRA" Then
                                DataGridView_Départs.Item("TYPE_PROTECTION", Int_ligne).Value = "Tétra"
                            End If

                            ' The defaults are written only if MONO or TETRA was recognised. Any
                            ' other comment leaves the protection columns as they were.
                            If Not (DataGridView_Départs.Item("TYPE_PROTECTION", Int_ligne).Value = "") Then

                                ' Type de protection : Disjoncteur 
                                DataGridView_Départs.Item("PROTECTION", Int_ligne).Value = "Disjoncteur"
                                DataGridView_Départs.Item("AMONT_RAC", Int_ligne).Value = "Sur JDB Aval"
                                DataGridView_Départs.Item("APRES_PROT", Int_ligne).Value = "Aucun"
                                DataGridView_Départs.Item("RACCORDEMENT", Int_ligne).Value = "Bornes"
                            End If
                        End If
                    End If


                    ' Vérification de la ligne départ importé
                    My_Form_Import_depuis_plan.Verification_départ_importe(DataGridView_Départs)
            End Select

        End If

    End Sub

    Private Sub DataGridView_Départs_DragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles DataGridView_Départs.DragEnter
        ' Without an effect other than None, the grid never raises DragDrop.
        e.Effect = DragDropEffects.Copy
    End Sub
    Private Sub LangueToolStripMenuItem_Click(sender As Object, e As EventArgs)
        ' Choix de la langue

        Dim frm = New SelectLanguage()

        ' Show the language selection dialog and wait for the user 
        ' to select the language he/she wants to use the next time
        ' they start the application.
        frm.LoadSettingsAndShow(True)

        frm.Dispose()
        frm = Nothing
    End Sub
    ''' <summary>
    ''' Cancelling stops the grid from showing its default error dialog when a cell value cannot be
    ''' converted.
    ''' </summary>
    Private Sub DataGridView_Départs_DataError(sender As Object, e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles DataGridView_Départs.DataError
        ' Suppression du popup message automatique lors d'une erreur dans le datagridview

        e.Cancel = True
    End Sub
    Private Sub ToolStripDropDownButton2_Click(sender As Object, e As EventArgs) Handles ToolStripDropDownButton2.Click

    End Sub
    Private Sub ToolStripButton_close_dwg_Click(sender As Object, e As EventArgs) Handles ToolStripButton_close_dwg.Click
        ' Proposer d'enregistrer si besoin!
        Dim resultat_closed As MsgBoxResult = Proposer_Enregistrement()

        If resultat_closed <> MsgBoxResult.Cancel Then
            ' Fermeture du document

            ' Initialisation de la variable OpenFileDialog_DWG pour fichier vide dranero application
            Dim Class_DRANERO_Brasanix As New Class_Logiciel_DRANERO_Brasanix
            ' The current file path is pointed at the blank drawing first. The creation and the
            ' reopen below both use this path.
            OpenFileDialog_DWG.FileName = Class_DRANERO_Brasanix.Path_fichier_vide_dwg()

            Using class_teigha As New Class_DRANERO_Teigha
                ' The blank drawing file is created on disk before the current database is
                ' released, so there is always a file to reopen.
                class_teigha.Creation_Bac_DRANERO_File_DWG(OpenFileDialog_DWG.FileName)
            End Using

            ' Garbage Collector : libération de la mémoire
            GC.Collect()
            ' Pending finalizers are run before db is disposed. Teigha objects still waiting for
            ' finalization are released before their database goes away.
            GC.WaitForPendingFinalizers()

            ' Fermeture du teigha
            If (db = Nothing) = False Then
                ' A Teigha error while disposing is ignored so the blank drawing can still be
                ' opened.
                Try
                    db.Dispose()
                    GC.Collect()
                Catch es As Teigha.Runtime.Exception
                End Try
            End If

            ' Ouverture du dwg DRANERO_FILE        
            Using Class_DRANERO_Teigha As New Class_DRANERO_Teigha
                ' db, hDevice and the layout list are replaced by those of the blank drawing.
                ' Reset_appli must come after this, because it rebuilds the folio tree from db.
                Class_DRANERO_Teigha.Open_DWG(db, hDevice, lm, ToolStripComboBox_Liste_presentation, panel1, OpenFileDialog_DWG.FileName, ToolStripComboBox_Liste_presentation, True, False)

            End Using

            ' Reset
            Reset_appli()

            Me.Text = My.Resources.DRANERO_BrasaNix_Schéma_Electrique

        End If



    End Sub

    Private Sub Form_Schema_Elec_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed


    End Sub
    Private Sub LangueToolStripMenuItem_Click_1(sender As Object, e As EventArgs) Handles LangueToolStripMenuItem.Click
        ' Choix de la langue

        Dim frm = New SelectLanguage()

        ' Show the language selection dialog and wait for the user 
        ' to select the language he/she wants to use the next time
        ' they start the application.
        frm.LoadSettingsAndShow(True)

        frm.Dispose()

        frm = Nothing
    End Sub

    Private Sub TreeView_Folio_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TreeView_Folio.AfterSelect

    End Sub

    Private Sub LinkLabel_Creation_compte_utilisateur_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel_Creation_compte_utilisateur.LinkClicked
        ' Accéder au site internet
        Dim reponse = MsgBox("Voulez vous accéder au site editeur-cao.example", MsgBoxStyle.YesNo, "DRANERO-BrasaNix - Site internet")
        If reponse = MsgBoxResult.Yes Then
            Try
                Process.Start("http://www.editeur-cao.example/")
            Catch
            End Try
        End If
    End Sub

    Private Sub Button_copier_Click(sender As Object, e As EventArgs) Handles Button_copier.Click
        '    Copier la clé ou un message dans le presse-papier:
        Dim texte As String = TextBox_Key.Text
        ' Clipboard.SetText throws on an empty string, so an empty key is not copied.
        If texte IsNot Nothing And Not texte = "" Then
            Clipboard.SetText(texte)
        End If
    End Sub

    Private Sub AideToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AideToolStripMenuItem.Click
        ' Acceder à l'aide = changement d'onglet 
        TabControl_Schema.SelectedTab = TabPage_Aide
    End Sub

    Private Sub PictureBox1_Click(sender As Object, e As EventArgs)
        ' Vers le site de formation 
        Try
            Process.Start("http://www.editeur-cao.example/formations/")
        Catch
        End Try
    End Sub

    Private Sub ToolStripComboBox_Liste_presentation_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ToolStripComboBox_Liste_presentation.SelectedIndexChanged
        ' The new layout is activated in the drawing before the viewer is resized, so the resize
        ' applies to the layout that was just selected.
        Using Class_DRANERO_Navigation_Plan As New Class_DRANERO_Navigation_Plan

            ' Changement de la présentation dans le toolstripcombobox
            Class_DRANERO_Navigation_Plan.Changement_presentation_ToolStripComboBox(db, hDevice, panel1, ToolStripComboBox_Liste_presentation)

        End Using

        ' hDevice is only resized when a drawing is open.
        If bool_open_dwg = True Then
            ' Changement de l'interface teigha en fonction de la nouvelle presentation
            hDevice.OnSize(panel1.Bounds)
            hDevice.Update()
        End If
    End Sub

    Private Sub CopierJeuDeBarreToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopierJeuDeBarreToolStripMenuItem.Click

        ' Vérification que la cellule avec le nom du départ JDB est bien grise et que la ligne du datagridview pour les JDB a copier a été selectionnée
        If DataGridView_Départs.Item(DataGridView_Départs.SelectedCells(0).ColumnIndex, DataGridView_Départs.SelectedCells(0).RowIndex).Style.BackColor = Color.Gray Then
            ' The handle is only recorded when exactly one gray cell is selected. Otherwise
            ' Str_HANDLE_JDB_Copier keeps the busbar copied before.
            If DataGridView_Départs.SelectedCells.Count = 1 Then ' Il faut que la cellule selectionnée soit unique
                ' Copie du HANDLE du JDB A copier
                Str_HANDLE_JDB_Copier = DataGridView_Départs.Item("HANDLE_DEPART", DataGridView_Départs.SelectedCells(0).RowIndex).Value
            End If
        Else
            MsgBox("Merci de sélectionner une ligne grise : JEUX DE BARRE")
        End If

    End Sub

    Private Sub CollerJeuDeBarreToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CollerJeuDeBarreToolStripMenuItem.Click

        ' Vérification que la cellule avec le nom du départ JDB est bien grise et que la ligne du datagridview pour les JDB a copier a été selectionnée
        If DataGridView_Départs.Item(DataGridView_Départs.SelectedCells(0).ColumnIndex, DataGridView_Départs.SelectedCells(0).RowIndex).Style.BackColor = Color.Gray Then

            ' Coorespond au départ a copier 
            Dim Form_JDB_Schema_Elec_copier As New Form_JDB_Schema_Elec
            ' Coorespond au départ vers lequel je veux coller
            Dim Form_JDB_Schema_Elec_coller As New Form_JDB_Schema_Elec

            Dim Class_Read_Save_Schema As New Class_Read_Save_Schema
            Dim Str_HANDLE_JDB_coller As String = DataGridView_Départs.Item("HANDLE_DEPART", DataGridView_Départs.SelectedCells(0).RowIndex).Value

            ' Fonction de report de toutes les informations dans les bonnes cases sur la fenêtre JDB
            Class_Read_Save_Schema.Read_Schema_pour_remplir_datagridview_JDB(db, Str_HANDLE_JDB_Copier, Form_JDB_Schema_Elec_copier, Nothing)
            Class_Read_Save_Schema.Read_Schema_pour_remplir_datagridview_JDB(db, Str_HANDLE_JDB_coller, Form_JDB_Schema_Elec_coller, Nothing)

            ' Coller les informations du JDB1 dans le JDB2
            '
            ' Déplacer et copier toutes les informations dans le Form_JDB2
            '
            ' Communs sur JDB amont et aval :e

            Form_JDB_Schema_Elec_coller.ComboBox_JDB_Amont_Type.Text = Form_JDB_Schema_Elec_copier.ComboBox_JDB_Amont_Type.Text
            Form_JDB_Schema_Elec_coller.ComboBox_JDB_Amont_Symbole.Text = Form_JDB_Schema_Elec_copier.ComboBox_JDB_Amont_Symbole.Text
            Form_JDB_Schema_Elec_coller.ComboBox_JDB_Amont_Element_Apres_prot.Text = Form_JDB_Schema_Elec_copier.ComboBox_JDB_Amont_Element_Apres_prot.Text
            Form_JDB_Schema_Elec_coller.TextBox_JDB_Amont_Element_Apres_Prot.Text = Form_JDB_Schema_Elec_copier.TextBox_JDB_Amont_Element_Apres_Prot.Text
            Form_JDB_Schema_Elec_coller.TextBox_JDB_AMONT_Reperer_Arrivée_Folio.Text = Form_JDB_Schema_Elec_copier.TextBox_JDB_AMONT_Reperer_Arrivée_Folio.Text
            Form_JDB_Schema_Elec_coller.TextBox_Amont_Reperer_JDB.Text = Form_JDB_Schema_Elec_copier.TextBox_Amont_Reperer_JDB.Text
            Form_JDB_Schema_Elec_coller.TextBox_JDB_Amont_Repere_Depart_Folio.Text = Form_JDB_Schema_Elec_copier.TextBox_JDB_Amont_Repere_Depart_Folio.Text

            ' Suivant la section (onglet JDB avale et AMONT) JDB AVAL :
            Form_JDB_Schema_Elec_coller.ComboBox_JDB_AVAL_Type.Text = Form_JDB_Schema_Elec_copier.ComboBox_JDB_AVAL_Type.Text
            Form_JDB_Schema_Elec_coller.ComboBox_JDB_Aval_Symbole_JDB.Text = Form_JDB_Schema_Elec_copier.ComboBox_JDB_Aval_Symbole_JDB.Text
            Form_JDB_Schema_Elec_coller.ComboBox_JDB_Aval_Element_Apres_Prot.Text = Form_JDB_Schema_Elec_copier.ComboBox_JDB_Aval_Element_Apres_Prot.Text
            Form_JDB_Schema_Elec_coller.TextBox_JDB_Aval_Repere_Apres_Prot.Text = Form_JDB_Schema_Elec_copier.TextBox_JDB_Aval_Repere_Apres_Prot.Text
            Form_JDB_Schema_Elec_coller.TextBox_JDB_Aval_Repere_Arrivée_Folio.Text = Form_JDB_Schema_Elec_copier.TextBox_JDB_Aval_Repere_Arrivée_Folio.Text
            Form_JDB_Schema_Elec_coller.TextBox_JDB_Aval_Nom_JDB.Text = Form_JDB_Schema_Elec_copier.TextBox_JDB_Aval_Nom_JDB.Text
            Form_JDB_Schema_Elec_coller.TextBox_JDB_Aval_Repere_Depart_Folio.Text = Form_JDB_Schema_Elec_copier.TextBox_JDB_Aval_Repere_Depart_Folio.Text


            ' Only row 0 of the protection grid is carried over from the source busbar.
            Form_JDB_Schema_Elec_coller.DataGridView_Protection.Item("TYPE_PROTECTION", 0).Value = Form_JDB_Schema_Elec_copier.DataGridView_Protection.Item("TYPE_PROTECTION", 0).Value
            Form_JDB_Schema_Elec_coller.DataGridView_Protection.Item("PROTECTION", 0).Value = Form_JDB_Schema_Elec_copier.DataGridView_Protection.Item("PROTECTION", 0).Value
            Form_JDB_Schema_Elec_coller.DataGridView_Protection.Item("REPERE", 0).Value = Form_JDB_Schema_Elec_copier.DataGridView_Protection.Item("REPERE", 0).Value
            Form_JDB_Schema_Elec_coller.DataGridView_Protection.Item("INTENSITE", 0).Value = Form_JDB_Schema_Elec_copier.DataGridView_Protection.Item("INTENSITE", 0).Value
            Form_JDB_Schema_Elec_coller.DataGridView_Protection.Item("DIFFERENTIEL", 0).Value = Form_JDB_Schema_Elec_copier.DataGridView_Protection.Item("DIFFERENTIEL", 0).Value
            Form_JDB_Schema_Elec_coller.DataGridView_Protection.Item("TYPE", 0).Value = Form_JDB_Schema_Elec_copier.DataGridView_Protection.Item("TYPE", 0).Value
            Form_JDB_Schema_Elec_coller.DataGridView_Protection.Item("ACCESSOIRE_PROTECTION", 0).Value = Form_JDB_Schema_Elec_copier.DataGridView_Protection.Item("ACCESSOIRE_PROTECTION", 0).Value
            Form_JDB_Schema_Elec_coller.DataGridView_Protection.Item("REPERE_ACCESSOIRE_PROTECTION", 0).Value = Form_JDB_Schema_Elec_copier.DataGridView_Protection.Item("REPERE_ACCESSOIRE_PROTECTION", 0).Value
            Form_JDB_Schema_Elec_coller.DataGridView_Protection.Item("AMONT_RAC", 0).Value = Form_JDB_Schema_Elec_copier.DataGridView_Protection.Item("AMONT_RAC", 0).Value


            ' Set before the drawing is changed, so closing, New or Open will offer to save.
            Bool_modification_du_dwg = True
            ' La datagridview est mise à jour dans la fonction suivante :
            Modification_schema_JDB(Form_JDB_Schema_Elec_coller, Str_HANDLE_JDB_coller)

            ' Changement de l'interface teigha en fonction de la nouvelle presentation
            ' The viewer is resized to the panel and redrawn so the changed busbar shows up.
            hDevice.OnSize(panel1.Bounds)
            hDevice.Update()

        Else
            MsgBox("Merci de sélectionner une ligne grise : JEUX DE BARRE")
        End If
    End Sub

    Private Sub ToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem2.Click
        Dim outils As New Class_Outils()
        ' The revision grid has its own copy buffer, separate from the feeder grid, so the two
        ' copies never overwrite each other.
        outils.Copier_Datagridview(DataGridView_Indice, nbre_de_copie_Indice, liste_copier_Indice)
    End Sub

    Private Sub ToolStripMenuItem3_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem3.Click
        Dim outils As New Class_Outils()
        outils.Coller_Datagridview(DataGridView_Indice, nbre_de_copie_Indice, liste_copier_Indice)
    End Sub
End Class
