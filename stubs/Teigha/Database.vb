' Stand-in for the CAD library Teigha, written for this project (namespace Teigha.DatabaseServices).
' A drawing database kept in memory and stored in the stand-in's own XML file format (see
' DrawingFile.vb). It does not read or write real DWG files and keeps no geometry beyond what the
' program uses (positions, block boxes, viewport sizes).
'
' Public surface in this file:
'   Database            New(buildDefaultDrawing, noDocument), ReadDwgFile (two overloads), Insert,
'                       Save, TransactionManager, BlockTableId, LayoutDictionaryId,
'                       OriginalFileVersion, Dispose, operators = and <>.
'                       ReadDwgFile fills an empty database only; it throws for a database that
'                       already holds a drawing and for a missing file or one that is not a
'                       drawing. db = Nothing is True when db is Nothing or disposed.
'                       Added for the program's own Teigha classes:
'                         New Database(True, True) builds a blank drawing: model space and a
'                           "Model" layout. New Database(False, False) is empty, for ReadDwgFile.
'                         SaveAs(path As String, version As DwgVersion)
'                         ViewCenter As Point2d, ViewHeight As Double (the view saved in the
'                           drawing; a new drawing has centre 0,0 and height 1)
'   OpenMode            ForRead, ForWrite (modes are accepted but not enforced)
'   FileOpenMode        OpenForReadAndAllShare
'   DwgVersion          Current (the only version: format 1 of the XML file)
'   ObjectId            GetObject(mode), GetObject(mode, openErased, forceOpenOnLockedLayer), Handle
'   Handle              ToString (upper-case hexadecimal)
Imports Teigha.Geometry

Namespace Teigha.DatabaseServices

    Public Enum OpenMode
        ForRead = 0
        ForWrite = 1
    End Enum

    Public Enum FileOpenMode
        OpenForReadAndAllShare = 0
    End Enum

    ''' <summary>The file format versions this stand-in writes: only its XML format 1.</summary>
    Public Enum DwgVersion
        Current = 1
    End Enum

    ''' <summary>
    ''' One drawing. The Database made with New owns its content; Dispose closes it. The Database
    ''' that DBObject.Database hands back is another view of the same content whose Dispose does
    ''' nothing, so disposing it never closes the drawing.
    ''' </summary>
    Public Class Database
        Implements IDisposable

        Private ReadOnly _store As DrawingStore
        Private ReadOnly _ownsStore As Boolean

        ''' <summary>
        ''' With buildDefaultDrawing True, a blank drawing (model space and a "Model" layout);
        ''' otherwise an empty database, to be filled by ReadDwgFile. noDocument is not used.
        ''' </summary>
        Public Sub New(buildDefaultDrawing As Boolean, noDocument As Boolean)
            _store = New DrawingStore()
            _ownsStore = True
            If buildDefaultDrawing Then
                _store.BuildBlankDrawing()
            End If
        End Sub

        Friend Sub New(store As DrawingStore)
            _store = store
            _ownsStore = False
        End Sub

        Friend ReadOnly Property Store As DrawingStore
            Get
                Return _store
            End Get
        End Property

        ''' <summary>Loads a drawing file into this empty database. No file lock is taken.</summary>
        Public Sub ReadDwgFile(fileName As String, mode As FileOpenMode, allowCPConversion As Boolean, password As String)
            ReadFile(fileName)
        End Sub

        ''' <summary>Loads a drawing file into this empty database. No file lock is taken.</summary>
        Public Sub ReadDwgFile(fileName As String, share As System.IO.FileShare, allowCPConversion As Boolean, password As String)
            ReadFile(fileName)
        End Sub

        Private Sub ReadFile(fileName As String)
            _store.CheckOpen()
            If Not _store.IsEmpty Then
                Throw New Teigha.Runtime.Exception("A drawing can only be read into an empty database.")
            End If
            DrawingFile.Read(fileName, _store)
            _store.Filename = fileName
        End Sub

        ''' <summary>
        ''' Copies the block definition sourceBlockName of dataBase, with its attribute definitions,
        ''' raster images and box, into this drawing as destinationBlockName (new handles). An
        ''' existing definition of that name is replaced, keeping its id. The source is never
        ''' changed, whatever preserveSourceDatabase says.
        ''' </summary>
        Public Function Insert(sourceBlockName As String, destinationBlockName As String, dataBase As Database, preserveSourceDatabase As Boolean) As ObjectId
            Dim source As BlockTableRecord = dataBase.Store.BlockTable.Find(sourceBlockName)
            If source Is Nothing Then
                Throw New Teigha.Runtime.Exception("The source drawing has no block named " & sourceBlockName & ".")
            End If
            Dim table As BlockTable = _store.BlockTable
            Dim target As BlockTableRecord = table.Find(destinationBlockName)
            If target Is Nothing Then
                target = New BlockTableRecord(destinationBlockName, New Extents3d())
                table.AddRecord(_store.Add(target))
            Else
                target.EraseContent()
            End If
            target.CopyContentFrom(source)
            Return target.ObjectId
        End Function

        ''' <summary>Writes the drawing to Filename.</summary>
        Public Sub Save()
            If _store.Filename = "" Then
                Throw New Teigha.Runtime.Exception("The drawing has no file name yet.")
            End If
            SaveAs(_store.Filename, _store.OriginalFileVersion)
        End Sub

        ''' <summary>Writes the drawing to fileName, which becomes its Filename.</summary>
        Public Sub SaveAs(fileName As String, version As DwgVersion)
            _store.CheckOpen()
            DrawingFile.Write(_store, fileName)
            _store.Filename = fileName
        End Sub

        Friend ReadOnly Property Filename As String
            Get
                Return _store.Filename
            End Get
        End Property

        Public ReadOnly Property OriginalFileVersion As DwgVersion
            Get
                Return _store.OriginalFileVersion
            End Get
        End Property

        Public ReadOnly Property TransactionManager As TransactionManager
            Get
                Return _store.TransactionManager
            End Get
        End Property

        Public ReadOnly Property BlockTableId As ObjectId
            Get
                Return _store.BlockTableId
            End Get
        End Property

        Public ReadOnly Property LayoutDictionaryId As ObjectId
            Get
                Return _store.LayoutDictionaryId
            End Get
        End Property

        ''' <summary>Centre of the view saved in the drawing.</summary>
        Public Property ViewCenter As Point2d
            Get
                Return _store.ViewCenter
            End Get
            Set(value As Point2d)
                _store.ViewCenter = value
            End Set
        End Property

        ''' <summary>Height in drawing units of the view saved in the drawing.</summary>
        Public Property ViewHeight As Double
            Get
                Return _store.ViewHeight
            End Get
            Set(value As Double)
                _store.ViewHeight = value
            End Set
        End Property

        ''' <summary>Closes the drawing if this Database owns it; a view closes nothing.</summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            If _ownsStore Then
                _store.Close()
            End If
        End Sub

        ''' <summary>
        ''' True when both are Nothing or closed, or when both stand for the same open drawing.
        ''' </summary>
        Public Shared Operator =(left As Database, right As Database) As Boolean
            Dim leftGone As Boolean = left Is Nothing OrElse left._store.IsClosed
            Dim rightGone As Boolean = right Is Nothing OrElse right._store.IsClosed
            If leftGone OrElse rightGone Then
                Return leftGone AndAlso rightGone
            End If
            Return left._store Is right._store
        End Operator

        Public Shared Operator <>(left As Database, right As Database) As Boolean
            Return Not left = right
        End Operator
    End Class

    ''' <summary>
    ''' The content of one drawing: every object by handle, the ids of the block table and the
    ''' layout dictionary, the current layout, the saved view and the file it came from.
    ''' </summary>
    Friend NotInheritable Class DrawingStore
        Private ReadOnly _objects As New Dictionary(Of Long, DBObject)
        Private _nextHandle As Long = 1
        Private _view As Database

        Friend ReadOnly TransactionManager As TransactionManager
        Friend BlockTableId As ObjectId
        Friend LayoutDictionaryId As ObjectId
        Friend CurrentLayoutName As String = "Model"
        Friend ViewCenter As New Point2d(0, 0)
        Friend ViewHeight As Double = 1
        Friend Filename As String = ""
        Friend OriginalFileVersion As DwgVersion = DwgVersion.Current
        Friend IsClosed As Boolean

        Friend Sub New()
            TransactionManager = New TransactionManager(Me)
        End Sub

        ''' <summary>A Database for this content whose Dispose closes nothing.</summary>
        Friend ReadOnly Property View As Database
            Get
                If _view Is Nothing Then
                    _view = New Database(Me)
                End If
                Return _view
            End Get
        End Property

        Friend ReadOnly Property IsEmpty As Boolean
            Get
                Return _objects.Count = 0
            End Get
        End Property

        Friend Property NextHandle As Long
            Get
                Return _nextHandle
            End Get
            Set(value As Long)
                _nextHandle = value
            End Set
        End Property

        Friend Sub BuildBlankDrawing()
            Dim table As New BlockTable()
            BlockTableId = Add(table)
            Dim modelSpace As New BlockTableRecord(BlockTableRecord.ModelSpace, New Extents3d())
            table.AddRecord(Add(modelSpace))
            Dim layouts As New DBDictionary()
            LayoutDictionaryId = Add(layouts)
            layouts.AddLayout(Add(New Layout("Model", 0, modelSpace.ObjectId)))
        End Sub

        ''' <summary>Makes obj part of the drawing under the next free handle.</summary>
        Friend Function Add(obj As DBObject) As ObjectId
            Return Add(obj, _nextHandle)
        End Function

        ''' <summary>
        ''' Makes obj part of the drawing under the given handle. Within a transaction, the
        ''' transaction removes it again if it ends without Commit.
        ''' </summary>
        Friend Function Add(obj As DBObject, handle As Long) As ObjectId
            CheckOpen()
            If _objects.ContainsKey(handle) Then
                Throw New Teigha.Runtime.Exception("Handle " & handle.ToString("X") & " is used twice.")
            End If
            obj.Store = Me
            obj.HandleValue = handle
            _objects.Add(handle, obj)
            If handle >= _nextHandle Then
                _nextHandle = handle + 1
            End If
            TransactionManager.RecordCreated(obj)
            Return obj.ObjectId
        End Function

        ''' <summary>Takes back an object added in a transaction that ended without Commit.</summary>
        Friend Sub Remove(obj As DBObject)
            _objects.Remove(obj.HandleValue)
        End Sub

        Friend Function Open(handle As Long, openErased As Boolean) As DBObject
            CheckOpen()
            Dim obj As DBObject = Nothing
            If Not _objects.TryGetValue(handle, obj) Then
                Throw New Teigha.Runtime.Exception("The drawing has no object with handle " & handle.ToString("X") & ".")
            End If
            If obj.IsErased AndAlso Not openErased Then
                Throw New Teigha.Runtime.Exception("The object with handle " & handle.ToString("X") & " was erased.")
            End If
            Return obj
        End Function

        ''' <summary>True when the handle names an object of the drawing that is not erased.</summary>
        Friend Function IsLive(handle As Long) As Boolean
            Dim obj As DBObject = Nothing
            Return _objects.TryGetValue(handle, obj) AndAlso Not obj.IsErased
        End Function

        Friend ReadOnly Property BlockTable As BlockTable
            Get
                If BlockTableId.IsNull Then
                    Throw New Teigha.Runtime.Exception("The database holds no drawing.")
                End If
                Return DirectCast(Open(BlockTableId.HandleValue, False), BlockTable)
            End Get
        End Property

        Friend ReadOnly Property LayoutDictionary As DBDictionary
            Get
                If LayoutDictionaryId.IsNull Then
                    Throw New Teigha.Runtime.Exception("The database holds no drawing.")
                End If
                Return DirectCast(Open(LayoutDictionaryId.HandleValue, False), DBDictionary)
            End Get
        End Property

        Friend Sub CheckOpen()
            If IsClosed Then
                Throw New Teigha.Runtime.Exception("The database is closed.")
            End If
        End Sub

        Friend Sub Close()
            IsClosed = True
            _objects.Clear()
        End Sub

        ''' <summary>Forgets everything read so far (a file that failed to load).</summary>
        Friend Sub Clear()
            _objects.Clear()
            _nextHandle = 1
            BlockTableId = Nothing
            LayoutDictionaryId = Nothing
            CurrentLayoutName = "Model"
            ViewCenter = New Point2d(0, 0)
            ViewHeight = 1
        End Sub
    End Class

    ''' <summary>Names one object of one drawing.</summary>
    Public Structure ObjectId
        Private ReadOnly _store As DrawingStore
        Private ReadOnly _handle As Long

        Friend Sub New(store As DrawingStore, handle As Long)
            _store = store
            _handle = handle
        End Sub

        Friend ReadOnly Property HandleValue As Long
            Get
                Return _handle
            End Get
        End Property

        Friend ReadOnly Property IsNull As Boolean
            Get
                Return _store Is Nothing
            End Get
        End Property

        ''' <summary>True when the object exists and is not erased.</summary>
        Friend ReadOnly Property IsLive As Boolean
            Get
                Return _store IsNot Nothing AndAlso _store.IsLive(_handle)
            End Get
        End Property

        Public ReadOnly Property Handle As Handle
            Get
                Return New Handle(_handle)
            End Get
        End Property

        ''' <summary>
        ''' The object itself: every opening of the same id gives the same instance, with or
        ''' without a transaction. An erased object is not opened.
        ''' </summary>
        Public Function GetObject(mode As OpenMode) As DBObject
            Return Open(False)
        End Function

        Public Function GetObject(mode As OpenMode, openErased As Boolean, forceOpenOnLockedLayer As Boolean) As DBObject
            Return Open(openErased)
        End Function

        Friend Function Open(openErased As Boolean) As DBObject
            If _store Is Nothing Then
                Throw New Teigha.Runtime.Exception("The object id is null.")
            End If
            Return _store.Open(_handle, openErased)
        End Function
    End Structure

    ''' <summary>The identity of an object within its drawing, kept in the file.</summary>
    Public Structure Handle
        Private ReadOnly _value As Long

        Friend Sub New(value As Long)
            _value = value
        End Sub

        ''' <summary>The handle as upper-case hexadecimal, for example "1A2".</summary>
        Public Overrides Function ToString() As String
            Return _value.ToString("X")
        End Function
    End Structure

End Namespace
