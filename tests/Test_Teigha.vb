Imports Teigha.DatabaseServices
Imports Teigha.Geometry
Imports ZenneLin

''' <summary>
''' The CAD library stand-in as the program's own classes use it: erasing a block and a folio, a
''' failed insertion leaving nothing behind, and a drawing saved and read back.
''' </summary>
<TestFixture>
Public Class Test_Teigha

    ''' <summary>
    ''' Inserts the named block at (X, 265) and returns the handle the insertion call writes into
    ''' Str_Handle, which stays empty when nothing is inserted.
    ''' </summary>
    Private Shared Function Inserer(db As Database, Str_Nom As String, X As Double) As String
        Dim Str_Handle As String = ""
        Using Insertion As New Class_Insertion_Modification_Schema
            Insertion.Insertion_Bloc_Model_Space(db, Str_Nom, New Point3d(X, 265, 0), Str_Handle)
        End Using
        Return Str_Handle
    End Function

    ''' <summary>Handle -> "name@X|tag=text|…" of every block of model space.</summary>
    Private Shared Function Contenu(db As Database) As Dictionary(Of String, String)
        ' Keyed by handle, so the tests can check one block's presence and compare two databases
        ' block by block.
        Dim Blocs As New Dictionary(Of String, String)
        Using Tr As Transaction = db.TransactionManager.StartTransaction()
            Using Bt As BlockTable = db.BlockTableId.GetObject(OpenMode.ForRead)
                Using Ms As BlockTableRecord = Tr.GetObject(Bt(BlockTableRecord.ModelSpace), OpenMode.ForRead)
                    For Each Id As ObjectId In Ms
                        Using Ref As BlockReference = Tr.GetObject(Id, OpenMode.ForRead)
                            Dim Texte As String = Ref.Name & "@" & Ref.Position.X
                            For i = 0 To Ref.AttributeCollection.Count - 1
                                Using Att As AttributeReference = Tr.GetObject(Ref.AttributeCollection(i), OpenMode.ForRead)
                                    Texte &= "|" & Att.Tag & "=" & Att.TextString
                                End Using
                            Next
                            Blocs(Ref.Handle.ToString) = Texte
                        End Using
                    Next
                End Using
            End Using
        End Using
        Return Blocs
    End Function

    <Test>
    Public Sub Un_bloc_et_un_folio_sont_effaces()
        ' A folio at X 3370 with a départ at 3667 inside it, and a second folio at 6741, beyond
        ' the span the first folio's erasure covers.
        Using db As New Database(True, True)
            Dim Str_Folio = Inserer(db, "FDP_FOLIO", 3370)
            Dim Str_Depart = Inserer(db, "ELEM_DEPART", 3667)
            Dim Str_Autre_folio = Inserer(db, "FDP_FOLIO", 6740 + 1)
            Dim Position As New Point3d(0, 0, 0)
            Using Insertion As New Class_Insertion_Modification_Schema
                ' The position argument comes back holding the erased block's position, X 3667.
                Insertion.Suppresion_Schema_Elec_Bloc(db, Str_Depart, Position)
                Assert.AreEqual(3667, Position.X)
                Assert.IsFalse(Contenu(db).ContainsKey(Str_Depart))
                ' A new départ inside the first folio, so the folio erasure has a block to take
                ' with it.
                Inserer(db, "ELEM_DEPART", 3667)
                ' A folio takes with it everything from its X to its X plus the folio width.
                Insertion.Suppression_folio(db, Str_Folio)
            End Using
            ' Only the second folio's handle is left.
            Assert.AreEqual({Str_Autre_folio}, Contenu(db).Keys.ToArray())
        End Using
    End Sub

    <Test>
    Public Sub Un_bloc_inconnu_n_insere_rien()
        Using db As New Database(True, True)
            ' An unknown name gives an empty handle and leaves model space empty.
            Assert.AreEqual("", Inserer(db, "BLOC_INEXISTANT", 0))
            Assert.IsEmpty(Contenu(db))
        End Using
    End Sub

    <Test>
    Public Sub Un_schema_enregistre_se_relit_a_l_identique()
        Dim Str_Fichier = Path.Combine(Path.GetTempPath(), "Test_Teigha_relu.dwg")
        Dim Avant As Dictionary(Of String, String)
        Using db As New Database(True, True)
            Inserer(db, "FDP_FOLIO", 3370)
            Dim Str_Depart = Inserer(db, "ELEM_DEPART", 3667)
            ' Bloc_Depart_Save_Attribut reads the row's cells by these column names.
            Dim Grille As New DataGridView
            For Each Str_Colonne In {"NOM_DEPART", "DESCRIPTION", "TYPE_CABLE", "CABLE", "PUISSANCE", "LONGUEUR", "COMMENTAIRE", "Column_Reference"}
                Grille.Columns.Add(Str_Colonne, Str_Colonne)
            Next
            ' The accented and "#" texts check that attribute texts survive the save and the read.
            Grille.Rows.Add("Q1", "Éclairage # bureau", "U-1000 R2V", "3G2,5", "2 kW", "25", "Mono", "")
            Using Schema As New Class_Read_Save_Schema
                Schema.Bloc_Depart_Save_Attribut(db, Grille, 0, Str_Depart)
            End Using
            Avant = Contenu(db)
            ' Confirms the attributes were written, so the comparison after reading covers them.
            StringAssert.Contains("|NOM_DEPART=Q1|", Avant(Str_Depart))
            db.SaveAs(Str_Fichier, DwgVersion.Current)
        End Using
        ' Database(False, False) stays empty until ReadDwgFile fills it.
        Using db As New Database(False, False)
            db.ReadDwgFile(Str_Fichier, FileOpenMode.OpenForReadAndAllShare, False, Nothing)
            ' The dictionaries are compared pair by pair in order, so handles, names, X and
            ' attribute texts must all come back as they were.
            CollectionAssert.AreEqual(Avant, Contenu(db))
        End Using
    End Sub

End Class
