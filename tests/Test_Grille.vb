Imports System.Xml.Linq
Imports ZenneLin

''' <summary>
''' The départ grid and the revision grid: what their editing commands do, in the grid and, for
''' the départ grid, in the saved drawing, then the rules of the grid tools that these commands
''' rest on.
''' </summary>
<TestFixture>
Public Class Test_Grille

    ''' <summary>
    ''' Path of the schematic the current test works on; Ouvrir_schema_deux_folios sets it, and
    ''' Rouvrir, the XML edits and every save-and-reopen go back to this same file.
    ''' </summary>
    Private Str_Schema As String

    ''' <summary>
    ''' A schematic with two folios: a new schematic (the model: folio 1 and its départs), to which
    ''' a second folio and its départs are added where the program places them. It is opened as
    ''' the program opens a drawing, behind the login.
    ''' </summary>
    Private Sub Ouvrir_schema_deux_folios()
        Appeler(Fenetre, "MAJ_Indice_Revision")
        ' A fresh GUID-named folder per call lets the file keep the name Schema.dwg without
        ' meeting another test's copy; File.Copy does not create folders and throws if the target
        ' exists, hence the CreateDirectory first.
        Str_Schema = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"), "Schema.dwg")
        Directory.CreateDirectory(Path.GetDirectoryName(Str_Schema))
        File.Copy(New Class_Logiciel_DRANERO_Applicad().Path_Schema_Elec_Modele_Dwg(), Str_Schema)
        ' The database starts empty (no default drawing) so that ReadDwgFile fills it with the
        ' copied model; it is disposed only after SaveAs has written it back.
        Using db As New Teigha.DatabaseServices.Database(False, False)
            db.ReadDwgFile(Str_Schema, Teigha.DatabaseServices.FileOpenMode.OpenForReadAndAllShare, False, Nothing)
            Using BD As New Class_BD_Schema, Insertion As New Class_Insertion_Modification_Schema
                ' The frame is inserted first, so the départ positions asked of the same database
                ' below are computed with the new folio already in it.
                Insertion.Insertion_Bloc_Model_Space(db, BD.Str_Bloc_Folios, BD.Point_3D_Insertion_Nouveau_Folio(db))
                ' n runs from 1 to the number of départs per folio, each départ going to the
                ' position BD gives for column n.
                For n = 1 To BD.Int_Nombre_départ_par_folio
                    Insertion.Insertion_Bloc_Model_Space(db, BD.Str_Bloc_Départ, BD.Point_3D_Insertion_Départ(db, n))
                Next
            End Using
            db.SaveAs(Str_Schema, Teigha.DatabaseServices.DwgVersion.Current)
        End Using
        ' Reopened through the program's own Open command, so the window's tree, grid and fields
        ' are built from the saved file.
        Rouvrir()
    End Sub

    Private Sub Rouvrir()
        ' Cleared before opening so the command starts from an unmodified window, with only the
        ' file path queued as an answer.
        Fenetre.Bool_modification_du_dwg = False
        Repondre(Str_Schema)
        Cliquer("OuvrirToolStripMenuItem_Click")
        ' A leftover answer means the file dialog never took the path, and the test stops here.
        Assert.AreEqual(0, Reponses_restantes())
    End Sub

    Private Sub Enregistrer_et_rouvrir()
        ' The OK is queued for the save command; if it is not taken there, Rouvrir's check of
        ' remaining answers fails.
        Repondre("OK")
        Cliquer("EnregistrerToolStripButton_Click")
        Rouvrir()
    End Sub

    ''' <summary>The grid row of départ Int_depart of folio Int_folio (0: the folio's gray row).</summary>
    Private Function Rangee(Int_folio As Integer, Int_depart As Integer) As Integer
        ' Counts gray NOM_DEPART cells, the folio header rows. With nine départs per folio the
        ' gray rows are 0 and 10, so Rangee(2, 1) reaches the count of 2 at row 10 and returns 11;
        ' a folio beyond the last gives -1, and Int_depart is not checked against the folio's
        ' length.
        Dim Int_rangee As Integer = -1
        Dim Int_numero As Integer = 0
        Dim G = Fenetre.DataGridView_Départs
        For i = 0 To G.RowCount - 1
            If G.Item("NOM_DEPART", i).Style.BackColor = Color.Gray Then Int_numero += 1 : Int_rangee = i
            If Int_numero = Int_folio Then Return Int_rangee + Int_depart
        Next
        Return -1
    End Function

    Private Function Valeurs(Int_rangee As Integer, ParamArray Colonnes() As String) As String
        ' Cells are joined with "|", and an empty cell adds nothing between its bars: seven empty
        ' columns give "||||||".
        Return String.Join("|", Colonnes.Select(Function(c) CStr(Fenetre.DataGridView_Départs.Item(c, Int_rangee).Value)))
    End Function

    <Test>
    Public Sub Modifier_un_depart_change_le_dessin()
        Ouvrir_schema_deux_folios()
        ' The départs' references, which the grid does not show, are kept through a save.
        Dim Xml = XDocument.Load(Str_Schema)
        ' Each REFERENCE2 or REFERENCE3 attribute gets "R" plus the last character of its tag, so
        ' "R2" and "R3"; the file is then saved and reopened so the program reads these values
        ' that the grid never shows.
        For Each A In Xml.Descendants("Attribute").Where(Function(x) x.@tag = "REFERENCE2" OrElse x.@tag = "REFERENCE3")
            A.@text = "R" & Right(A.@tag, 1)
        Next
        Xml.Save(Str_Schema)
        Rouvrir()
        Dim G = Fenetre.DataGridView_Départs
        ' The first départ row under folio 2's gray row.
        Dim r = Rangee(2, 1)
        ' Each entry is split at "=", so no value may contain one; the description holds three
        ' parts separated by " # ", the form Couper_Texte_en_3_en_fonction_hastag splits.
        Dim Saisie = {"NOM_DEPART=D201", "DESCRIPTION=Eclairage # Bureau # Etage 1", "TYPE_CABLE=U-1000 R2V", "CABLE=3G2,5", "COMMENTAIRE=Tri 16A",
                       "TYPE_PROTECTION=Tri", "PROTECTION=Disjoncteur", "REPERE=Q201", "INTENSITE=16A", "DIFFERENTIEL=30mA", "ACCESSOIRE_PROTECTION=Bobine MX",
                       "REPERE_ACCESSOIRE_PROTECTION=MX201", "APRES_PROT=Contacteur", "REPERE_APRES_PROT=KM201", "RACCORDEMENT=Bornes", "REPERE_RACCORDEMENT=X201", "AMONT_RAC=Sur JDB Aval"}
        For Each Valeur In Saisie
            G(Valeur.Split("="c)(0), r).Value = Valeur.Split("="c)(1)
        Next
        ' Typing into the cells alone must mark the drawing modified, before any save.
        Assert.IsTrue(Fenetre.Bool_modification_du_dwg)
        ' The row index r is reused after the reopen, which holds only while the rebuilt grid
        ' keeps the same row order.
        Enregistrer_et_rouvrir()

        ' The drawing read back gives every value typed.
        Assert.AreEqual(Saisie, Saisie.Select(Function(v) v.Split("="c)(0) & "=" & CStr(G(v.Split("="c)(0), r).Value)).ToArray())
        ' The saved départ is found by its NOM_DEPART text; Single fails if no block, or more than
        ' one, carries D201.
        Dim Depart = XDocument.Load(Str_Schema).Descendants("BlockReference").Single(Function(B) B.Elements("Attribute").Any(Function(A) A.@tag = "NOM_DEPART" AndAlso A.@text = "D201"))
        Assert.AreEqual({"R2", "R3"}, {"REFERENCE2", "REFERENCE3"}.Select(Function(t) Depart.Elements("Attribute").Single(Function(A) A.@tag = t).@text).ToArray())
        ' The protection is drawn in its départ's column.
        Using Outils As New Class_Outils_Schema
            Dim db = Champ(Fenetre, "db")
            ' 148.5 is half of 297, the spacing of départ columns, so the protection block must
            ' sit at the middle of its départ's column.
            Assert.AreEqual(Outils.Position_X_Bloc_Handle(db, G("HANDLE_DEPART", r).Value) + 148.5, Outils.Position_X_Bloc_Handle(db, G("HANDLE_PROTECTION", r).Value))
        End Using

        ' A cleared cell takes its block away.
        G("APRES_PROT", r).Value = ""
        Enregistrer_et_rouvrir()
        ' Clearing the element also empties its mark, while the connection cells beside them keep
        ' their values.
        Assert.AreEqual("||Bornes|X201", Valeurs(r, "APRES_PROT", "REPERE_APRES_PROT", "RACCORDEMENT", "REPERE_RACCORDEMENT"))
    End Sub

    ''' <summary>The busbar dialog's fields, upstream, downstream, then its protection row.</summary>
    Private Function Lire_JDB(F As Form_JDB_Schema_Elec) As String
        ' Fourteen dialog fields followed by seven cells of the protection grid's first row, 21
        ' values joined by "|", the layout of the strings compared below.
        Return String.Join("|", {F.ComboBox_JDB_Amont_Type.Text, F.ComboBox_JDB_Amont_Symbole.Text, F.ComboBox_JDB_Amont_Element_Apres_prot.Text, F.TextBox_JDB_Amont_Element_Apres_Prot.Text,
                                 F.TextBox_JDB_AMONT_Reperer_Arrivée_Folio.Text, F.TextBox_Amont_Reperer_JDB.Text, F.TextBox_JDB_Amont_Repere_Depart_Folio.Text,
                                 F.ComboBox_JDB_AVAL_Type.Text, F.ComboBox_JDB_Aval_Symbole_JDB.Text, F.ComboBox_JDB_Aval_Element_Apres_Prot.Text, F.TextBox_JDB_Aval_Repere_Apres_Prot.Text,
                                 F.TextBox_JDB_Aval_Repere_Arrivée_Folio.Text, F.TextBox_JDB_Aval_Nom_JDB.Text, F.TextBox_JDB_Aval_Repere_Depart_Folio.Text}.Concat(
                           From c In {"TYPE_PROTECTION", "PROTECTION", "REPERE", "INTENSITE", "ACCESSOIRE_PROTECTION", "REPERE_ACCESSOIRE_PROTECTION", "AMONT_RAC"} Select CStr(F.DataGridView_Protection.Item(c, 0).Value)))
    End Function

    ''' <summary>Clicks the busbar button of a folio row; the dialog is answered by Reponse.</summary>
    Private Sub Dialogue_JDB(Int_folio As Integer, Reponse As Action(Of Form_JDB_Schema_Elec))
        ' The typed handler is wrapped so it can be queued as an Action(Of Form); the shown form
        ' is passed on as a Form_JDB_Schema_Elec.
        Repondre(New Action(Of Form)(Sub(F) Reponse(F)))
        ' The busbar dialog is reached by a click event on the DESCRIPTION cell of the folio's
        ' gray row, the column index looked up by name.
        Appeler(Fenetre, "DataGridView_Départs_CellClick", Fenetre.DataGridView_Départs, New DataGridViewCellEventArgs(Fenetre.DataGridView_Départs.Columns("DESCRIPTION").Index, Rangee(Int_folio, 0)))
        Assert.AreEqual(0, Reponses_restantes())
    End Sub

    <Test>
    Public Sub Jeux_de_barres_lus_modifies_copies()
        Ouvrir_schema_deux_folios()
        Dialogue_JDB(1, Sub(F)
                            F.ComboBox_JDB_Amont_Type.Text = "Tri"
                            F.ComboBox_JDB_Amont_Symbole.Text = "Amont Depart"
                            F.ComboBox_JDB_Amont_Element_Apres_prot.Text = "Contacteur"
                            F.TextBox_JDB_Amont_Element_Apres_Prot.Text = "KM0"
                            F.TextBox_JDB_AMONT_Reperer_Arrivée_Folio.Text = "F0"
                            F.TextBox_Amont_Reperer_JDB.Text = "JDB1"
                            F.TextBox_JDB_Amont_Repere_Depart_Folio.Text = "F2"
                            F.ComboBox_JDB_AVAL_Type.Text = "Tri"
                            F.ComboBox_JDB_Aval_Symbole_JDB.Text = "Aval Depart"
                            F.ComboBox_JDB_Aval_Element_Apres_Prot.Text = "Voyant"
                            F.TextBox_JDB_Aval_Repere_Apres_Prot.Text = "H1"
                            F.TextBox_JDB_Aval_Repere_Arrivée_Folio.Text = "A1"
                            F.TextBox_JDB_Aval_Nom_JDB.Text = "JDB1.1"
                            F.TextBox_JDB_Aval_Repere_Depart_Folio.Text = "D1"
                            ' Columns and values pair by index k, 0 to 6, all in the protection
                            ' grid's first row.
                            Dim Colonnes = {"TYPE_PROTECTION", "PROTECTION", "REPERE", "INTENSITE", "ACCESSOIRE_PROTECTION", "REPERE_ACCESSOIRE_PROTECTION", "AMONT_RAC"}
                            Dim Valeurs = {"Tri", "Interrupteur", "Q0", "63A", "Contact NO", "NO0", "General Sur JDB"}
                            For k = 0 To 6
                                F.DataGridView_Protection.Item(Colonnes(k), 0).Value = Valeurs(k)
                            Next
                            F.Button_OK.PerformClick()
                        End Sub)
        ' Saved and reopened, so the next read of the dialog comes from the file and not from the
        ' window's memory.
        Enregistrer_et_rouvrir()
        ' Read back, then the downstream symbol is changed with its element emptied: "Aucun" by default.
        Dim Str_lu As String = ""
        Dialogue_JDB(1, Sub(F)
                            Str_lu = Lire_JDB(F)
                            F.ComboBox_JDB_Aval_Element_Apres_Prot.Text = ""
                            F.ComboBox_JDB_Aval_Symbole_JDB.Text = "Aval Continuite"
                            F.Button_OK.PerformClick()
                        End Sub)
        ' Every one of the 21 values typed in the first dialog comes back after the save.
        Assert.AreEqual("Tri|Amont Depart|Contacteur|KM0|F0|JDB1|F2|Tri|Aval Depart|Voyant|H1|A1|JDB1.1|D1|Tri|Interrupteur|Q0|63A|Contact NO|NO0|General Sur JDB", Str_lu)

        ' Folio 1's busbars copied onto folio 2.
        Dim G = Fenetre.DataGridView_Départs
        ' Selection is cleared each time, so copy and paste each act on the one gray cell of their
        ' folio.
        G.ClearSelection()
        G("NOM_DEPART", Rangee(1, 0)).Selected = True
        Cliquer("CopierJeuDeBarreToolStripMenuItem_Click")
        G.ClearSelection()
        G("NOM_DEPART", Rangee(2, 0)).Selected = True
        Cliquer("CollerJeuDeBarreToolStripMenuItem_Click")
        Enregistrer_et_rouvrir()
        Dialogue_JDB(2, Sub(F)
                            Str_lu = Lire_JDB(F)
                            F.Button_Cancel.PerformClick()
                        End Sub)
        ' Same as the first read except fields 9 and 10, Aval Continuite and Aucun: the second
        ' dialog's edits were saved and then copied to folio 2.
        Assert.AreEqual("Tri|Amont Depart|Contacteur|KM0|F0|JDB1|F2|Tri|Aval Continuite|Aucun|H1|A1|JDB1.1|D1|Tri|Interrupteur|Q0|63A|Contact NO|NO0|General Sur JDB", Str_lu)
    End Sub

    ''' <summary>
    ''' The grid commands act on the selection, so it is cleared and then set to the given columns
    ''' of a single row.
    ''' </summary>
    Private Sub Selectionner(G As DataGridView, Int_rangee As Integer, ParamArray Colonnes() As String)
        G.ClearSelection()
        For Each Colonne In Colonnes
            G(Colonne, Int_rangee).Selected = True
        Next
    End Sub

    Private Sub Touche(Str_handler As String, G As DataGridView, Caractere As Char)
        ' Chr(3), Chr(22) and Chr(24) are the characters KeyPress receives for Ctrl+C, Ctrl+V and
        ' Ctrl+X.
        Appeler(Fenetre, Str_handler, G, New KeyPressEventArgs(Caractere))
    End Sub

    <Test>
    Public Sub Outils_des_grilles()
        Ouvrir_schema_deux_folios()
        Dim G = Fenetre.DataGridView_Départs
        Dim r = Rangee(1, 1)
        For Each Valeur In {"NOM_DEPART=D101", "DESCRIPTION=Prises", "TYPE_PROTECTION=Mono", "PROTECTION=Disjoncteur", "REPERE=Q101", "RACCORDEMENT=Bornes", "REPERE_RACCORDEMENT=X101"}
            G(Valeur.Split("="c)(0), r).Value = Valeur.Split("="c)(1)
        Next
        ' Nothing copied yet: pasting a line changes nothing.
        Fenetre.int_row_ligne_copier = -1
        Selectionner(G, r, "NOM_DEPART")
        ' The line paste on the menu, tried while the copied-line index is -1.
        Cliquer("ToolStripMenuItem1_Click")
        Assert.AreEqual("D101", G("NOM_DEPART", r).Value)

        ' Lines: duplicate down, then up, copy and paste, delete.
        Cliquer("ToolStripMenuItem_dupliquer_aval_Click")
        G("NOM_DEPART", r + 1).Value = "D102"
        Selectionner(G, r + 1, "NOM_DEPART")
        Cliquer("ToolStripMenuItem_dupliquer_amont_Click")
        ' Row r+1 is copied and pasted onto r+2, and r+1 is then emptied by the delete, which
        ' gives the "||||||" row below.
        Cliquer("CopierLigneToolStripMenuItem_Click")
        Selectionner(G, r + 2, "DESCRIPTION")
        Cliquer("ToolStripMenuItem1_Click")
        Selectionner(G, r + 1, "CABLE")
        Cliquer("ToolStripMenuItem_supp_Click")
        ' Cells: Ctrl+C and Ctrl+V, Ctrl+X and the menu's paste, the menu's copy and Ctrl+V.
        Selectionner(G, r, "NOM_DEPART", "DESCRIPTION")
        ' D102 and Prises are copied from row r and pasted into r+3 from its NOM_DEPART cell,
        ' filling two cells across; the cut then empties r+2's description and its Prises goes to
        ' r+4.
        Touche("DataGridView_Départs_KeyPress", G, Chr(3))
        Selectionner(G, r + 3, "NOM_DEPART")
        Touche("DataGridView_Départs_KeyPress", G, Chr(22))
        Selectionner(G, r + 2, "DESCRIPTION")
        Touche("DataGridView_Départs_KeyPress", G, Chr(24))
        Selectionner(G, r + 4, "DESCRIPTION")
        Cliquer("CollerToolStripMenuItem_Click")
        Selectionner(G, r + 3, "NOM_DEPART")
        Cliquer("CopierToolStripMenuItem_Click")
        ' Mono opens an edit of the current cell on the keystroke itself: what is pasted stays when it ends.
        G.CurrentCell = G("NOM_DEPART", r + 4)
        G.BeginEdit(False)
        Touche("DataGridView_Départs_KeyPress", G, Chr(22))
        G.EndEdit()
        Enregistrer_et_rouvrir()
        Dim Colonnes = {"NOM_DEPART", "DESCRIPTION", "TYPE_PROTECTION", "PROTECTION", "REPERE", "RACCORDEMENT", "REPERE_RACCORDEMENT"}
        ' The five rows r to r+4 after the steps traced above, read back from the saved file.
        Assert.AreEqual({"D102|Prises|Mono|Disjoncteur|Q101|Bornes|X101", "||||||", "D102||Mono|Disjoncteur|Q101|Bornes|X101", "D102|Prises|||||", "D102|Prises|||||"},
                        Enumerable.Range(r, 5).Select(Function(k) Valeurs(k, Colonnes)).ToArray())

        ' The revision grid: the menu's copy and paste, Ctrl+X and Ctrl+V.
        Dim Indice = Fenetre.DataGridView_Indice
        ' Rows A, B and C already carry their letters; only date, description and drawer are
        ' filled.
        Indice("Column_Date", 0).Value = "01/12/2026"
        Indice("Column_Description", 0).Value = "Création"
        Indice("Column_Dessiné", 1).Value = "JD"
        Selectionner(Indice, 0, "Column_Date", "Column_Description")
        ' Copy of row 0's date and description, pasted from row 1's date, which fills both cells
        ' of row B; JD is then cut from B and pasted into C.
        Cliquer("ToolStripMenuItem2_Click")
        Selectionner(Indice, 1, "Column_Date")
        Cliquer("ToolStripMenuItem3_Click")
        Selectionner(Indice, 1, "Column_Dessiné")
        Touche("DataGridView_Indice_KeyPress", Indice, Chr(24))
        Selectionner(Indice, 2, "Column_Dessiné")
        Touche("DataGridView_Indice_KeyPress", Indice, Chr(22))
        Assert.AreEqual({"A|01/12/2026|Création|", "B|01/12/2026|Création|", "C|||JD"},
                        Enumerable.Range(0, 3).Select(Function(k) String.Join("|", From c In {"Column_Indice", "Column_Date", "Column_Description", "Column_Dessiné"} Select CStr(Indice(c, k).Value))).ToArray())
    End Sub

    ''' <summary>A grid like the départ grid: a handle column, two text columns, a gray first row.</summary>
    Private Function Grille_essai() As DataGridView
        ' With no placeholder row for new entries, RowCount is exactly the three rows added.
        Dim Grille As New DataGridView With {.AllowUserToAddRows = False}
        Grille.Columns.Add("HANDLE_DEPART", "HANDLE_DEPART")
        Grille.Columns.Add("NOM_DEPART", "NOM_DEPART")
        Grille.Columns.Add("DESCRIPTION", "DESCRIPTION")
        Grille.Rows.Add("F1", "Jeux de barres : Folio 1", "Modifier")
        Grille.Rows.Add("A1", "D1", "Eclairage")
        Grille.Rows.Add("A2", "D2", "Prises")
        For j = 0 To 2
            ' Every cell of row 0 is gray, the mark of a folio row that the tools must leave
            ' alone.
            Grille.Item(j, 0).Style.BackColor = Color.Gray
        Next
        Return Grille
    End Function

    Private Function Ligne(Grille As DataGridView, i As Integer) As String
        Return String.Join("|", From j In Enumerable.Range(0, Grille.ColumnCount) Select CStr(Grille.Item(j, i).Value))
    End Function

    <Test>
    Public Sub Outils_ne_touchent_ni_lignes_grises_ni_handles()
        Dim Outils As New Class_Outils
        Dim Grille = Grille_essai()
        For Each Cellule As DataGridViewCell In From R As DataGridViewRow In Grille.Rows, C As DataGridViewCell In R.Cells Select C
            Cellule.Selected = True
        Next
        ' With every cell selected, only non-gray, non-handle cells are emptied: row 1 keeps its
        ' handle A1.
        Outils.Suppresion_valeur_cellule_Datagridview(Grille)
        Assert.AreEqual("F1|Jeux de barres : Folio 1|Modifier", Ligne(Grille, 0))
        Assert.AreEqual("A1||", Ligne(Grille, 1))

        Grille = Grille_essai()
        Grille.ClearSelection()
        ' Item takes the column first: this is NOM_DEPART of row 1.
        Grille.Item(1, 1).Selected = True
        Outils.Dupliquer_Ligne_Amont_Datagridview(Grille)
        Outils.Dupliquer_Ligne_Aval_Datagridview(Grille)
        Assert.AreEqual("F1|Jeux de barres : Folio 1|Modifier", Ligne(Grille, 0))
        ' Duplicating upward stops at the gray row; duplicating downward copies D1 and Eclairage
        ' into row 2 and leaves that row's handle A2 in place.
        Assert.AreEqual("A2|D1|Eclairage", Ligne(Grille, 2))
        ' A gray line is not copied: the line copied before stays.
        Dim Int_ligne As Integer = 1
        Grille.ClearSelection()
        Grille.Item(2, 0).Selected = True
        Outils.Copier_Ligne_Datagridview(Grille, Int_ligne)
        ' The index of the line copied earlier is left at 1 when the selection lies on the gray
        ' row.
        Assert.AreEqual(1, Int_ligne)
        Outils.Effacer_Ligne_Datagridview(Grille)
        Assert.AreEqual("F1|Jeux de barres : Folio 1|Modifier", Ligne(Grille, 0))
    End Sub

    <Test>
    Public Sub Coller_sans_copie_ne_change_rien()
        Dim Outils As New Class_Outils
        Dim Grille = Grille_essai()
        Grille.ClearSelection()
        Grille.Item(1, 2).Selected = True
        ' Nothing held and a line index of -1 both mean nothing to paste, so row 2 stays as built.
        Outils.Coller_Datagridview(Grille, 0, Nothing)
        Outils.Coller_Ligne_Datagridview(Grille, -1)
        Assert.AreEqual("A2|D2|Prises", Ligne(Grille, 2))
    End Sub

    <Test>
    Public Sub Texte_coupe_en_trois_au_diese()
        Dim Outils As New Class_Outils
        ' Parts are taken at " # ", numbered from 1.
        Assert.AreEqual({"A", "B", "C"}, {1, 2, 3}.Select(Function(n) Outils.Couper_Texte_en_3_en_fonction_hastag("A # B # C", n)).ToArray())
        ' The reader gives " # B" when the first attribute is empty.
        Assert.AreEqual({"", "B", ""}, {1, 2, 3}.Select(Function(n) Outils.Couper_Texte_en_3_en_fonction_hastag(" # B", n)).ToArray())
        ' Beyond the second separator the rest stays in part 3, and a missing text gives "".
        Assert.AreEqual("C # D", Outils.Couper_Texte_en_3_en_fonction_hastag("A # B # C # D", 3))
        Assert.AreEqual("", Outils.Couper_Texte_en_3_en_fonction_hastag(Nothing, 1))
    End Sub

    <Test>
    Public Sub Tri_numerique_sur_deux_colonnes()
        Dim Grille As New DataGridView With {.AllowUserToAddRows = False}
        Grille.Columns.Add("Column_X", "Column_X")
        Grille.Columns.Add("Column_Y", "Column_Y")
        Grille.Rows.Add(1000.0, 0.0)
        Grille.Rows.Add(297.0, 1330.0)
        Grille.Rows.Add(297.0, 265.5)
        Dim Outils As New Class_Outils
        ' Sorted by X, then by Y, as numbers: as text "1000" would come before "297", and "1330"
        ' before "265.5".
        Outils.Trier_Datagridview_Deux_Colonnes(Grille, "Column_X", "Column_Y")
        ' The invariant culture keeps "." as the decimal separator whatever the machine's culture.
        Assert.AreEqual({"297|265.5", "297|1330", "1000|0"}, Enumerable.Range(0, 3).Select(Function(i) String.Format(Globalization.CultureInfo.InvariantCulture, "{0}|{1}", Grille.Item(0, i).Value, Grille.Item(1, i).Value)).ToArray())
    End Sub

    <Test>
    Public Sub Fichier_en_cours_d_utilisation()
        Dim Outils As New Class_Outils
        Dim Str_Path = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".xlsx")
        ' A file that does not exist is not in use; while the stream holds it with FileShare.None
        ' it is, and once the stream is disposed it is free again.
        Assert.IsFalse(Outils.FileInUse(Str_Path))
        Using Fichier As New FileStream(Str_Path, FileMode.Create, FileAccess.ReadWrite, FileShare.None)
            Assert.IsTrue(Outils.FileInUse(Str_Path))
        End Using
        Assert.IsFalse(Outils.FileInUse(Str_Path))
        File.Delete(Str_Path)
    End Sub

End Class
