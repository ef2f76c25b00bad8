Imports System.IO
Imports Teigha.DatabaseServices
Imports Teigha.Geometry
Imports Teigha.GraphicsSystem

''' <summary>
''' The program's link to the CAD library: opening, showing and saving a drawing, the view of the
''' drawing panel, and the block operations that the other classes hand over to it.
''' </summary>
Public Class Class_DRANERO_Teigha
    Implements IDisposable

    ' Flag: Has Dispose already been called?
    Dim disposed As Boolean = False
    ' Instantiate a SafeHandle instance.
    Dim handle As System.Runtime.InteropServices.SafeHandle =
        New Microsoft.Win32.SafeHandles.SafeFileHandle(IntPtr.Zero, True)

    ' Public implementation of Dispose pattern callable by consumers.
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ' Protected implementation of Dispose pattern.
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If disposed Then
            Return
        End If
        If disposing Then
            handle.Dispose()
        End If
        disposed = True
    End Sub

#Region "Ouverture et sauvegarde"
    ''' <summary>
    ''' Reads the file into a new database and sets up the layout manager, the display device on the
    ''' panel and the list of layouts. On failure the user is told, Bool_error is True and a blank
    ''' drawing takes the file's place, so that what the caller reads from db next finds nothing.
    ''' </summary>
    Public Sub Open_DWG(ByRef db As Database, ByRef hDevice As LayoutHelperDevice, ByRef lm As LayoutManager, MyCombobox As ToolStripComboBox, panel As Panel, Str_Path_DWG As String, MyCombobox_presentation As ToolStripComboBox, Bool_affichage As Boolean, ByRef Bool_error As Boolean)
        Dim db_lu As New Database(False, False)
        Bool_error = False
        Try
            db_lu.ReadDwgFile(Str_Path_DWG, FileOpenMode.OpenForReadAndAllShare, False, Nothing)
        Catch ex As Teigha.Runtime.Exception
            db_lu.Dispose()
            MsgBox(My.Resources.Erreur & ex.Message, MsgBoxStyle.Critical, "DRANERO-BrasaNix")
            Bool_error = True
            db_lu = New Database(True, True)
        End Try
        db = db_lu
        lm = New LayoutManager(db)
        hDevice = New LayoutHelperDevice(db)
        Liste_Layout_dans_ToolStripcombobox(MyCombobox, db)
        MyCombobox_presentation.Text = lm.CurrentLayout
        If Bool_affichage Then
            hDevice.OnSize(panel.Bounds)
            hDevice.Update()
        End If
    End Sub

    ''' <summary>Saves the drawing to the file named by the dialog. Bool_ok is False on failure.</summary>
    Public Sub Save_DB(db As Database, ByRef Bool_ok As Boolean, MyOpenFileDialog As OpenFileDialog)
        Try
            db.SaveAs(MyOpenFileDialog.FileName, db.OriginalFileVersion)
        Catch ex As Teigha.Runtime.Exception
            MsgBox(My.Resources.Erreur & ex.Message, MsgBoxStyle.Critical, My.Resources.DRANERO_BrasaNix_Sauvegarde)
            Bool_ok = False
        End Try
    End Sub

    ''' <summary>
    ''' Asks for the new file name, saves the drawing there in the given version and leaves the new
    ''' name in the dialog. Bool_ok is False when the user cancels or the save fails.
    ''' </summary>
    Public Sub Save_AS_DB(db As Database, ByRef Bool_ok As Boolean, MyOpenFileDialog As OpenFileDialog, Version As DwgVersion)
        Using Dialogue As New SaveFileDialog
            Dialogue.Filter = My.Resources.Fichiers_DWG_dwg_dwg
            Dialogue.FileName = MyOpenFileDialog.FileName
            If Dialogue.ShowDialog() <> DialogResult.OK Then
                Bool_ok = False
                Exit Sub
            End If
            Try
                db.SaveAs(Dialogue.FileName, Version)
                MyOpenFileDialog.FileName = Dialogue.FileName
            Catch ex As Teigha.Runtime.Exception
                MsgBox(My.Resources.Erreur & ex.Message, MsgBoxStyle.Critical, My.Resources.DRANERO_BrasaNix_Sauvegarde)
                Bool_ok = False
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Makes the blank drawing at this path when no file is there yet, so that a drawing can always
    ''' be reopened from it. An existing file is left as it is.
    ''' </summary>
    Public Sub Creation_Bac_DRANERO_File_DWG(Str_Path_DWG As String)
        If File.Exists(Str_Path_DWG) Then Exit Sub
        Directory.CreateDirectory(Path.GetDirectoryName(Str_Path_DWG))
        Using db_vide As New Database(True, True)
            db_vide.SaveAs(Str_Path_DWG, DwgVersion.Current)
        End Using
    End Sub

    ''' <summary>Releases the display device, the drawing and the library, in that order.</summary>
    Public Sub Arret_Teigha(hDevice As LayoutHelperDevice, db As Database, services As Teigha.Runtime.Services)
        If hDevice IsNot Nothing Then hDevice.Dispose()
        If db IsNot Nothing Then db.Dispose()
        If services IsNot Nothing Then services.Dispose()
    End Sub
#End Region

#Region "Présentations et vues"
    ''' <summary>Lists the layouts of the drawing in tab order, "Model" first.</summary>
    Public Sub Liste_Layout_dans_ToolStripcombobox(MyCombobox As ToolStripComboBox, db As Database)
        MyCombobox.Items.Clear()
        Using myLayoutDic As DBDictionary = db.LayoutDictionaryId.GetObject(OpenMode.ForRead)
            For Each myLayoutDicEntry As DBDictionaryEntry In myLayoutDic
                MyCombobox.Items.Add(myLayoutDicEntry.Key)
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Stores the view of the device in the drawing, so that it is saved with it. The drawing
    ''' keeps the view of the model only: a layout is always shown whole.
    ''' </summary>
    Public Sub Save_localisation_view(db As Database, hDevice As LayoutHelperDevice)
        If hDevice Is Nothing Then Exit Sub
        If New LayoutManager(db).CurrentLayout <> "Model" Then Exit Sub
        db.ViewCenter = hDevice.ViewCenter
        db.ViewHeight = hDevice.ViewHeight
    End Sub

    ''' <summary>
    ''' Shows the whole of the current layout (every block of model space, or the sheet of a paper
    ''' layout), then stores that view in the drawing (see Save_localisation_view).
    ''' </summary>
    Public Sub Modification_View_Extents_et_save_localisation_view(db As Database, hDevice As LayoutHelperDevice)
        If hDevice Is Nothing Then Exit Sub
        Dim Extents As Double() = {Double.MaxValue, Double.MaxValue, Double.MinValue, Double.MinValue}
        Dim Str_presentation As String = New LayoutManager(db).CurrentLayout
        Using myLayoutDic As DBDictionary = db.LayoutDictionaryId.GetObject(OpenMode.ForRead)
            For Each myLayoutDicEntry As DBDictionaryEntry In myLayoutDic
                If myLayoutDicEntry.Key = Str_presentation Then
                    Using myT As Transaction = db.TransactionManager.StartTransaction()
                        Using layout As Layout = myT.GetObject(myLayoutDicEntry.Value, OpenMode.ForRead)
                            Using btr As BlockTableRecord = myT.GetObject(layout.BlockTableRecordId, OpenMode.ForRead)
                                For Each ObjId As ObjectId In btr
                                    Using obj As DBObject = myT.GetObject(ObjId, OpenMode.ForRead)
                                        If TypeOf obj Is BlockReference Then
                                            Dim Boite As Extents3d = DirectCast(obj, BlockReference).GeometricExtents
                                            Agrandir(Extents, Boite.MinPoint.X, Boite.MinPoint.Y, Boite.MaxPoint.X, Boite.MaxPoint.Y)
                                        ElseIf TypeOf obj Is Viewport Then
                                            Dim Vue As Viewport = obj
                                            Agrandir(Extents, 0, 0, Vue.Width, Vue.Height)
                                        End If
                                    End Using
                                Next
                            End Using
                        End Using
                    End Using
                End If
            Next
        End Using
        If Extents(0) <= Extents(2) Then Cadrer(hDevice, Extents)
        Save_localisation_view(db, hDevice)
    End Sub

    Private Sub Agrandir(Extents As Double(), Xmin As Double, Ymin As Double, Xmax As Double, Ymax As Double)
        Extents(0) = Math.Min(Extents(0), Xmin)
        Extents(1) = Math.Min(Extents(1), Ymin)
        Extents(2) = Math.Max(Extents(2), Xmax)
        Extents(3) = Math.Max(Extents(3), Ymax)
    End Sub

    ''' <summary>Centres the view on the box and makes it tall enough for the box to fit the panel.</summary>
    Private Sub Cadrer(hDevice As LayoutHelperDevice, Extents As Double())
        Dim Double_largeur As Double = Extents(2) - Extents(0)
        Dim Double_hauteur As Double = Extents(3) - Extents(1)
        If hDevice.Bounds.Width > 0 AndAlso hDevice.Bounds.Height > 0 Then
            Double_hauteur = Math.Max(Double_hauteur, Double_largeur * hDevice.Bounds.Height / hDevice.Bounds.Width)
        End If
        hDevice.ViewCenter = New Point2d((Extents(0) + Extents(2)) / 2, (Extents(1) + Extents(3)) / 2)
        hDevice.ViewHeight = Math.Max(Double_hauteur, 1)
    End Sub

    ''' <summary>Zooms the drawing panel onto the model-space block with this handle, if there is one.</summary>
    Public Sub Afficher_bloc_Handle(hDevice As LayoutHelperDevice, db As Database, panel As Panel, Str_Handle As String)
        Dim Extents As Double() = Boundig_bloc_Handle(db, Str_Handle)
        If Extents(0) + Extents(1) + Extents(2) + Extents(3) = 0 Then Exit Sub
        hDevice.OnSize(panel.Bounds)
        Cadrer(hDevice, Extents)
        hDevice.Update()
    End Sub

    ''' <summary>
    ''' Xmin, Ymin, Xmax, Ymax of the model-space block with this handle; four zeros when there is
    ''' none.
    ''' </summary>
    Public Function Boundig_bloc_Handle(db As Database, Str_Handle As String) As Double()
        Dim Extents As Double() = {0, 0, 0, 0}
        If Str_Handle = "" Then Return Extents
        Using myT As Transaction = db.TransactionManager.StartTransaction()
            Using btr As BlockTableRecord = myT.GetObject(DirectCast(db.BlockTableId.GetObject(OpenMode.ForRead), BlockTable)(BlockTableRecord.ModelSpace), OpenMode.ForRead)
                For Each ObjId As ObjectId In btr
                    If ObjId.Handle.ToString = Str_Handle Then
                        Using obj As DBObject = myT.GetObject(ObjId, OpenMode.ForRead)
                            If TypeOf obj Is BlockReference Then
                                Dim Boite As Extents3d = DirectCast(obj, BlockReference).GeometricExtents
                                Extents = {Boite.MinPoint.X, Boite.MinPoint.Y, Boite.MaxPoint.X, Boite.MaxPoint.Y}
                            End If
                        End Using
                        Exit For
                    End If
                Next
            End Using
        End Using
        Return Extents
    End Function
#End Region

#Region "Blocs"
    ''' <summary>The name of the block definition that a dynamic block reference shows.</summary>
    Public Function Str_True_Name_Bloc_Dynamique(ta As Transaction, Blockreference As BlockReference) As String
        Using btr As BlockTableRecord = ta.GetObject(Blockreference.DynamicBlockTableRecord, OpenMode.ForRead)
            Return btr.Name
        End Using
    End Function

    ''' <summary>
    ''' Gives a newly inserted block reference one attribute reference per attribute definition of
    ''' its block, with the definition's tag and default text, inside the caller's transaction.
    ''' </summary>
    Public Sub Actualisation_attribut(Id As ObjectId)
        Using Ref As BlockReference = Id.GetObject(OpenMode.ForWrite)
            Using btr As BlockTableRecord = Ref.DynamicBlockTableRecord.GetObject(OpenMode.ForRead)
                For Each ObjId As ObjectId In btr
                    Using obj As DBObject = ObjId.GetObject(OpenMode.ForRead)
                        If TypeOf obj Is AttributeDefinition Then
                            Using Attribut As New AttributeReference()
                                Attribut.SetAttributeFromBlock(obj)
                                Ref.AttributeCollection.AppendAttribute(Attribut)
                            End Using
                        End If
                    End Using
                Next
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Inserts the block, already defined in the drawing, into model space at (X, Y) with the
    ''' attributes of its definition; each attribute whose tag is in Str_Attributs then reads the
    ''' value beside it in Str_Valeurs, the others keep their default.
    ''' </summary>
    Public Sub Insertion_Bloc_Model_Space(db As Database, Str_Nom_bloc As String, X As Double, Y As Double, Str_Attributs As String(), Str_Valeurs As String())
        Dim Str_Handle As String = ""
        Using Insertion As New Class_Insertion_Modification_Schema
            Insertion.Insertion_Bloc_Model_Space(db, Str_Nom_bloc, New Point3d(X, Y, 0), Str_Handle)
        End Using
        Using ta As Transaction = db.TransactionManager.StartTransaction()
            Using btr As BlockTableRecord = ta.GetObject(DirectCast(db.BlockTableId.GetObject(OpenMode.ForRead), BlockTable)(BlockTableRecord.ModelSpace), OpenMode.ForRead)
                For Each ObjId As ObjectId In btr
                    If ObjId.Handle.ToString = Str_Handle Then
                        Using Ref As BlockReference = ta.GetObject(ObjId, OpenMode.ForWrite)
                            For i = 0 To Ref.AttributeCollection.Count - 1
                                Using Attribut As AttributeReference = ta.GetObject(Ref.AttributeCollection.Item(i), OpenMode.ForWrite)
                                    Dim Int_index As Integer = Array.IndexOf(Str_Attributs, Attribut.Tag)
                                    If Int_index >= 0 Then Attribut.TextString = Str_Valeurs(Int_index)
                                End Using
                            Next
                        End Using
                    End If
                Next
            End Using
            ta.Commit()
        End Using
    End Sub
#End Region

End Class
