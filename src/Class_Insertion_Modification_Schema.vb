' Manages blocks in a Teigha drawing database. It copies a block definition from a template
' drawing when the block is missing, then places a reference to it in model space. It can also
' erase entities by X range, or erase one block reference by its handle. Insertion runs the import
' first, so the definition exists before the reference is built. Each public method opens its own
' transaction on the database it is given and commits at the end. Disposal releases only the
' class's own SafeHandle.
Imports Teigha.DatabaseServices
Imports Teigha.Geometry
Imports Teigha.Runtime
Imports Teigha.DatabaseServices.TransactionManager
Public Class Class_Insertion_Modification_Schema
    Implements IDisposable
    ''' <summary>
    ''' Guards Dispose(Boolean) so its cleanup runs at most once.
    ''' </summary>
    Private disposed As Boolean = False
    ''' <summary>
    ''' Wraps IntPtr.Zero with ownsHandle True; disposing it is the only cleanup Dispose(Boolean)
    ''' performs.
    ''' </summary>
    Private handle As System.Runtime.InteropServices.SafeHandle = New Microsoft.Win32.SafeHandles.SafeFileHandle(IntPtr.Zero, True)
    Public Overloads Sub Dispose() Implements IDisposable.Dispose

        ' This object will be cleaned up by the Dispose method.
        ' Therefore, you should call GC.SupressFinalize to
        ' take this object off the finalization queue
        ' and prevent finalization code for this object
        ' from executing a second time.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' The handle is released only when called with True, as Dispose() does; every later call
    ''' returns at once because disposed is set.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If disposed Then Return

        If disposing Then
            handle.Dispose()
        End If

        disposed = True
    End Sub
    ''' <summary>
    ''' Returns without touching DB when a block record named Str_nom_bloc already exists; otherwise
    ''' copies that definition from the template drawing.
    ''' </summary>
    Public Sub Importations_Bloc(ByRef DB As Database, Str_nom_bloc As String)
        ' ____________________________ Importation Bloc
        Dim Enum_Block_tbl As SymbolTableEnumerator = Nothing
        Using transaction As Transaction = DB.TransactionManager.StartTransaction()
            Using bTable As BlockTable = transaction.GetObject(DB.BlockTableId, OpenMode.ForRead)
                Try
                    ' The enumerator is disposed in Finally, so the early Exit Sub still releases
                    ' it, along with btr, bTable and the uncommitted read-only transaction.
                    Enum_Block_tbl = bTable.GetEnumerator()
                    While Enum_Block_tbl.MoveNext()
                        Using btr As BlockTableRecord = transaction.GetObject(Enum_Block_tbl.Current, OpenMode.ForRead)
                            If btr.Name = Str_nom_bloc Then
                                Exit Sub
                            End If
                        End Using
                    End While
                Finally
                    If Enum_Block_tbl IsNot Nothing Then
                        Enum_Block_tbl.Dispose()
                    End If
                End Try
            End Using
        End Using
        Try
            Dim My_Logiciel_DRANERO_Brasanix As New Class_Logiciel_DRANERO_Brasanix
            ' The side database is built with no default drawing and no document, then filled only
            ' by ReadDwgFile.
            Using db2 As New Database(False, False)
                db2.ReadDwgFile(My_Logiciel_DRANERO_Brasanix.Path_Schema_Elec_Modele_Dwg, FileOpenMode.OpenForReadAndAllShare, False, Nothing)
                ' Copies the block named Str_nom_bloc from the template into DB under the same
                ' name, preserving db2.
                DB.Insert(Str_nom_bloc, Str_nom_bloc, db2, True)
            End Using
        Catch ex As Teigha.Runtime.Exception
            ' A Teigha failure, such as an unreadable template or a block absent from it, ends the
            ' call silently and leaves DB without the definition.
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Str_Handle is written before the commit. If a later step throws, the transaction is dropped
    ''' and Str_Handle is emptied, since it would name no object in DB.
    ''' </summary>
    Public Sub Insertion_Bloc_Model_Space(ByRef DB As Database, Str_nom_bloc As String, ByVal ptIns As Point3d, Optional ByRef Str_Handle As String = "")
        ' If the import failed, the name lookup below throws and the Catch clears Str_Handle.
        Importations_Bloc(DB, Str_nom_bloc)
        ' ____________________________ Insertion Bloc
        Try
            Using transaction As Transaction = DB.TransactionManager.StartTransaction()
                Using bTable As BlockTable = DB.BlockTableId.GetObject(OpenMode.ForRead)
                    Using bTable1 As BlockTable = DB.BlockTableId.GetObject(OpenMode.ForRead)
                        Dim btrId As ObjectId
                        ' Item throws when no record has this name, so nothing is appended.
                        btrId = bTable1.Item(Str_nom_bloc)
                        Using bt As Database = bTable1.Database
                            ' Opens model space for write, skipping erased objects and forcing the
                            ' open even on a locked layer.
                            Using bTableRec As BlockTableRecord = transaction.GetObject(bTable.Item(BlockTableRecord.ModelSpace), OpenMode.ForWrite, False, True)
                                Using br As New BlockReference(ptIns, btrId)
                                    Dim ID_OBJ As ObjectId = bTableRec.AppendEntity(br)
                                    ' Handle.ToString gives the hexadecimal handle text, which
                                    ' Suppresion_Schema_Elec_Bloc later compares against.
                                    Str_Handle = ID_OBJ.Handle.ToString

                                    ' ajout de la serie de champ pour les attributes
                                    Using My_Class_Teigha As New Class_DRANERO_Teigha
                                        ' Attributes are filled from the new entity's id inside
                                        ' the same transaction, before the commit.
                                        My_Class_Teigha.Actualisation_attribut(ID_OBJ)
                                    End Using
                                End Using
                            End Using
                        End Using
                    End Using
                End Using
                transaction.Commit()
            End Using
        Catch ex As System.Exception
            Str_Handle = ""
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Erases every model-space entity whose Position X lies in the inclusive range from the folio
    ''' block's X to that X plus the folio width. For example, a folio at X=100 with width 420
    ''' erases entities from X=100 through X=520.
    ''' </summary>
    Public Sub Suppression_folio(ByRef DB As Database, Str_Handle_folio As String)
        Dim Position_folio As Double
        Using Class_Outils_Schema As New Class_Outils_Schema
            Position_folio = Class_Outils_Schema.Position_X_Bloc_Handle(DB, Str_Handle_folio)
        End Using
        Dim Dbl_Position_fin_folio As Double
        Using Class_BD_schema_elec As New Class_BD_Schema
            Dbl_Position_fin_folio = Position_folio + Class_BD_schema_elec.Int_export_Largeur_folios
        End Using
        ' Creation de la transaction
        Using transaction As Transaction = DB.TransactionManager.StartTransaction()
            ' Recupération de la Table des blocs
            Using tblBlock As BlockTable = DB.BlockTableId.GetObject(OpenMode.ForWrite)
                Using btrModel As BlockTableRecord = transaction.GetObject(tblBlock(BlockTableRecord.ModelSpace), OpenMode.ForWrite, False, True)
                    For Each IdEntity As ObjectId In btrModel
                        Try
                            ' open the geo DBobject
                            Using geoentity As DBObject = transaction.GetObject(IdEntity, OpenMode.ForWrite, False, True)
                                ' Recup Position
                                Try
                                    Dim geoSet As Object = geoentity
                                    ' Late-bound access: entities with no Position member raise a
                                    ' non-Teigha exception, which the outer bare Catch swallows,
                                    ' so those entities are skipped.
                                    Dim Double_Position As Double = geoSet.Position(0)
                                    If Position_folio <= Double_Position Then
                                        ' Si c'est dans le dimensionnement
                                        If Dbl_Position_fin_folio >= Double_Position Then
                                            geoentity.Erase()
                                        End If
                                    End If
                                Catch ex As Teigha.Runtime.Exception
                                End Try
                            End Using
                        Catch

                        End Try
                    Next
                End Using
            End Using
            ' The commit makes every erase from the loop permanent; entities outside the range are
            ' untouched.
            transaction.Commit()
        End Using
    End Sub
    Public Sub Suppresion_Schema_Elec_Bloc(ByRef db As Database, str_Handle As String, ByRef Position_Bloc As Point3d)
        ' Both checks return before a transaction opens, so an empty or Nothing handle leaves db
        ' and Position_Bloc unchanged.
        If str_Handle = "" Then
            Exit Sub
        End If
        If str_Handle = Nothing Then
            Exit Sub
        End If
        ' Creation de la transaction
        Using transaction As Transaction = db.TransactionManager.StartTransaction()
            ' Recupération de la Table des blocs
            Using tblBlock As BlockTable = db.BlockTableId.GetObject(OpenMode.ForWrite)
                ' Walks all of model space looking for the single block reference whose handle
                ' text matches.
                Using btrModel As BlockTableRecord = transaction.GetObject(tblBlock(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                    ' recherche du block dans le modelspace
                    For Each IdEntity As ObjectId In btrModel
                        Try
                            ' open the geo DBobject
                            Using geoentity As DBObject = transaction.GetObject(IdEntity, OpenMode.ForWrite, False, True)

                                Dim geo_classente As String = ""
                                Try
                                    ' Matching uses the exact runtime type name, so types derived
                                    ' from BlockReference report their own name and are skipped.
                                    geo_classente = geoentity.GetType.Name
                                Catch
                                End Try

                                If geo_classente = "BlockReference" Then
                                    Using geoSet As BlockReference = geoentity
                                        ' Compares in the same hexadecimal format that
                                        ' Insertion_Bloc_Model_Space returns, so a handle from an
                                        ' insertion finds its block.
                                        If geoSet.Handle.ToString = str_Handle Then
                                            ' The position is copied out before erasing, giving
                                            ' the caller the removed block's insertion point; if
                                            ' nothing matches, Position_Bloc keeps its incoming
                                            ' value.
                                            Position_Bloc = geoSet.Position
                                            geoentity.Erase()
                                        End If
                                    End Using
                                End If
                            End Using
                        Catch eW As Teigha.Runtime.Exception
                            ' Each Teigha error is shown to the user and the loop moves on to the
                            ' next entity; other exception types propagate and the transaction is
                            ' not committed.
                            MsgBox(eW.Message)
                        End Try
                    Next
                End Using
            End Using
            ' Commits the erase; with no match, the transaction commits without changes.
            transaction.Commit()
        End Using
    End Sub
End Class
