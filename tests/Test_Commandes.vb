Imports Teigha.DatabaseServices
Imports ZenneLin

''' <summary>
''' Checks, layout-plan import, cable-label export, help and quit, and the other commands of the
''' toolbars and menus.
''' </summary>
<TestFixture>
Public Class Test_Commandes

    Private ReadOnly Property Departs As DataGridView
        Get
            Return Fenetre.DataGridView_Départs
        End Get
    End Property

    ''' <summary>Fills départ cells as a drawing read would, without the grid's edit handler.</summary>
    Private Sub Remplir(Int_ligne As Integer, ParamArray Colonnes_valeurs() As String)
        Fenetre.bool_modif_Datagridview = False
        For i = 0 To Colonnes_valeurs.Length - 1 Step 2
            Departs.Item(Colonnes_valeurs(i), Int_ligne).Value = Colonnes_valeurs(i + 1)
        Next
        Fenetre.bool_modif_Datagridview = True
    End Sub

    ''' <summary>A layout plan: three cable labels, C1 to C3, and one block of another kind.</summary>
    Private Function Plan_d_implantations() As String
        Dim Str_Path As String = Fichier_test("Plan.dwg")
        Dim Repere = Function(Str_repere As String, Str_section As String, Str_commentaire As String, X As Integer) _
            String.Format("<BlockReference name=""REPERE_CABLE"" x=""{0}"" y=""0""><Attribute tag=""NOM_DEPART"" text=""{1}"" /><Attribute tag=""CABLE"" text=""{2}"" />" &
                          "<Attribute tag=""TYPE_CABLE"" text=""U-1000 R2V"" /><Attribute tag=""DESCRIPTION"" text=""Prises {1}"" /><Attribute tag=""PUISSANCE"" text=""2 kW"" />" &
                          "<Attribute tag=""LONGUEUR"" text=""25"" /><Attribute tag=""COMMENTAIRE"" text=""{3}"" /></BlockReference>", X, Str_repere, Str_section, Str_commentaire)
        File.WriteAllText(Str_Path,
            "<Drawing version=""1""><Blocks><Block name=""*Model_Space"">" &
            Repere("C1", "3G2.5", "mono", 0) & Repere("C2", "5G6", "tetra", 100) & Repere("C3", "3G1.5", "", 200) &
            "<BlockReference name=""AUTRE"" x=""300"" y=""0""><Attribute tag=""NOM_DEPART"" text=""X9"" /></BlockReference>" &
            "</Block><Block name=""REPERE_CABLE"" /><Block name=""AUTRE"" /></Blocks>" &
            "<Layouts><Layout name=""Model"" tabOrder=""0"" block=""*Model_Space"" /></Layouts></Drawing>")
        Return Str_Path
    End Function

    ''' <summary>Drops a row of the plan's list on a départ row, as the mouse would.</summary>
    Private Sub Deposer(Form_Import As Form_Import_Depuis_Plan_Dimplantations, Int_ligne_plan As Integer, Int_ligne_depart As Integer)
        Dim Cellule As Rectangle = Departs.GetCellDisplayRectangle(Departs.Columns("NOM_DEPART").Index, Int_ligne_depart, False)
        Dim Point_ecran As Point = Departs.PointToScreen(New Point(Cellule.X + 2, Cellule.Y + 2))
        Dim Glisser As New DragEventArgs(Form_Import.Donnees_cable(Int_ligne_plan), 0, Point_ecran.X, Point_ecran.Y, DragDropEffects.Copy, DragDropEffects.Copy)
        Appeler(Fenetre, "DataGridView_Départs_DragDrop", Departs, Glisser)
    End Sub

    <TearDown>
    Public Sub Fermer_import()
        Fenetre.My_Form_Import_depuis_plan.Hide()
    End Sub

    '=============================== Checks ===============================

    <Test>
    Public Sub Verifier_le_type_de_protection_contre_le_commentaire()
        Ouvrir(Schema(1))
        Remplir(1, "TYPE_PROTECTION", "Mono", "COMMENTAIRE", "Tri 32A")
        Remplir(2, "TYPE_PROTECTION", "Tri", "COMMENTAIRE", "tri")
        Remplir(3, "TYPE_PROTECTION", "Tétra", "COMMENTAIRE", "Tétra 32A")
        Repondre("OK")
        Cliquer("ToolStripMenuItem_Descrption_Type_Verif_Click")
        Assert.IsTrue(Fenetre.ToolStripMenuItem_Descrption_Type_Verif.Checked)
        Assert.AreEqual(Color.LightCoral, Departs.Item("TYPE_PROTECTION", 1).Style.BackColor)
        Assert.AreNotEqual(Color.LightCoral, Departs.Item("TYPE_PROTECTION", 2).Style.BackColor)
        Assert.AreNotEqual(Color.LightCoral, Departs.Item("TYPE_PROTECTION", 3).Style.BackColor)
        Assert.AreEqual(0, Reponses_restantes)

        ' Unchecking gives the marked cell its row's colour back.
        Cliquer("ToolStripMenuItem_Descrption_Type_Verif_Click")
        Assert.IsFalse(Fenetre.ToolStripMenuItem_Descrption_Type_Verif.Checked)
        Assert.AreEqual(Departs.Item("DESCRIPTION", 1).Style.BackColor, Departs.Item("TYPE_PROTECTION", 1).Style.BackColor)

        ' The tools tab's check button switches the check on and runs it.
        Repondre("OK")
        Cliquer("Button_verif_NC_Click")
        Assert.IsTrue(Fenetre.ToolStripMenuItem_Descrption_Type_Verif.Checked)
        Assert.AreEqual(Color.LightCoral, Departs.Item("TYPE_PROTECTION", 1).Style.BackColor)

        ' Corrected, then checked again from the tools tab: no mark is left.
        Remplir(1, "COMMENTAIRE", "Mono 16A")
        Repondre("OK")
        Cliquer("Button_verif_NC_Click")
        Assert.IsTrue(Fenetre.ToolStripMenuItem_Descrption_Type_Verif.Checked)
        Assert.AreEqual(Departs.Item("DESCRIPTION", 1).Style.BackColor, Departs.Item("TYPE_PROTECTION", 1).Style.BackColor)
        Assert.AreEqual(0, Reponses_restantes)
        Cliquer("ToolStripMenuItem_Descrption_Type_Verif_Click")
    End Sub

    '========================== Layout-plan import ==========================

    <Test>
    Public Sub Importer_les_cables_du_plan_d_implantations()
        Ouvrir(Schema(1))
        Remplir(3, "NOM_DEPART", "C3")
        Dim Form_Import = Fenetre.My_Form_Import_depuis_plan
        Dim Plan = Form_Import.DataGridView_Plan
        Repondre(Plan_d_implantations())
        Cliquer("ToolStripMenuItem_open_verif_Click")

        ' The cable labels only, with their attributes; C3 is already a départ.
        Assert.IsTrue(Form_Import.Visible)
        Assert.AreEqual(3, Plan.RowCount)
        Assert.AreEqual("C2", Plan.Item("Column_Reperer", 1).Value)
        Assert.AreEqual("5G6", Plan.Item("Column_Section", 1).Value)
        Assert.AreEqual(Color.LightGreen, Plan.Rows(2).DefaultCellStyle.BackColor)
        Assert.AreEqual(Color.White, Plan.Rows(0).DefaultCellStyle.BackColor)

        ' C1 dragged onto the first départ: its seven values, and a standard protection since its
        ' comment reads mono.
        Deposer(Form_Import, 0, 1)
        Assert.AreEqual("C1", Departs.Item("NOM_DEPART", 1).Value)
        Assert.AreEqual("3G2.5", Departs.Item("CABLE", 1).Value)
        Assert.AreEqual("U-1000 R2V", Departs.Item("TYPE_CABLE", 1).Value)
        Assert.AreEqual("Prises C1", Departs.Item("DESCRIPTION", 1).Value)
        Assert.AreEqual("2 kW", Departs.Item("PUISSANCE", 1).Value)
        Assert.AreEqual("25", Departs.Item("LONGUEUR", 1).Value)
        Assert.AreEqual("Mono", Departs.Item("TYPE_PROTECTION", 1).Value)
        Assert.AreEqual("Disjoncteur", Departs.Item("PROTECTION", 1).Value)
        Assert.AreEqual(Color.LightGreen, Plan.Rows(0).DefaultCellStyle.BackColor)

        ' C2 checked: with no départ selected nothing is imported, then from the selected one on.
        Plan.Item("Column_CheckBox", 1).Value = True
        Departs.ClearSelection()
        Appeler(Form_Import, "Button_Importer_Click", Nothing, EventArgs.Empty)
        Assert.IsNull(Departs.Item("NOM_DEPART", 2).Value)
        Departs.CurrentCell = Departs.Item("NOM_DEPART", 2)
        Appeler(Form_Import, "Button_Importer_Click", Nothing, EventArgs.Empty)
        Assert.AreEqual("C2", Departs.Item("NOM_DEPART", 2).Value)
        Assert.AreEqual("5G6", Departs.Item("CABLE", 2).Value)
        Assert.AreEqual("Prises C2", Departs.Item("DESCRIPTION", 2).Value)
        Assert.AreEqual(Color.LightGreen, Plan.Rows(1).DefaultCellStyle.BackColor)

        ' Closing only hides the list, which stays for the next import.
        Form_Import.Close()
        Assert.IsFalse(Form_Import.IsDisposed)
    End Sub

    <Test>
    Public Sub Sans_departs_types_le_depot_ne_remplit_pas_la_protection()
        Ouvrir(Schema(1))
        Dim Form_Import = Fenetre.My_Form_Import_depuis_plan
        Repondre(Plan_d_implantations())
        Cliquer("ToolStripMenuItem_open_verif_Click")
        Cliquer("ToolStripMenuItem_Inserer_des_départs_types_Click")
        Try
            Assert.IsFalse(Fenetre.ToolStripMenuItem_Inserer_des_départs_types.Checked)
            Deposer(Form_Import, 0, 1)
            Assert.AreEqual("C1", Departs.Item("NOM_DEPART", 1).Value)
            Assert.IsNull(Departs.Item("TYPE_PROTECTION", 1).Value)
            Assert.IsNull(Departs.Item("PROTECTION", 1).Value)
        Finally
            Cliquer("ToolStripMenuItem_Inserer_des_départs_types_Click")
        End Try
        Assert.IsTrue(Fenetre.ToolStripMenuItem_Inserer_des_départs_types.Checked)
    End Sub

    <Test>
    Public Sub Plan_annule_ou_sans_repere_n_ouvre_pas_la_liste()
        Ouvrir(Schema(1))
        Repondre("Cancel")
        Cliquer("ToolStripMenuItem_open_verif_Click")
        Assert.IsFalse(Fenetre.bool_Import_plan_implantations)
        ' A drawing with no cable label: told, and no list.
        Repondre(Schema(1), "OK")
        Cliquer("ToolStripMenuItem_open_verif_Click")
        Assert.IsFalse(Fenetre.bool_Import_plan_implantations)
        Assert.IsFalse(Fenetre.My_Form_Import_depuis_plan.Visible)
        Assert.AreEqual(0, Reponses_restantes)
    End Sub

    '========================== Cable-label export ==========================

    <Test>
    Public Sub Exporter_les_reperes_de_cables_dans_leur_dessin()
        Dim Str_Schema As String = Schema(1)
        Ouvrir(Str_Schema)
        Remplir(1, "NOM_DEPART", "D1")
        Remplir(2, "NOM_DEPART", "D2", "CABLE", "3G2.5")
        Remplir(5, "DESCRIPTION", "Eclairage")
        Dim Str_Reperes As String = Fichier_test("Reperes.dwg")
        Dim Str_Schema_avant As String = File.ReadAllText(Str_Schema)
        ' The label offered first is kept; the box for a company block stays empty.
        Repondre(New Action(Of Form)(Sub(F) DirectCast(F, Form_Export_Carnet_cable).Button_OK.PerformClick()), Str_Reperes)
        Cliquer("Button_creation_repere_cable_dwg_Click")

        ' One label per départ row holding something, at 100 times its row.
        Using db_reperes As New Database(False, False)
            db_reperes.ReadDwgFile(Str_Reperes, FileOpenMode.OpenForReadAndAllShare, False, Nothing)
            CollectionAssert.AreEquivalent({100.0, 200.0, 500.0}, References(db_reperes, "REPERE_CABLE").Select(Function(b) b.Position.X))
            ' Each label reads its row's values.
            Dim Repere_D2 = References(db_reperes, "REPERE_CABLE").Single(Function(b) b.Position.X = 200)
            Assert.AreEqual("D2", Attribut(Repere_D2, "NOM_DEPART"))
            Assert.AreEqual("3G2.5", Attribut(Repere_D2, "CABLE"))
        End Using
        ' The open schematic is untouched, in memory and on disk.
        Assert.AreEqual(1, References(Dessin, "FDP_FOLIO").Count)
        Assert.AreEqual(0, References(Dessin, "REPERE_CABLE").Count)
        Assert.AreEqual(Str_Schema_avant, File.ReadAllText(Str_Schema))
    End Sub

    '============================ Help and quit ============================

    <Test>
    Public Sub Aide_tutoriels_et_quitter()
        Cliquer("AideToolStripMenuItem_Click")
        Assert.AreSame(Fenetre.TabPage_Aide, Fenetre.TabControl_Schema.SelectedTab)
        ' Each tutorial button opens the address of its Tag; where no browser opens it, nothing
        ' is raised.
        For Each Bouton In {Fenetre.Button4, Fenetre.Button5, Fenetre.Button6, Fenetre.Button7, Fenetre.Button8, Fenetre.Button9, Fenetre.Button10,
                            Fenetre.Button11, Fenetre.Button12, Fenetre.Button13, Fenetre.Button14, Fenetre.Button15, Fenetre.Button16}
            StringAssert.StartsWith("http://www.tutoriels-cao.example/formation-4", CStr(Bouton.Tag))
            Appeler(Bouton, "OnClick", EventArgs.Empty)
        Next

        ' Quit asks to save a modified drawing; Cancel keeps the window open. The window exists, as
        ' in the program, so that closing it runs its closing events.
        Dim Fenetre_creee As IntPtr = Fenetre.Handle
        Fenetre.Bool_modification_du_dwg = True
        Repondre("Cancel")
        Cliquer("QuitterToolStripMenuItem_Click")
        Assert.AreEqual(0, Reponses_restantes)
        Assert.IsFalse(Fenetre.IsDisposed)
        Fenetre.Bool_modification_du_dwg = False
    End Sub

    '============================ Other commands ============================

    <Test>
    Public Sub Ouvrir_depuis_la_vue_puis_page_de_garde_et_bloc_d_un_dwg()
        Dim Str_Schema As String = Schema(1)
        Fenetre.Bool_modification_du_dwg = False
        Repondre(Str_Schema)
        Cliquer("ToolStripMenuItem_opendwg_Click")
        Assert.IsTrue(Fenetre.bool_open_dwg)
        Assert.AreEqual(Str_Schema, Fenetre.OpenFileDialog_DWG.FileName)
        Assert.AreEqual(1, Noeuds_folios.Count)

        ' The cover page, after the last sheet, its frame taken from the library.
        Cliquer("ToolStripButton2_Click")
        Assert.AreEqual(3370.0, References(Dessin, "FDP_PDG").Single.Position.X)
        Assert.AreEqual(9, References(Dessin, "ELEM_DEPART").Count)
        Assert.AreEqual("Folio 000 - Page de garde", Noeuds_folios(1).Text)

        ' A block of another drawing, after the last sheet; a name that drawing lacks is told.
        Dim Str_DWG As String = Fichier_test("Cadre.dwg")
        File.WriteAllText(Str_DWG, "<Drawing version=""1""><Blocks><Block name=""*Model_Space"" />" &
            "<Block name=""CADRE_CLIENT"" maxX=""2970"" maxY=""2100""><AttributeDefinition tag=""TITRE"" text=""Armoire"" /></Block>" &
            "</Blocks><Layouts><Layout name=""Model"" tabOrder=""0"" block=""*Model_Space"" /></Layouts></Drawing>")
        Repondre(Str_DWG, "CADRE_CLIENT", Str_DWG, "CADRE_CLIENT")
        Cliquer("ToolStripButton_Inserer_dwg_Click")
        Cliquer("ToolStripButton_Inserer_dwg_Click")
        ' Each on a new folio of its own, which the tree lists.
        CollectionAssert.AreEqual({6740.0, 10110.0}, References(Dessin, "CADRE_CLIENT").Select(Function(b) b.Position.X))
        CollectionAssert.AreEqual({0.0, 6740.0, 10110.0}, References(Dessin, "FDP_FOLIO").Select(Function(b) b.Position.X).OrderBy(Function(x) x))
        Assert.AreEqual(4, Noeuds_folios.Count)
        Assert.AreEqual("Armoire", Attribut(References(Dessin, "CADRE_CLIENT")(0), "TITRE"))
        Repondre(Str_DWG, "INCONNU", "OK")
        Cliquer("ToolStripButton_Inserer_dwg_Click")
        Assert.AreEqual(0, Reponses_restantes)
        Assert.AreEqual(0, References(Dessin, "INCONNU").Count)
        Assert.AreEqual(4, Noeuds_folios.Count)
    End Sub

    <Test>
    Public Sub Unifilaire_ou_multifilaire()
        Dim Types = Fenetre.TYPE_PROTECTION.Items
        Cliquer("UnifilaireOuMultifilaireToolStripMenuItem1_Click")
        Assert.IsTrue(Fenetre.UnifilaireOuMultifilaireToolStripMenuItem1.Checked)
        CollectionAssert.Contains(Types, "Unifilaire")
        Cliquer("UnifilaireOuMultifilaireToolStripMenuItem1_Click")
        Assert.IsFalse(Fenetre.UnifilaireOuMultifilaireToolStripMenuItem1.Checked)
        CollectionAssert.DoesNotContain(Types, "Unifilaire")
        CollectionAssert.Contains(Types, "Tétra")
    End Sub

    <Test>
    Public Sub Imprimer_plusieurs_schemas()
        Dim Str_Schema_1 As String = Schema(1)
        Dim Str_Schema_2 As String = Schema(2)
        Repondre("""" & Str_Schema_1 & """ """ & Str_Schema_2 & """", "OK")
        Cliquer("ImprimerPlusieursSchémasToolStripMenuItem_Click")
        StringAssert.StartsWith("%PDF", File.ReadAllText(Path.ChangeExtension(Str_Schema_1, ".pdf")))
        StringAssert.StartsWith("%PDF", File.ReadAllText(Path.ChangeExtension(Str_Schema_2, ".pdf")))
        Assert.AreEqual(0, Reponses_restantes)
    End Sub

End Class
