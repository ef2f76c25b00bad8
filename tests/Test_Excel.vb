Imports System.Reflection
Imports System.Xml.Linq
Imports ClosedXML.Excel
Imports ZenneLin

''' <summary>
''' The Excel commands: a schematic from a workbook, the cable book and the calculation note, the
''' cable book out and back and cables from a workbook, and the refusals they rest on. The workbooks are written through the program and read back here as .xlsx files.
''' </summary>
<TestFixture>
Public Class Test_Excel

    Private Dossier As String

    <SetUp>
    Public Sub Preparer()
        Dossier = Path.Combine(Path.GetTempPath(), "Test_Excel_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Dossier)
        Oublier_reponses()
        ' What the program runs after a successful login, once for the run.
        If Fenetre().DataGridView_Indice.RowCount = 0 Then
            Appeler(Fenetre, "MAJ_Indice_Revision")
            Appeler(Fenetre, "Intialiser_logiciel")
        End If
    End Sub

    ' The folders are kept: the file dialogs of Mono open in the last folder used, and complain
    ' when it has gone.
    <TearDown>
    Public Sub Nettoyer()
        Oublier_reponses()
        Fenetre().bool_open_dwg = False
    End Sub

    <Test>
    Public Sub Schema_depuis_un_classeur_Excel()
        Dim Forme = Fenetre()
        Forme.Bool_modification_du_dwg = False
        ' No logo in the settings, as by default.
        Call New Class_Fichier_Ini().Function_Write_Valeur_Fichier_INI_XML("SOCIETE", "INFO-LOGO", "")
        Dim Str_dessin = Path.Combine(Dossier, "Depuis Excel.dwg")
        Dim Str_classeur = Path.Combine(Dossier, "Mon schema.xlsx")
        ' The Excel form: a workbook from the model (no spreadsheet program is there to show it,
        ' whose message is answered), filled as a person would, chosen, then "Créer".
        Dim Form_Excel_rempli As New Action(Of Form)(
            Sub(F)
                Dim Form_Excel = DirectCast(F, Form_Excel_Schema)
                Try
                    Form_Excel.Button_fichier.PerformClick()
                    Remplir_classeur(Str_classeur)
                    Form_Excel.Button1.PerformClick()
                    Form_Excel.Button_creer.PerformClick()
                Finally
                    ' A form left open by a fault is closed: the test fails instead of waiting.
                    If Form_Excel.DialogResult <> DialogResult.OK Then Form_Excel.Close()
                End Try
            End Sub)
        ' The new drawing's path, the form, the workbook made, its message, the workbook chosen;
        ' then the logo step's error (no image at an empty path) and "Traitement terminé". One
        ' answer more, which no window may take.
        Repondre(Str_dessin, Form_Excel_rempli, Str_classeur, "OK", Str_classeur, "OK", "OK", "OK")
        Cliquer("ToolStripButton1_Click")
        Dim Int_restantes = Reponses_restantes()
        Oublier_reponses()
        Assert.AreEqual(1, Int_restantes)
        Assert.IsTrue(Forme.bool_open_dwg)

        ' Saved, then read back through the program's Open.
        Repondre("OK")
        Cliquer("EnregistrerToolStripButton_Click")
        Oublier_reponses()
        Repondre(Str_dessin)
        Cliquer("OuvrirToolStripButton_Click")
        Oublier_reponses()

        ' Folios 1 and 2, then the empty folio added after the last block; the new folios are
        ' not numbered (no such switch in the workbook).
        Assert.AreEqual({"Folio 000 - Page de garde", "Folio 001 - ", "Folio xxx - ", "Folio xxx - "}, Forme.TreeView_Folio.Nodes("Noeud_Folios").Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray())
        ' The départs with their protections; protections and terminals numbered ("Oui").
        Dim G = Forme.DataGridView_Départs
        Dim Colonnes = {"NOM_DEPART", "PROTECTION", "TYPE_PROTECTION", "INTENSITE", "CABLE", "REPERE", "RACCORDEMENT", "REPERE_RACCORDEMENT"}
        Dim Depart = Function(r As Integer) Colonnes.Select(Function(c) Convert.ToString(G(c, r).Value)).ToArray()
        Assert.AreEqual({"L1", "Disjoncteur", "Mono", "10", "3G1.5", "1Q1", "Bornes", "1 - 2"}, Depart(1))
        Assert.AreEqual({"PC1", "Disjoncteur", "Mono", "16", "", "1Q2", "", ""}, Depart(2))
        Assert.AreEqual("Jeux de barres : Folio 2", G("NOM_DEPART", 10).Value)
        Assert.AreEqual({"CH1", "Disjoncteur", "Tétra", "32", "", "2Q1", "Bornes", "3 - 4 - 5 - 6"}, Depart(11))
        Assert.AreNotEqual("", G("HANDLE_PROTECTION", 11).Value)
        Dim Protections = XDocument.Load(Str_dessin).Descendants("BlockReference").Where(Function(B) B.Attribute("name").Value.StartsWith("AP_DISJ_"))
        Assert.AreEqual({"1Q1", "1Q2", "2Q1"}, Protections.Select(Function(B) B.Elements("Attribute").First(Function(A) A.Attribute("tag").Value = "REPERE").Attribute("text").Value).ToArray())

        ' The busbar of each folio, as its dialog reads it from the drawing.
        For Each Folio In {(0, "JDB1|NO0"), (10, "JDB2|")}
            Dim Str_jdb = ""
            Repondre(New Action(Of Form)(
                Sub(F)
                    Str_jdb = DirectCast(F, Form_JDB_Schema_Elec).TextBox_Amont_Reperer_JDB.Text & "|" & DirectCast(F, Form_JDB_Schema_Elec).DataGridView_Protection.Item("REPERE_ACCESSOIRE_PROTECTION", 0).Value
                    DirectCast(F, Form_JDB_Schema_Elec).Button_Cancel.PerformClick()
                End Sub))
            Appeler(Forme, "DataGridView_Départs_CellClick", G, New DataGridViewCellEventArgs(G.Columns("DESCRIPTION").Index, Folio.Item1))
            Oublier_reponses()
            Assert.AreEqual(Folio.Item2, Str_jdb)
        Next

        ' The title data.
        Assert.AreEqual({"Elec Nord", "M. Martin", "A-2024-017", "Clinique du Parc", "TGBT", "TN-S", "25"},
                        {Forme.TextBox_nom_societe.Text, Forme.TextBox_Contact.Text, Forme.TextBox_numero_affaire.Text, Forme.TextBox_nom_client.Text, Forme.TextBox_titre_plan.Text, Forme.TextBox_Régime_de_neutre.Text, Forme.TextBox_IK1.Text})
        Assert.AreEqual({"Armoire 1", "IP55"}, Forme.RichTextBox_descirption_armoire.Lines)
        Assert.AreEqual({"12/03/2024", "JD"}, {Forme.DataGridView_Indice("Column_Date", 0).Value, Forme.DataGridView_Indice("Column_Dessiné", 0).Value})
    End Sub

    ''' <summary>
    ''' Two folio blocks of the workbook, 21 rows apart, each with its incoming busbar; company,
    ''' job, revision A and electrical data; terminals and protections to be numbered.
    ''' </summary>
    Private Sub Remplir_classeur(Str_classeur As String)
        Using Classeur As New XLWorkbook(Str_classeur)
            Dim F = Classeur.Worksheet(1)
            For Each Cellule In {(18, 8, "Elec Nord"), (21, 8, "M. Martin"), (28, 3, "A-2024-017"), (29, 3, "Clinique du Parc"),
                                 (28, 8, "TGBT"), (28, 13, "12/03/2024"), (30, 13, "JD"), (38, 3, "TN-S"), (38, 8, "25"),
                                 (40, 3, "Armoire 1#IP55"), (38, 19, "Oui"), (39, 19, "Oui"),
                                 (47, 1, "Tri"), (47, 2, "Amont Arrivee"), (47, 11, "JDB1"),
                                 (49, 1, "Aucune"), (49, 2, "Tri"), (49, 6, "Contact NO"), (49, 17, "Q0"), (49, 18, "NO0"),
                                 (54, 1, "Disjoncteur"), (54, 2, "Mono"), (54, 3, "10"), (54, 7, "L1"), (54, 9, "3G1.5"), (54, 16, "Bornes"),
                                 (55, 1, "Disjoncteur"), (55, 2, "Mono"), (55, 3, "16"), (55, 7, "PC1"),
                                 (68, 1, "Tri"), (68, 2, "Amont Arrivee"), (68, 11, "JDB2"),
                                 (75, 1, "Disjoncteur"), (75, 2, "Tétra"), (75, 3, "32"), (75, 7, "CH1"), (75, 16, "Bornes")}
                ' A number typed in a cell is kept as a number.
                If IsNumeric(Cellule.Item3) Then
                    F.Cell(Cellule.Item1, Cellule.Item2).Value = CDbl(Cellule.Item3)
                Else
                    F.Cell(Cellule.Item1, Cellule.Item2).Value = Cellule.Item3
                End If
            Next
            Classeur.Save()
        End Using
    End Sub

    <Test>
    Public Sub Carnet_de_cables_et_note_de_calcul_depuis_la_grille()
        Dim Forme = Fenetre()
        Ouvrir_dessin_avec_affaire()
        Remplir_grille()
        Dim Str_carnet = Path.Combine(Dossier, "Carnet.xlsx")
        ' Each step gets one answer more than it asks for, then forgets what is left: a message
        ' shown by a fault takes an answer, and the test fails instead of waiting.
        Repondre(Str_carnet, "No", "No")
        Cliquer("Button_Creation_carnet_cable_Click")
        Oublier_reponses()
        Using Classeur As New XLWorkbook(Str_carnet)
            Dim F = Classeur.Worksheet(1)
            Assert.AreEqual("Tableau.dwg", F.Cell(2, 2).GetString())
            Assert.AreEqual({"L1", "Eclairage  bureaux", "U-1000 R2V", "3G1.5", "25", "Q1", "X1:1-3"}, Ligne(F, 5, 7))
            Assert.AreEqual("PC1", F.Cell(6, 1).GetString())
            ' R1 has no cable; the gray folio line is not a départ.
            Assert.AreEqual({"CH1", "Chauffage", "U-1000 AR2V", "5G6", "60", "Q11", ""}, Ligne(F, 7, 7))
            Assert.IsTrue(F.Cell(8, 1).IsEmpty())
        End Using

        Dim Str_note = Path.Combine(Dossier, "Note.xlsx")
        Repondre(Str_note, "No", "No")
        Cliquer("Button_Note_de_calcul_Click")
        Oublier_reponses()
        Using Classeur As New XLWorkbook(Str_note)
            Dim F = Classeur.Worksheet(1)
            Assert.AreEqual("Tableau.dwg", F.Cell(2, 2).GetString())
            Assert.AreEqual("A-2024-017", F.Cell(3, 2).GetString())
            Assert.AreEqual("Clinique du Parc", F.Cell(4, 2).GetString())
            Assert.AreEqual("TN-S", F.Cell(3, 5).GetString())
            Assert.AreEqual("25 kA", F.Cell(4, 5).GetString())
            Assert.AreEqual({"L1", "Eclairage  bureaux", "Disjoncteur", "Mono", "10", "30", "C", "3G1.5", "U-1000 R2V", "25", "1.2"}, Ligne(F, 8, 11))
            Assert.AreEqual("CH1", F.Cell(10, 1).GetString())
            Assert.IsTrue(F.Cell(11, 1).IsEmpty())
        End Using

        ' Without their workbook templates, these steps and the cable book export say so, and the
        ' window is ready again.
        Dim Modeles = {New Class_Logiciel_DRANERO_Applicad().Path_Schema_Modele_Excel(), New Class_Logiciel_DRANERO_Brasanix().Path_ATTRIBUTS_EXCEL()}
        For Each Str_modele In Modeles
            File.Move(Str_modele, Str_modele & ".cache")
        Next
        Forme.bool_open_dwg = True
        Try
            For Each Str_bouton In {"Button_Creation_carnet_cable_Click", "Button_Note_de_calcul_Click", "ToolStripMenuItem_carnet_exporter_excel_Click"}
                Repondre(Path.Combine(Dossier, "Sans modele.xlsx"), "OK")
                Cliquer(Str_bouton)
                Assert.AreEqual(0, Reponses_restantes())
                Assert.AreEqual("", Forme.ToolStripStatusLabel_En_cours.Text)
            Next
        Finally
            For Each Str_modele In Modeles
                File.Move(Str_modele & ".cache", Str_modele)
            Next
        End Try
    End Sub

    <Test>
    Public Sub Carnet_exporte_modifie_reimporte_puis_cables_depuis_Excel()
        Dim Forme = Fenetre()
        Remplir_grille()
        Dim G = Forme.DataGridView_Départs
        Forme.bool_open_dwg = True
        Dim Str_carnet = Path.Combine(Dossier, "Carnet.xlsx")
        Repondre(Str_carnet, "OK", "OK")
        Cliquer("ToolStripMenuItem_carnet_exporter_excel_Click")
        Oublier_reponses()

        ' Edited as a person would: another cable for PC1, its length typed as a number.
        Using Classeur As New XLWorkbook(Str_carnet)
            Dim F = Classeur.Worksheet(1)
            Assert.AreEqual("PC1", F.Cell(6, 1).GetString())
            F.Cell(6, 3).Value = "U-1000 AR2V"
            F.Cell(6, 4).Value = "3G4"
            F.Cell(6, 5).Value = 55
            Classeur.Save()
        End Using
        Repondre(Str_carnet, "OK", "OK")
        Cliquer("ToolStripMenuItem_carnet_importer_excel_Click")
        Oublier_reponses()
        Assert.AreEqual({"U-1000 AR2V", "3G4", "55"}, {G("TYPE_CABLE", 2).Value, G("CABLE", 2).Value, G("LONGUEUR", 2).Value})
        Assert.AreEqual("3G1.5", G("CABLE", 1).Value)

        ' Three cables from a workbook, from line 8 on: the gray folio line 10 is stepped over.
        Dim Str_cables = Path.Combine(Dossier, "Cables.xlsx")
        File.Copy(New Class_Logiciel_DRANERO_Applicad().Path_Schema_Modele_Excel(), Str_cables)
        Using Classeur As New XLWorkbook(Str_cables)
            Dim F = Classeur.Worksheet(1)
            For i = 0 To 2
                F.Cell(5 + i, 1).Value = "E" & (i + 1)
                F.Cell(5 + i, 2).Value = "Extérieur " & (i + 1)
                F.Cell(5 + i, 3).Value = "CR1"
                F.Cell(5 + i, 4).Value = "3G2.5"
            Next
            Classeur.Save()
        End Using
        G.CurrentCell = G("NOM_DEPART", 8)
        Repondre(Str_cables, "OK")
        Cliquer("ToolStripMenuItem_cable_depuis_excel_Click")
        Oublier_reponses()
        Assert.AreEqual({"E1", "E2", Nothing, "E3"}, {G("NOM_DEPART", 8).Value, G("NOM_DEPART", 9).Value, G("NOM_DEPART", 10).Value, G("NOM_DEPART", 11).Value})
        Assert.AreEqual({"Extérieur 3", "CR1", "3G2.5"}, {G("DESCRIPTION", 11).Value, G("TYPE_CABLE", 11).Value, G("CABLE", 11).Value})
    End Sub

    <Test>
    Public Sub Chemin_vide_et_classeur_illisible_refuses()
        ' The form does not close on an empty workbook path.
        Dim Form_Excel As New Form_Excel_Schema
        Repondre("OK")
        Appeler(Form_Excel, "Button_creer_Click", Nothing, EventArgs.Empty)
        Assert.AreEqual(0, Reponses_restantes())
        Assert.AreNotEqual(DialogResult.OK, Form_Excel.DialogResult)

        ' A file that is no workbook is reported, and nothing is read from it.
        Dim Str_faux = Path.Combine(Dossier, "Faux.xlsx")
        File.WriteAllText(Str_faux, "pas un classeur")
        Using My_class_excel As New Class_DRANERO_Excel
            Repondre("OK")
            My_class_excel.Open_excel_schema(Str_faux)
            Assert.AreEqual(0, Reponses_restantes())
            Assert.IsNull(My_class_excel.oSheet)
        End Using
    End Sub

    <Test>
    Public Sub Classeur_en_cours_d_utilisation_refuse()
        Remplir_grille()
        Dim Str_carnet = Path.Combine(Dossier, "Carnet.xlsx")
        File.WriteAllText(Str_carnet, "ouvert ailleurs")
        ' Replacing the file is confirmed beforehand: the dialog does not ask.
        Fenetre().SaveFileDialog_Excel.OverwritePrompt = False
        Using Ouvert As New FileStream(Str_carnet, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
            Repondre(Str_carnet, "OK")
            Cliquer("Button_Creation_carnet_cable_Click")
            Assert.AreEqual(0, Reponses_restantes())
        End Using
        Fenetre().SaveFileDialog_Excel.OverwritePrompt = True
        Assert.AreEqual("ouvert ailleurs", File.ReadAllText(Str_carnet))
    End Sub

    ''' <summary>Empty départ grid of that many lines; lines 0 and 10 are gray folio lines.</summary>
    Private Sub Preparer_grille(Int_lignes As Integer)
        Dim Forme = Fenetre()
        Forme.bool_modif_Datagridview = False
        Dim G = Forme.DataGridView_Départs
        G.Rows.Clear()
        G.Rows.Add(Int_lignes)
        For i = 0 To Int_lignes - 1 Step 10
            G("NOM_DEPART", i).Style.BackColor = Color.Gray
        Next
        Forme.OpenFileDialog_DWG.FileName = Path.Combine(Dossier, "Tableau.dwg")
    End Sub

    ''' <summary>Two folios: L1, PC1, R1 (no cable) on the first, CH1 on the second.</summary>
    Private Sub Remplir_grille()
        Preparer_grille(20)
        Dim G = Fenetre().DataGridView_Départs
        Dim Colonnes = {"NOM_DEPART", "DESCRIPTION", "TYPE_CABLE", "CABLE", "LONGUEUR", "REPERE", "REPERE_RACCORDEMENT", "PROTECTION", "TYPE_PROTECTION", "INTENSITE", "DIFFERENTIEL", "TYPE", "PUISSANCE"}
        Dim Departs = {
            New Object() {1, "L1", "Eclairage # bureaux", "U-1000 R2V", "3G1.5", "25", "Q1", "X1:1-3", "Disjoncteur", "Mono", "10", "30", "C", "1.2"},
            New Object() {2, "PC1", "Prises", "U-1000 R2V", "3G2.5", "40", "Q2", "X1:4-6", "Disjoncteur", "Mono", "16", "30", "C", "3"},
            New Object() {3, "R1", "Réserve", Nothing, Nothing, Nothing, "Q3", Nothing, "Disjoncteur", "Mono", "16", Nothing, "C", Nothing},
            New Object() {11, "CH1", "Chauffage", "U-1000 AR2V", "5G6", "60", "Q11", Nothing, "Disjoncteur", "Tétra", "32", Nothing, "D", "18"}}
        For Each Depart In Departs
            For c = 0 To Colonnes.Length - 1
                G(Colonnes(c), CInt(Depart(0))).Value = Depart(c + 1)
            Next
        Next
    End Sub

    ''' <summary>A drawing whose cover page holds the job data, made the current drawing.</summary>
    Private Sub Ouvrir_dessin_avec_affaire()
        Dim Str_dessin = Path.Combine(Dossier, "Affaire.dwg")
        File.WriteAllText(Str_dessin,
            "<Drawing version=""1""><Blocks>" &
            "<Block name=""*Model_Space""><BlockReference name=""FDP_PDG"" x=""0"" y=""0"">" &
            "<Attribute tag=""NUMAFF"" text=""A-2024-017"" /><Attribute tag=""NOMCLIENT"" text=""Clinique du Parc"" />" &
            "<Attribute tag=""TITREAFFAIRE"" text=""Rénovation"" /><Attribute tag=""REGIME"" text=""TN-S"" />" &
            "<Attribute tag=""IK1"" text=""25 kA"" /><Attribute tag=""IK2"" text=""18 kA"" />" &
            "</BlockReference></Block><Block name=""FDP_PDG"" /></Blocks>" &
            "<Layouts><Layout name=""Model"" tabOrder=""0"" block=""*Model_Space"" /></Layouts></Drawing>")
        Dessin_courant(Str_dessin)
    End Sub

    ''' <summary>The drawing at that path read and made the current drawing of the main window.</summary>
    Private Function Dessin_courant(Str_dessin As String) As Teigha.DatabaseServices.Database
        Dim db As New Teigha.DatabaseServices.Database(False, False)
        db.ReadDwgFile(Str_dessin, Teigha.DatabaseServices.FileOpenMode.OpenForReadAndAllShare, False, Nothing)
        GetType(Form_Schema_Elec).GetField("db", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(Fenetre(), db)
        Return db
    End Function

    Private Function Ligne(F As IXLWorksheet, Int_ligne As Integer, Int_colonnes As Integer) As String()
        Return Enumerable.Range(1, Int_colonnes).Select(Function(c) F.Cell(Int_ligne, c).GetString()).ToArray()
    End Function

End Class
