Imports Teigha.DatabaseServices
Imports ZenneLin

''' <summary>
''' Drawings for the numbering and title-block tests, made and read back through the program's
''' own classes: a schematic opened by the form, and every block of a saved drawing.
''' </summary>
Public Module Schemas_de_test

    ''' <summary>One block reference of a drawing: its name, X and attribute texts by tag.</summary>
    Public Class Bloc_lu
        Public Nom As String
        ''' <summary>
        ''' Only X is kept, since Textes orders blocks by it to list folios and départs left to
        ''' right.
        ''' </summary>
        Public X As Double
        ''' <summary>
        ''' Keyed by tag, so if a block had two attributes with the same tag, the later one's text
        ''' is the one kept.
        ''' </summary>
        Public Attributs As New Dictionary(Of String, String)
    End Class

    ''' <summary>
    ''' Path of the two-folio schematic once it is built. Empty means not built yet. As module
    ''' state, it is shared by every test in the run.
    ''' </summary>
    Private Str_Schema_deux_folios As String = ""

    ''' <summary>Opens the drawing through the form's Open command (the file dialog answered).</summary>
    Public Sub Ouvrir(Str_Fichier As String)
        Fenetre().Bool_modification_du_dwg = False
        ' The answer is queued before the click, since the file dialog only appears while the Open
        ' command runs.
        Repondre(Str_Fichier)
        Cliquer("OuvrirToolStripMenuItem_Click")
        ' A failed open stops the test here instead of in the later steps that need the form's
        ' drawing.
        Assert.IsTrue(Fenetre().bool_open_dwg)
    End Sub

    ''' <summary>Saves the open drawing through the form's Save command.</summary>
    Public Sub Enregistrer()
        ' Queued before the click, for the box the Save command shows.
        Repondre("OK")
        Cliquer("EnregistrerToolStripMenuItem1_Click")
    End Sub

    ''' <summary>A copy of the shipped model (cover page and folio 1) in its own temp folder.</summary>
    Public Function Copie_du_modele() As String
        ' A GUID in "N" form gives each copy its own folder, so every copy can keep the name
        ' Schema.dwg without colliding, and File.Copy never meets an existing target.
        Dim Str_Dossier = Path.Combine(Path.GetTempPath(), "ZenneLin_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Str_Dossier)
        Dim Str_Fichier = Path.Combine(Str_Dossier, "Schema.dwg")
        File.Copy(New Class_Logiciel_DRANERO_Applicad().Path_Schema_Elec_Modele_Dwg(), Str_Fichier)
        Return Str_Fichier
    End Function

    ''' <summary>
    ''' A copy of a schematic made once from the model: cover page, folio 1 and folio 2 with 9
    ''' départs each, then a contents folio and a cable-book folio. Two départs of each folio
    ''' carry a protection, an element after it and terminals, and one of them a Bobine MX
    ''' accessory; folio 2 has a busbar.
    ''' </summary>
    Public Function Schema_deux_folios() As String
        ' Only the first call builds and saves the schematic; later calls go straight to copying
        ' it.
        If Str_Schema_deux_folios = "" Then
            Dim Str_Fichier = Copie_du_modele()
            Ouvrir(Str_Fichier)
            Dim Forme = Fenetre()
            ' Champ gives the form's db field, the database of the drawing just opened, so the
            ' blocks go into the form's own drawing.
            Dim db As Database = Champ(Forme, "db")
            Using BD As New Class_BD_Schema, Insertion As New Class_Insertion_Modification_Schema
                ' Folio 2 is a new folio frame at the next folio point, then its legend départ,
                ' then one départ block per slot from 1 to the count per folio.
                Insertion.Insertion_Bloc_Model_Space(db, BD.Str_Bloc_Folios, BD.Point_3D_Insertion_Nouveau_Folio(db))
                Insertion.Insertion_Bloc_Model_Space(db, BD.Str_Bloc_Départ_Legende, BD.Point_3D_Insertion_Départ_Legende(db))
                For n = 1 To BD.Int_Nombre_départ_par_folio
                    Insertion.Insertion_Bloc_Model_Space(db, BD.Str_Bloc_Départ, BD.Point_3D_Insertion_Départ(db, n))
                Next
                For Each Str_Bloc In {BD.Str_Bloc_Sommaire_0, BD.Str_Bloc_Carnet_cables}
                    ' The point is taken once, before the frame is inserted, so the frame and its
                    ' contents or cable-book block share it.
                    Dim Point = BD.Point_3D_Insertion_Nouveau_Folio(db)
                    Insertion.Insertion_Bloc_Model_Space(db, BD.Str_Bloc_Folios, Point)
                    Insertion.Insertion_Bloc_Model_Space(db, Str_Bloc, Point)
                Next
            End Using
            Dim Grille As DataGridView = Forme.DataGridView_Départs
            ' Held False while the test fills cells and rewrites blocks, and set back to True
            ' before saving.
            Forme.bool_modif_Datagridview = False
            Using Schema As New Class_Read_Save_Schema
                ' After this read, rows 1 and 2 are départs of folio 1 and rows 10 to 12 of folio
                ' 2, as the marks checked by the first numbering test show.
                Schema.Read_Schema_pour_remplir_datagridview_départ(db, Grille)
                ' Each entry is a row index, then name, protection type, protection, differential,
                ' element after protection, accessory, connection and cable. Rows 1 and 11 carry
                ' the Bobine MX accessory, and row 12 has no cable.
                Dim Departs = {
                    ({1, "Eclairage", "Mono", "Disjoncteur", "", "Contacteur", "Bobine MX", "Bornes", "3G2,5"}),
                    ({2, "Prises", "Tri", "Disjoncteur", "30mA", "Telerupteur", "", "Bornes Type 2", "5G6"}),
                    ({11, "Chauffage", "Mono", "Interrupteur", "", "Contacteur", "Bobine MX", "Bornes", "3G1,5"}),
                    ({12, "Ventilation", "Tétra", "Sectionneur", "", "Telerupteur", "", "Bornes + BAES", ""})}
                For Each Depart In Departs
                    ' With Option Strict off, the Object entry converts to Integer here, and the
                    ' other entries go into the cells as they are.
                    Dim r As Integer = Depart(0)
                    Grille.Item("NOM_DEPART", r).Value = Depart(1)
                    Grille.Item("TYPE_PROTECTION", r).Value = Depart(2)
                    Grille.Item("PROTECTION", r).Value = Depart(3)
                    Grille.Item("DIFFERENTIEL", r).Value = Depart(4)
                    Grille.Item("APRES_PROT", r).Value = Depart(5)
                    Grille.Item("ACCESSOIRE_PROTECTION", r).Value = Depart(6)
                    Grille.Item("RACCORDEMENT", r).Value = Depart(7)
                    Grille.Item("CABLE", r).Value = Depart(8)
                    ' The départ block found by the row's handle takes the row's texts first. The
                    ' next four calls then rebuild the protection, the element after it, the
                    ' accessory and the connection from the same row.
                    Schema.Bloc_Depart_Save_Attribut(db, Grille, r, Grille.Item("HANDLE_DEPART", r).Value)
                    Schema.Bloc_PROTECTION_Modification(db, Grille, r, "", Class_Read_Save_Schema.Type_modif_Protection.Depart)
                    Schema.Bloc_APRES_PROTECTION_Modification(db, Grille, r, "")
                    Schema.Bloc_ACCESSOIRE_PROTECTION_Modification(db, Grille, r, "", Class_Read_Save_Schema.Type_modif_Protection.Depart)
                    Schema.Bloc_Raccordement_Modification(db, Grille, r, "")
                Next
                ' Folio 2 has an incoming busbar named TGBT, which gives the folio its name.
                Schema.Bloc_JDB_Modification(db, "Tri", "Amont Arrivee", "", Grille.Item("HANDLE_DEPART", 10).Value, Class_Read_Save_Schema.Type_modif_JDB.Amont, "", "TGBT", "")
            End Using
            Forme.bool_modif_Datagridview = True
            Enregistrer()
            ' The path is cached only after saving, so a build that throws leaves the cache empty
            ' and the next call builds again.
            Str_Schema_deux_folios = Str_Fichier
        End If
        ' A fresh model copy supplies a new folder, and its file is then overwritten by the built
        ' schematic. Each test therefore edits its own copy, and the cached one stays untouched.
        Dim Str_Copie = Copie_du_modele()
        File.Copy(Str_Schema_deux_folios, Str_Copie, True)
        Return Str_Copie
    End Function

    ''' <summary>Every block reference of model space in the saved drawing, in file order.</summary>
    Public Function Blocs(Str_Fichier As String) As List(Of Bloc_lu)
        Dim Liste As New List(Of Bloc_lu)
        ' Database(False, False) starts empty, so that ReadDwgFile fills it from the file alone.
        Using db As New Database(False, False)
            db.ReadDwgFile(Str_Fichier, FileOpenMode.OpenForReadAndAllShare, False, Nothing)
            Using Tr As Transaction = db.TransactionManager.StartTransaction()
                Using Table As BlockTable = db.BlockTableId.GetObject(OpenMode.ForRead)
                    Using Espace As BlockTableRecord = Tr.GetObject(Table(BlockTableRecord.ModelSpace), OpenMode.ForRead)
                        For Each Id As ObjectId In Espace
                            ' Every entity of model space is taken as a block reference.
                            Dim Reference As BlockReference = Tr.GetObject(Id, OpenMode.ForRead)
                            Dim Bloc As New Bloc_lu With {.Nom = Reference.Name, .X = Reference.Position.X}
                            For i = 0 To Reference.AttributeCollection.Count - 1
                                Dim Attribut As AttributeReference = Reference.AttributeCollection(i).GetObject(OpenMode.ForRead)
                                Bloc.Attributs(Attribut.Tag) = Attribut.TextString
                            Next
                            Liste.Add(Bloc)
                        Next
                    End Using
                End Using
            End Using
        End Using
        Return Liste
    End Function

    ''' <summary>The texts of one tag on the blocks whose name starts with the prefix, left to right.</summary>
    Public Function Textes(Liste As List(Of Bloc_lu), Str_Prefixe As String, Str_Tag As String) As String()
        ' StartsWith lets one prefix cover a family: "FDP_" takes every FDP_ block, and
        ' "RAC_BORNES" takes plain terminals as well as type 2. OrderBy is stable, so blocks at
        ' the same X keep file order. A matching block without the tag makes the lookup throw.
        Return Liste.Where(Function(b) b.Nom.StartsWith(Str_Prefixe)).OrderBy(Function(b) b.X).Select(Function(b) b.Attributs(Str_Tag)).ToArray()
    End Function

End Module

''' <summary>
''' Numbering: the Repérer tab writes marks, folio numbers, count, names, the contents page
''' and the cable book into the drawing; its options and previews.
''' </summary>
<TestFixture>
Public Class Test_Reperage

    ''' <summary>Sets one numbering group: its text, letters or numbers, with or without the folio number in front.</summary>
    Private Shared Sub Mode(Texte As TextBox, Str_texte As String, Lettre As RadioButton, Numero As RadioButton, Folio As CheckBox, Bool_lettre As Boolean, Bool_folio As Boolean)
        ' Both radio buttons are set, so exactly one of the pair is checked whatever the buttons'
        ' grouping.
        Texte.Text = Str_texte
        Lettre.Checked = Bool_lettre
        Numero.Checked = Not Bool_lettre
        Folio.Checked = Bool_folio
    End Sub

    ''' <summary>
    ''' Every box is checked and every group numbered in figures behind the folio number, starting
    ''' at 1. The file is then read back.
    ''' </summary>
    <Test>
    Public Sub Reperer_tout_ecrit_les_reperes_dans_le_schema()
        Dim Str_Fichier = Schema_deux_folios()
        Ouvrir(Str_Fichier)
        Dim Forme = Fenetre()
        Forme.My_Form_Parametre.NumericUpDown_debut_Reperage.Value = 1
        ' The terminal numbers expected below are the ones written with these two options off.
        Forme.My_Form_Parametre.CheckBox_Separer_borne_par_mise_a_la_linge.Checked = False
        Forme.My_Form_Parametre.CheckBox_Supprimer_espace_borne.Checked = False
        Mode(Forme.TextBox_Texte_Prot, "Q", Forme.RadioButton_lettre_Prot, Forme.RadioButton_numero_Prot, Forme.CheckBox_folio_protection, False, True)
        Mode(Forme.TextBox_texte_contacteur, "KM", Forme.RadioButton_lettre_contacteur, Forme.RadioButton_numero_contacteur, Forme.CheckBox_Folio_Contacteur, False, True)
        Mode(Forme.TextBox_texte_tel, "KL", Forme.RadioButton_lettre_tel, Forme.RadioButton_numero_tel, Forme.CheckBox_Folio_Telerupt, False, True)
        Mode(Forme.TextBox_Texte_MX, "MX", Forme.RadioButton_Lettre_MX, Forme.RadioButton_Numero_MX, Forme.CheckBox_Folio_MX, False, True)
        ' Revision A is dated, so it is the last revision of every folio.
        Forme.DataGridView_Indice.Item("Column_Date", 0).Value = "01/02/2026"
        ' Checking every box makes the command write all the parts asserted below. The OK answer
        ' is queued before the click, for the box the command shows.
        Cliquer("Button_cocher_Click")
        Repondre("OK")
        Cliquer("Button_Valider_reperer_Click")
        Enregistrer()

        Dim Liste = Blocs(Str_Fichier)
        ' The four protections sorted by X: rows 1 and 2 on folio 1 give 1Q1 and 1Q2, and rows 11
        ' and 12 on folio 2 give 2Q1 and 2Q2.
        CollectionAssert.AreEqual({"1Q1", "1Q2", "2Q1", "2Q2"}, Textes(Liste, "AP_", "REPERE"))
        ' Only one contactor per folio (rows 1 and 11), so each folio's count reaches only 1.
        ' Remote switches (rows 2 and 12) and MX coils (rows 1 and 11) follow the same way.
        CollectionAssert.AreEqual({"1KM1", "2KM1"}, Textes(Liste, "ELEM_CONTACTEUR", "REPERE"))
        CollectionAssert.AreEqual({"1KL1", "2KL1"}, Textes(Liste, "ELEM_TELERUPTEUR", "REPERE"))
        CollectionAssert.AreEqual({"1MX1", "2MX1"}, Textes(Liste, "ADD_BOBINE_MX", "REPERE"))
        ' Terminals and terminals type 2 (the second départ) are counted apart.
        CollectionAssert.AreEqual({"1 - 2", "1 - 2 - 3", "3 - 4", "5 - 6 - 7 - 8 - 9 - 10"}, Textes(Liste, "RAC_BORNES", "NUMERO"))
        ' The four folio frames, including the contents and cable-book folios, are numbered 1 to
        ' 4. The count 4 appears on all five FDP_ blocks, one of which is not an FDP_FOLIO frame.
        CollectionAssert.AreEqual({"1", "2", "3", "4"}, Textes(Liste, "FDP_FOLIO", "FOLIO"))
        CollectionAssert.AreEqual({"4", "4", "4", "4", "4"}, Textes(Liste, "FDP_", "NBRF"))
        ' Folio 1 stays empty, folio 2 takes TGBT from its busbar, and the two added folios get
        ' "Folio" and their three-digit number.
        CollectionAssert.AreEqual({"", "TGBT", "Folio 003", "Folio 004"}, Textes(Liste, "FDP_FOLIO", "NOMFOLIO"))
        ' Single also checks that there is exactly one contents block.
        Dim Sommaire = Liste.Single(Function(b) b.Nom = "DRANERO_SOMMAIRE").Attributs
        Assert.AreEqual("Page de garde", Sommaire("FOLIO_000"))
        Assert.AreEqual("Folio 004", Sommaire("FOLIO_004"))
        Assert.AreEqual("A", Sommaire("INDICE_004"))
        ' The dated revision A shows on folio 4's contents line and on all five FDP_ blocks.
        CollectionAssert.AreEqual({"A", "A", "A", "A", "A"}, Textes(Liste, "FDP_", "INDICE"))
        Dim Carnet = Liste.Single(Function(b) b.Nom = "DRANERO_CARNET_CABLES").Attributs
        CollectionAssert.AreEqual({"Chauffage", "Eclairage", "Prises", ""}, {Carnet("REP_000"), Carnet("REP_001"), Carnet("REP_002"), Carnet("REP_003")})
        CollectionAssert.AreEqual({"2Q1", "1Q1", "1Q2"}, {Carnet("PROT_000"), Carnet("PROT_001"), Carnet("PROT_002")})
    End Sub

    <Test>
    Public Sub Lettres_ou_numeros_avec_ou_sans_folio_et_cases_decochees()
        Dim Str_Fichier = Schema_deux_folios()
        ' Read before the command, as the reference for the parts that must not change.
        Dim Avant = Blocs(Str_Fichier)
        Ouvrir(Str_Fichier)
        Dim Forme = Fenetre()
        Forme.My_Form_Parametre.NumericUpDown_debut_Reperage.Value = 1
        Cliquer("Button_decocher_Click")
        ' Contactors: letters, restarting on each folio behind its number.
        Forme.CheckBox_contacteur.Checked = True
        ' Letters behind the folio number restart on each folio, so the single contactor of each
        ' folio gets A.
        Mode(Forme.TextBox_texte_contacteur, "KM", Forme.RadioButton_lettre_contacteur, Forme.RadioButton_numero_contacteur, Forme.CheckBox_Folio_Contacteur, True, True)
        ' Remote switches: letters running over all folios.
        Forme.CheckBox_tel.Checked = True
        ' Without the folio number, letters run across folios: folio 1's remote switch is KLA and
        ' folio 2's is KLB.
        Mode(Forme.TextBox_texte_tel, "KL", Forme.RadioButton_lettre_tel, Forme.RadioButton_numero_tel, Forme.CheckBox_Folio_Telerupt, True, False)
        ' Protections: numbers running over all folios.
        Forme.CheckBox_disj.Checked = True
        ' Numbers without the folio run over both folios in X order, giving Q1 to Q4.
        Mode(Forme.TextBox_Texte_Prot, "Q", Forme.RadioButton_lettre_Prot, Forme.RadioButton_numero_Prot, Forme.CheckBox_folio_protection, False, False)
        Repondre("OK")
        Cliquer("Button_Valider_reperer_Click")
        Enregistrer()

        Dim Liste = Blocs(Str_Fichier)
        CollectionAssert.AreEqual({"1KMA", "2KMA"}, Textes(Liste, "ELEM_CONTACTEUR", "REPERE"))
        CollectionAssert.AreEqual({"KLA", "KLB"}, Textes(Liste, "ELEM_TELERUPTEUR", "REPERE"))
        CollectionAssert.AreEqual({"Q1", "Q2", "Q3", "Q4"}, Textes(Liste, "AP_", "REPERE"))
        ' The boxes left unchecked change nothing.
        For Each Str_Bloc_Tag In {"ADD_BOBINE_MX|REPERE", "RAC_BORNES|NUMERO", "FDP_|FOLIO", "FDP_|NBRF", "FDP_|INDICE", "FDP_FOLIO|NOMFOLIO", "DRANERO_SOMMAIRE|FOLIO_001", "DRANERO_CARNET_CABLES|REP_000"}
            Dim Bloc_Tag = Str_Bloc_Tag.Split("|"c)
            CollectionAssert.AreEqual(Textes(Avant, Bloc_Tag(0), Bloc_Tag(1)), Textes(Liste, Bloc_Tag(0), Bloc_Tag(1)), Str_Bloc_Tag)
        Next
    End Sub

    ''' <summary>
    ''' The preview labels and the two check-all buttons, on the form as it stands, without opening
    ''' a drawing.
    ''' </summary>
    <Test>
    Public Sub Les_apercus_et_les_cases_suivent_les_options()
        Dim Forme = Fenetre()
        Forme.TextBox_Texte_Prot.Text = "Q"
        Forme.RadioButton_lettre_Prot.Checked = True
        Forme.CheckBox_folio_protection.Checked = True
        ' Each preview shows the third item of its group, C in letters or 3 in numbers. The folio
        ' number 6 appears in front only when the folio box is checked.
        Assert.AreEqual("Exemple :  6QC", Forme.Label_exemple_Prot.Text)
        Forme.RadioButton_numero_tel.Checked = True
        Forme.CheckBox_Folio_Telerupt.Checked = False
        Forme.TextBox_texte_tel.Text = "TL"
        Assert.AreEqual("Exemple : TL3", Forme.Label_exemple_tel.Text)
        Forme.RadioButton_lettre_contacteur.Checked = True
        Forme.CheckBox_Folio_Contacteur.Checked = False
        Assert.AreEqual("Exemple : KMC", Forme.Label_exemple_contacteur.Text)
        Forme.RadioButton_Numero_MX.Checked = True
        Forme.CheckBox_Folio_MX.Checked = True
        Assert.AreEqual("Exemple : 6MX3", Forme.Label_exemple_MX.Text)

        ' The twelve boxes that the two buttons are expected to set and clear together.
        Dim Cases = {Forme.CheckBox_disj, Forme.CheckBox_bornes, Forme.CheckBox_Bornes_Type_2, Forme.CheckBox_folio, Forme.CheckBox_contacteur,
                     Forme.CheckBox_reperer_bobine_mx, Forme.CheckBox_tel, Forme.CheckBox_nombre_folio, Forme.CheckBox_MAJ_Nom_folio,
                     Forme.CheckBox_MAJ_Sommaire, Forme.CheckBox_MAJ_Carnet_cables, Forme.CheckBox_last_indice_folio}
        Cliquer("Button_cocher_Click")
        Assert.IsTrue(Cases.All(Function(c) c.Checked))
        Cliquer("Button_decocher_Click")
        Assert.IsTrue(Cases.All(Function(c) Not c.Checked))
    End Sub

    <Test>
    Public Sub Le_sommaire_0_50_puis_le_sommaire_50_100()
        ' Cover page, 51 folios, then the two contents folios: folios 1 to 53.
        Dim Str_Fichier = Copie_du_modele()
        ' Built straight in a new database without the form, then saved over the model copy in its
        ' folder.
        Using db As New Database(True, True), BD As New Class_BD_Schema, Insertion As New Class_Insertion_Modification_Schema
            Insertion.Insertion_Bloc_Model_Space(db, BD.Str_Bloc_PDG, BD.Point_3D_Insertion_Nouveau_Folio(db))
            For n = 1 To 51
                Insertion.Insertion_Bloc_Model_Space(db, BD.Str_Bloc_Folios, BD.Point_3D_Insertion_Nouveau_Folio(db))
            Next
            For Each Str_Bloc In {BD.Str_Bloc_Sommaire_0, BD.Str_Bloc_Sommaire_50}
                Dim Point = BD.Point_3D_Insertion_Nouveau_Folio(db)
                Insertion.Insertion_Bloc_Model_Space(db, BD.Str_Bloc_Folios, Point)
                Insertion.Insertion_Bloc_Model_Space(db, Str_Bloc, Point)
            Next
            db.SaveAs(Str_Fichier, DwgVersion.Current)
        End Using
        Ouvrir(Str_Fichier)
        ' Only folio numbers, folio names and the contents pages are updated.
        Cliquer("Button_decocher_Click")
        Fenetre().CheckBox_folio.Checked = True
        Fenetre().CheckBox_MAJ_Nom_folio.Checked = True
        Fenetre().CheckBox_MAJ_Sommaire.Checked = True
        Dim Messages As New List(Of String)
        ' Every box shown during the command is recorded through its msgbox_text field and closed
        ' with OK, so any extra message would show up in the list.
        Repondre(CType(Sub(Boite As Form)
                           Messages.Add(Champ(Boite, "msgbox_text"))
                           Boite.DialogResult = DialogResult.OK
                       End Sub, Action(Of Form)))
        Cliquer("Button_Valider_reperer_Click")
        Enregistrer()

        ' Every folio found its line: only the end of the numbering is reported.
        CollectionAssert.AreEqual({ZenneLin.My.Resources.Resources.Traitement_terminé}, Messages)
        Dim Liste = Blocs(Str_Fichier)
        Dim Sommaire_0 = Liste.Single(Function(b) b.Nom = "DRANERO_SOMMAIRE").Attributs
        Dim Sommaire_50 = Liste.Single(Function(b) b.Nom = "DRANERO_SOMMAIRE_50").Attributs
        Assert.AreEqual("Page de garde", Sommaire_0("FOLIO_000"))
        Assert.AreEqual("Folio 049", Sommaire_0("FOLIO_049"))
        Assert.AreEqual("Folio 050", Sommaire_50("FOLIO_050"))
        Assert.AreEqual("Folio 053", Sommaire_50("FOLIO_053"))
        Assert.AreEqual("", Sommaire_50("FOLIO_054"))
    End Sub

End Class
