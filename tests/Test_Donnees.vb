Imports Teigha.DatabaseServices
Imports Teigha.Geometry
Imports ZenneLin

''' <summary>
''' The drawings shipped in Modeles: the block library holds a block for every choice that the
''' départ grid and the busbar dialog offer, and the new-schematic model reads back as folio 1
''' with its 9 départs.
''' </summary>
<TestFixture>
Public Class Test_Donnees

    ''' <summary>
    ''' The choices of one combo column of a grid, read as strings; Cast fails if an item is not a
    ''' string.
    ''' </summary>
    Private Shared Function Choix(Grille As DataGridView, Str_Colonne As String) As List(Of String)
        Return DirectCast(Grille.Columns(Str_Colonne), DataGridViewComboBoxColumn).Items.Cast(Of String).ToList()
    End Function

    ''' <summary>
    ''' The same for a plain combo box.
    ''' </summary>
    Private Shared Function Choix(Liste As ComboBox) As List(Of String)
        Return Liste.Items.Cast(Of String).ToList()
    End Function

    ''' <summary>The block names of one protection row (départ grid or busbar protection grid).</summary>
    Private Shared Sub Noms_protection(BD As Class_BD_Schema, Grille As DataGridView, Noms As Dictionary(Of String, String()))
        ' The four tags of a protection block, in the order the inserted block must hold them,
        ' since the comparison follows that order.
        Dim Tags_protection = {BD.Str_Attributs_BLOC_PROTECTION_REPERE, BD.Str_Attributs_BLOC_PROTECTION_INTENSITE,
                               BD.Str_Attributs_BLOC_PROTECTION_DIFFERENTIEL, BD.Str_Attributs_BLOC_PROTECTION_TYPE}
        ' Each type and protection pair gives two names, with and without "30mA"; writing through
        ' the indexer lets the same name come from both grids without a duplicate-key error.
        For Each Str_Type In Choix(Grille, "TYPE_PROTECTION")
            For Each Str_Protection In Choix(Grille, "PROTECTION")
                Noms(BD.Str_Nom_bloc_Protection("", Str_Type, Str_Protection)) = Tags_protection
                Noms(BD.Str_Nom_bloc_Protection("30mA", Str_Type, Str_Protection)) = Tags_protection
            Next
            For Each Str_Accessoire In Choix(Grille, "ACCESSOIRE_PROTECTION")
                ' Accessory blocks carry only the marking tag.
                Noms(BD.Str_Nom_bloc_ACCESSOIRE_PROTECTION(Str_Accessoire, Str_Type)) = {BD.Str_Attributs_BLOC_PROTECTION_REPERE}
            Next
            For Each Str_Amont In Choix(Grille, "AMONT_RAC")
                ' Upstream connection blocks carry no attributes, hence the empty array.
                Noms(BD.Str_Nom_bloc_RAC_AMONT(Str_Type, Str_Amont)) = {}
            Next
        Next
    End Sub

    <Test>
    Public Sub Chaque_choix_des_grilles_insere_son_bloc()
        ' Block name -> the tags that the program reads and writes on it.
        Dim Noms As New Dictionary(Of String, String())
        Using BD As New Class_BD_Schema
            ' The départ grid of the main window, whose column choices give the names.
            Dim Departs As DataGridView = Fenetre().DataGridView_Départs
            ' The single-line option adds the type "Unifilaire" to the grid's choices.
            Cliquer("UnifilaireOuMultifilaireToolStripMenuItem1_Click")
            Noms_protection(BD, Departs, Noms)
            For Each Str_Type In Choix(Departs, "TYPE_PROTECTION")
                For Each Str_Element In Choix(Departs, "APRES_PROT")
                    Noms(BD.Str_Nom_bloc_APRES_PROT(Str_Element, Str_Type)) = {BD.Str_Attributs_BLOC_PROTECTION_REPERE}
                Next
                For Each Str_Raccordement In Choix(Departs, "RACCORDEMENT")
                    Noms(BD.Str_Nom_bloc_RACCORDEMENT(Str_Raccordement, Str_Type)) = {BD.Str_Attributs_BLOC_RACCORDEMENT}
                Next
            Next
            Using JDB As New Form_JDB_Schema_Elec
                Noms_protection(BD, JDB.DataGridView_Protection, Noms)
                ' Union merges the upstream and downstream choices without repeating a type.
                For Each Str_Type In Choix(JDB.ComboBox_JDB_Amont_Type).Union(Choix(JDB.ComboBox_JDB_AVAL_Type))
                    For Each Str_Symbole In Choix(JDB.ComboBox_JDB_Amont_Symbole).Union(Choix(JDB.ComboBox_JDB_Aval_Symbole_JDB))
                        Noms(BD.Str_Nom_bloc_JDB(Str_Symbole, Str_Type)) = {BD.Str_Attributs_BLOC_JDB_Nom_Gauche, BD.Str_Attributs_BLOC_JDB_Nom_Droit, BD.Str_Attributs_BLOC_JDB_Nom}
                    Next
                    For Each Str_Element In Choix(JDB.ComboBox_JDB_Amont_Element_Apres_prot).Union(Choix(JDB.ComboBox_JDB_Aval_Element_Apres_Prot))
                        Noms(BD.Str_Nom_bloc_JDB_Element_Apres_protection_JDB(Str_Element, Str_Type)) = {BD.Str_Attributs_BLOC_PROTECTION_REPERE}
                    Next
                Next
            End Using
        End Using
        ' The second click sets the single-line option back, so later tests see the grid as
        ' before.
        Cliquer("UnifilaireOuMultifilaireToolStripMenuItem1_Click")
        ' An empty choice builds no name and inserts nothing.
        Noms.Remove("")
        ' 305 distinct non-empty names; any change to the grid choices or to the naming methods
        ' changes this count.
        Assert.AreEqual(305, Noms.Count)

        Dim Manquants As New List(Of String)
        ' One empty default drawing receives every insertion in turn.
        Using db As New Database(True, True)
            For Each Nom In Noms
                Dim Str_Handle As String = ""
                Using Insertion As New Class_Insertion_Modification_Schema
                    ' The handle comes back through the last argument; when nothing is inserted it
                    ' stays empty and Bloc_insere finds no match.
                    Insertion.Insertion_Bloc_Model_Space(db, Nom.Key, New Point3d(0, 0, 0), Str_Handle)
                End Using
                ' Every missing block is collected, so a failure lists all of them at once.
                If Not Bloc_insere(db, Str_Handle, Nom.Key, Nom.Value) Then Manquants.Add(Nom.Key)
            Next
        End Using
        Assert.IsEmpty(Manquants)
    End Sub

    ''' <summary>True when model space holds a reference of that name, with those tags, under the handle.</summary>
    Private Shared Function Bloc_insere(db As Database, Str_Handle As String, Str_Nom As String, Tags As String()) As Boolean
        Using Tr As Transaction = db.TransactionManager.StartTransaction()
            Using Table As BlockTable = db.BlockTableId.GetObject(OpenMode.ForRead)
                Using Espace As BlockTableRecord = Tr.GetObject(Table(BlockTableRecord.ModelSpace), OpenMode.ForRead)
                    ' Model space is scanned for the entity whose handle text equals the one
                    ' returned by the insertion.
                    For Each Id As ObjectId In Espace
                        If Id.Handle.ToString = Str_Handle Then
                            Dim Reference As BlockReference = Tr.GetObject(Id, OpenMode.ForRead)
                            Dim Tags_lus As New List(Of String)
                            For i = 0 To Reference.AttributeCollection.Count - 1
                                Tags_lus.Add(DirectCast(Reference.AttributeCollection(i).GetObject(OpenMode.ForRead), AttributeReference).Tag)
                            Next
                            ' The name must match and the tags must come in the same order and
                            ' number.
                            Return Reference.Name = Str_Nom AndAlso Tags_lus.SequenceEqual(Tags)
                        End If
                    Next
                End Using
            End Using
        End Using
        ' No entity with that handle: the block was not inserted.
        Return False
    End Function

    <Test>
    Public Sub Le_modele_donne_le_folio_1_et_ses_9_departs()
        Dim Grille As DataGridView = Fenetre().DataGridView_Départs
        ' An empty drawing that ReadDwgFile fills from the shipped model.
        Using db As New Database(False, False)
            db.ReadDwgFile(New Class_Logiciel_DRANERO_Applicad().Path_Schema_Elec_Modele_Dwg(), FileOpenMode.OpenForReadAndAllShare, False, Nothing)
            Using Lecture As New Class_Read_Save_Schema
                Lecture.Read_Schema_pour_remplir_datagridview_départ(db, Grille)
            End Using
            ' One gray folio row plus the 9 départs gives 10 rows.
            Assert.AreEqual(10, Grille.RowCount)
            Assert.AreEqual("Jeux de barres : Folio 1", Grille.Item("NOM_DEPART", 0).Value)
            Assert.AreEqual(Color.Gray, Grille.Item("NOM_DEPART", 0).Style.BackColor)
            ' The gray row holds the frame and each départ row its own block, left to right.
            Using Outils As New Class_Outils_Schema
                Assert.AreEqual(3370, Outils.Position_X_Bloc_Handle(db, Grille.Item("HANDLE_DEPART", 0).Value))
                For i = 1 To 9
                    ' Each départ is 297 further right than the previous one: i = 1 gives 3667, i
                    ' = 9 gives 6043.
                    Assert.AreEqual(3370 + 297 * i, Outils.Position_X_Bloc_Handle(db, Grille.Item("HANDLE_DEPART", i).Value))
                Next
            End Using
        End Using
    End Sub

End Class
