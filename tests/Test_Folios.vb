Imports Teigha.DatabaseServices
Imports ZenneLin

''' <summary>
''' Schematics made for the tests (opened with the program's Open command, Ouvrir), and what the
''' drawing then holds.
''' </summary>
Friend Module Schemas_Tests

    Private ReadOnly Dossier As String = Path.Combine(Path.GetTempPath(), "ZenneLin_" & Guid.NewGuid.ToString("N"))

    ''' <summary>
    ''' A new path in a folder of the run's own: a file dialog lists the folder it opens in, and a
    ''' crowded one keeps it busy.
    ''' </summary>
    Function Fichier_test(Str_Nom As String) As String
        Directory.CreateDirectory(Dossier)
        Return Path.Combine(Dossier, Path.GetFileNameWithoutExtension(Str_Nom) & "_" & Guid.NewGuid.ToString("N").Substring(0, 8) & Path.GetExtension(Str_Nom))
    End Function

    ''' <summary>
    ''' Writes a schematic of Int_folios folios (frame, legend and nine départs each, 3370 apart,
    ''' as the program lays them out). The other sheet blocks come from the shipped library.
    ''' </summary>
    Function Schema(Int_folios As Integer) As String
        Dim Str_Path As String = Fichier_test("Schema.dwg")
        Dim Modele As New Text.StringBuilder
        For f = 0 To Int_folios - 1
            Dim X As Integer = f * 3370
            Modele.AppendFormat("<BlockReference name=""FDP_FOLIO"" x=""{0}"" y=""0""><Attribute tag=""FOLIO"" text=""{1}"" /><Attribute tag=""NOMFOLIO"" text=""Folio {1}"" /></BlockReference>", X, f + 1)
            Modele.AppendFormat("<BlockReference name=""ELEM_DEPART_LEGENDE"" x=""{0}"" y=""265"" />", X)
            For d = 1 To 9
                Modele.AppendFormat("<BlockReference name=""ELEM_DEPART"" x=""{0}"" y=""265""><Attribute tag=""NOM_DEPART"" text="""" /></BlockReference>", X + 297 * d)
            Next
        Next
        File.WriteAllText(Str_Path,
            "<Drawing version=""1""><Blocks>" &
            "<Block name=""*Model_Space"">" & Modele.ToString & "</Block>" &
            "<Block name=""FDP_FOLIO"" maxX=""2970"" maxY=""2100""><AttributeDefinition tag=""FOLIO"" text="""" /><AttributeDefinition tag=""NOMFOLIO"" text="""" /></Block>" &
            "<Block name=""ELEM_DEPART_LEGENDE"" maxX=""297"" maxY=""100"" />" &
            "<Block name=""ELEM_DEPART"" maxX=""297"" maxY=""100""><AttributeDefinition tag=""NOM_DEPART"" text="""" /></Block>" &
            "</Blocks><Layouts><Layout name=""Model"" tabOrder=""0"" block=""*Model_Space"" /></Layouts></Drawing>")
        Return Str_Path
    End Function

    Function Dessin() As Database
        Return Champ(Fenetre, "db")
    End Function

    ''' <summary>The model-space references of the block, in drawing order.</summary>
    Function References(db As Database, Str_Nom As String) As List(Of BlockReference)
        Dim Liste As New List(Of BlockReference)
        Using ta As Transaction = db.TransactionManager.StartTransaction()
            Using btr As BlockTableRecord = ta.GetObject(DirectCast(db.BlockTableId.GetObject(OpenMode.ForRead), BlockTable)(BlockTableRecord.ModelSpace), OpenMode.ForRead)
                For Each Id As ObjectId In btr
                    Dim Objet = ta.GetObject(Id, OpenMode.ForRead)
                    If TypeOf Objet Is BlockReference AndAlso DirectCast(Objet, BlockReference).Name = Str_Nom Then Liste.Add(Objet)
                Next
            End Using
        End Using
        Return Liste
    End Function

    Function Attribut(Bloc As BlockReference, Str_Tag As String) As String
        For i = 0 To Bloc.AttributeCollection.Count - 1
            Dim Att As AttributeReference = Bloc.AttributeCollection.Item(i).GetObject(OpenMode.ForRead)
            If Att.Tag = Str_Tag Then Return Att.TextString
        Next
        Return Nothing
    End Function

    Function Noeuds_folios() As TreeNodeCollection
        Return Fenetre.TreeView_Folio.Nodes("Noeud_Folios").Nodes
    End Function

End Module

''' <summary>The folio commands of the folio tab.</summary>
<TestFixture>
Public Class Test_Folios

    <Test>
    Public Sub Ajouter_des_folios_a_la_suite()
        Ouvrir(Schema(1))
        Fenetre.ToolStripTextBox_Nbre_folio.Text = "2"
        Cliquer("Nouveau_FOLIO_ToolStripButton_Ajouter_Click")

        Dim db = Dessin()
        CollectionAssert.AreEqual({0.0, 3370.0, 6740.0}, References(db, "FDP_FOLIO").Select(Function(b) b.Position.X).OrderBy(Function(x) x))
        ' Each new folio: its legend in column 0, its nine départs in the next columns.
        CollectionAssert.Contains(References(db, "ELEM_DEPART_LEGENDE").Select(Function(b) b.Position.X).ToList, 6740.0)
        Dim Departs = References(db, "ELEM_DEPART").Where(Function(b) b.Position.X > 6740).Select(Function(b) b.Position.X).OrderBy(Function(x) x)
        CollectionAssert.AreEqual(Enumerable.Range(1, 9).Select(Function(n) 6740.0 + 297 * n), Departs)
        ' The tree and the grid follow: one gray row and nine départ rows per folio.
        Assert.AreEqual(3, Noeuds_folios.Count)
        Assert.AreEqual(30, Fenetre.DataGridView_Départs.RowCount)
        Assert.AreEqual("Jeux de barres : Folio 3", Fenetre.DataGridView_Départs.Item("NOM_DEPART", 20).Value)
        Assert.IsTrue(Fenetre.bool_modif_Datagridview)
        Assert.IsTrue(Fenetre.Bool_modification_du_dwg)

        ' An empty count box adds one folio.
        Fenetre.ToolStripTextBox_Nbre_folio.Text = ""
        Cliquer("Nouveau_FOLIO_ToolStripButton_Ajouter_Click")
        Assert.AreEqual(4, References(db, "FDP_FOLIO").Count)
    End Sub

    <Test>
    Public Sub Sommaire_et_carnet_de_cables_sur_un_cadre_sans_departs()
        Ouvrir(Schema(1))
        Cliquer("InsérerUnFolioSommaire0À50ToolStripMenuItem_Click")
        Cliquer("InsérerUnFolioCarnetDeCâbleToolStripMenuItem_Click")

        Dim db = Dessin()
        Assert.AreEqual(3370.0, References(db, "DRANERO_SOMMAIRE").Single.Position.X)
        Assert.AreEqual(6740.0, References(db, "DRANERO_CARNET_CABLES").Single.Position.X)
        Assert.AreEqual(3, References(db, "FDP_FOLIO").Count)
        Assert.AreEqual(9, References(db, "ELEM_DEPART").Count)
        ' The new sheets are folios of the tree, with a gray row and no départ row.
        Assert.AreEqual(3, Noeuds_folios.Count)
        Assert.AreEqual(12, Fenetre.DataGridView_Départs.RowCount)
    End Sub

    <Test>
    Public Sub Supprimer_le_folio_selectionne()
        Ouvrir(Schema(2))
        Dim db = Dessin()
        Dim Handle_folio_2 As String = References(db, "FDP_FOLIO").Single(Function(b) b.Position.X = 3370).Handle.ToString
        Fenetre.TreeView_Folio.SelectedNode = Noeuds_folios(Handle_folio_2)
        Cliquer("ToolStripButton_supprimer_folio_Click")

        Assert.AreEqual(0.0, References(db, "FDP_FOLIO").Single.Position.X)
        Assert.AreEqual(9, References(db, "ELEM_DEPART").Count)
        Assert.IsTrue(References(db, "ELEM_DEPART").All(Function(b) b.Position.X < 2970.5))
        Assert.AreEqual(1, Noeuds_folios.Count)
        Assert.AreEqual(10, Fenetre.DataGridView_Départs.RowCount)
        Assert.IsTrue(Fenetre.Bool_modification_du_dwg)
    End Sub

    <Test>
    Public Sub Supprimer_sans_folio_selectionne_ne_fait_rien()
        Ouvrir(Schema(2))
        Dim db = Dessin()
        Fenetre.TreeView_Folio.SelectedNode = Nothing
        Cliquer("ToolStripButton_supprimer_folio_Click")
        Fenetre.TreeView_Folio.SelectedNode = Fenetre.TreeView_Folio.Nodes("Noeud_Folios")
        Cliquer("ToolStripButton_supprimer_folio_Click")

        Assert.AreEqual(2, References(db, "FDP_FOLIO").Count)
        Assert.AreEqual(18, References(db, "ELEM_DEPART").Count)
        Assert.AreEqual(2, Noeuds_folios.Count)
        Assert.IsFalse(Fenetre.Bool_modification_du_dwg)
    End Sub

    <Test>
    Public Sub Renommer_le_folio_selectionne()
        Ouvrir(Schema(2))
        Dim db = Dessin()
        Dim Folio_2 = References(db, "FDP_FOLIO").Single(Function(b) b.Position.X = 3370)
        Fenetre.TreeView_Folio.SelectedNode = Noeuds_folios(Folio_2.Handle.ToString)
        ' Cancel keeps the name; a name typed in is written into the frame and shown in the tree.
        Repondre("Cancel")
        Cliquer("RenomerLeFolioToolStripMenuItem_Click")
        Assert.AreEqual("Folio 2", Attribut(Folio_2, "NOMFOLIO"))
        Assert.IsFalse(Fenetre.Bool_modification_du_dwg)

        Repondre("Eclairage")
        Cliquer("RenomerLeFolioToolStripMenuItem_Click")
        Assert.AreEqual("Eclairage", Attribut(Folio_2, "NOMFOLIO"))
        Assert.AreEqual("Folio 002 - Eclairage", Noeuds_folios(Folio_2.Handle.ToString).Text)
        Assert.AreEqual("Folio 1", Attribut(References(db, "FDP_FOLIO").Single(Function(b) b.Position.X = 0), "NOMFOLIO"))
        Assert.IsTrue(Fenetre.Bool_modification_du_dwg)
    End Sub

End Class
