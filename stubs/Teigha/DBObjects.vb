' Stand-in for the CAD library Teigha, written for this project (namespace Teigha.DatabaseServices).
' The objects of the in-memory drawing. It does not do: real geometry (no lines, texts, layers,
' rotation or scale), rendering, DWG files.
'
' Public surface in this file:
'   DBObject               Handle, Database, Erase(), Dispose() (does nothing: the object belongs to
'                          its drawing)
'   Entity                 base of what a block record holds (added: parameter type of AppendEntity)
'   BlockTable             Item(name) (throws for an unknown name), GetEnumerator() As
'                          SymbolTableEnumerator
'   SymbolTableEnumerator  MoveNext(), Current, Reset(), Dispose()
'   BlockTableRecord       Const ModelSpace = "*Model_Space", Name, AppendEntity(entity),
'                          GetEnumerator() (For Each over the ids of what it holds)
'   BlockReference         New(position, blockTableRecordId), Position, Name, IsDynamicBlock,
'                          AttributeCollection.
'                          Added: DynamicBlockTableRecord As ObjectId (the block record it shows;
'                            there are no dynamic blocks here, so the same as the record it was
'                            made from), GeometricExtents As Extents3d (its position plus the box
'                            of its block definition)
'   AttributeCollection    Count, Item(index) As ObjectId.
'                          Added: AppendAttribute(attribute As AttributeReference) As ObjectId (the
'                            attribute joins the drawing, within the current transaction if any)
'   AttributeReference     Tag, TextString, AdjustAlignment(database).
'                          Added: New(), SetAttributeFromBlock(definition As AttributeDefinition)
'                            (takes the definition's tag and default text)
'   AttributeDefinition    added: Tag, TextString (the default text); found in block definitions
'   RasterImage            ImageWidth, ImageHeight (pixel size)
'   Extents3d              added: MinPoint, MaxPoint As Point3d
Imports Teigha.Geometry

Namespace Teigha.DatabaseServices

    ''' <summary>
    ''' An object of a drawing. Opening the same id again gives the same instance, so what one
    ''' opening writes the other sees. Each change is recorded in the current transaction first
    ''' (RecordChange), which can then undo it.
    ''' </summary>
    Public MustInherit Class DBObject
        Implements IDisposable

        Friend Store As DrawingStore
        Friend HandleValue As Long
        Private _isErased As Boolean

        Public ReadOnly Property Handle As Handle
            Get
                Return New Handle(HandleValue)
            End Get
        End Property

        ''' <summary>The drawing holding the object, as a Database whose Dispose closes nothing.</summary>
        Public ReadOnly Property Database As Database
            Get
                If Store Is Nothing Then
                    Return Nothing
                End If
                Return Store.View
            End Get
        End Property

        Friend ReadOnly Property ObjectId As ObjectId
            Get
                Return New ObjectId(Store, HandleValue)
            End Get
        End Property

        Friend ReadOnly Property IsErased As Boolean
            Get
                Return _isErased
            End Get
        End Property

        ''' <summary>Removes the object from the drawing; enumerations skip it from now on.</summary>
        Public Sub [Erase]()
            RecordChange()
            _isErased = True
        End Sub

        ''' <summary>The object belongs to its drawing: disposing it releases nothing.</summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

        Friend Sub RecordChange()
            If Store IsNot Nothing Then
                Store.TransactionManager.RecordChange(Me)
            End If
        End Sub

        ''' <summary>Returns what puts the object back in its present state.</summary>
        Friend Overridable Function TakeSnapshot() As Action
            Dim wasErased As Boolean = _isErased
            Return Sub() _isErased = wasErased
        End Function
    End Class

    ''' <summary>Something a block record holds.</summary>
    Public MustInherit Class Entity
        Inherits DBObject

        ''' <summary>A new entity, not yet in any drawing, with the same content.</summary>
        Friend Overridable Function Copy() As Entity
            Throw New Teigha.Runtime.Exception("A " & Me.GetType().Name & " is not copied.")
        End Function
    End Class

    Public Structure Extents3d
        Private ReadOnly _minPoint As Point3d
        Private ReadOnly _maxPoint As Point3d

        Public Sub New(minPoint As Point3d, maxPoint As Point3d)
            _minPoint = minPoint
            _maxPoint = maxPoint
        End Sub

        Public ReadOnly Property MinPoint As Point3d
            Get
                Return _minPoint
            End Get
        End Property

        Public ReadOnly Property MaxPoint As Point3d
            Get
                Return _maxPoint
            End Get
        End Property
    End Structure

    ''' <summary>The block records of the drawing, in the order they were added.</summary>
    Public NotInheritable Class BlockTable
        Inherits DBObject

        Private _recordIds As New List(Of ObjectId)

        Default Public ReadOnly Property Item(name As String) As ObjectId
            Get
                Dim record As BlockTableRecord = Find(name)
                If record Is Nothing Then
                    Throw New Teigha.Runtime.Exception("The drawing has no block named " & name & ".")
                End If
                Return record.ObjectId
            End Get
        End Property

        ''' <summary>Walks the records present now; erased ones are skipped.</summary>
        Public Function GetEnumerator() As SymbolTableEnumerator
            Return New SymbolTableEnumerator(_recordIds.ToArray())
        End Function

        Friend Function Find(name As String) As BlockTableRecord
            For Each record As BlockTableRecord In Records
                If record.Name = name Then
                    Return record
                End If
            Next
            Return Nothing
        End Function

        Friend ReadOnly Iterator Property Records As IEnumerable(Of BlockTableRecord)
            Get
                For Each id As ObjectId In _recordIds
                    If id.IsLive Then
                        Yield DirectCast(id.Open(False), BlockTableRecord)
                    End If
                Next
            End Get
        End Property

        Friend Sub AddRecord(id As ObjectId)
            RecordChange()
            _recordIds.Add(id)
        End Sub

        ''' <summary>"*Paper_Space0", "*Paper_Space1"…: the first such name not in use.</summary>
        Friend Function NewPaperSpaceName() As String
            Dim number As Integer = 0
            While Find("*Paper_Space" & number) IsNot Nothing
                number += 1
            End While
            Return "*Paper_Space" & number
        End Function

        Friend Overrides Function TakeSnapshot() As Action
            Dim restoreBase As Action = MyBase.TakeSnapshot()
            Dim savedIds As New List(Of ObjectId)(_recordIds)
            Return Sub()
                       restoreBase()
                       _recordIds = savedIds
                   End Sub
        End Function
    End Class

    ''' <summary>
    ''' Walks a list of ids taken when the walk began, skipping those erased meanwhile, so that
    ''' erasing during the walk is allowed.
    ''' </summary>
    Public NotInheritable Class SymbolTableEnumerator
        Implements IEnumerator(Of ObjectId)

        Private ReadOnly _ids As ObjectId()
        Private _index As Integer = -1

        Friend Sub New(ids As ObjectId())
            _ids = ids
        End Sub

        Public Function MoveNext() As Boolean Implements IEnumerator(Of ObjectId).MoveNext
            Do
                _index += 1
            Loop While _index < _ids.Length AndAlso Not _ids(_index).IsLive
            Return _index < _ids.Length
        End Function

        Public ReadOnly Property Current As ObjectId Implements IEnumerator(Of ObjectId).Current
            Get
                Return _ids(_index)
            End Get
        End Property

        Private ReadOnly Property CurrentObject As Object Implements IEnumerator.Current
            Get
                Return Current
            End Get
        End Property

        Public Sub Reset() Implements IEnumerator(Of ObjectId).Reset
            _index = -1
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ''' <summary>
    ''' A block definition, model space or a layout's paper space: a name, a box (for block
    ''' definitions: the extents relative to the base point) and the entities it holds.
    ''' </summary>
    Public NotInheritable Class BlockTableRecord
        Inherits DBObject

        Public Const ModelSpace As String = "*Model_Space"

        Private ReadOnly _name As String
        Private _extents As Extents3d
        Private _entityIds As New List(Of ObjectId)

        Friend Sub New(name As String, extents As Extents3d)
            _name = name
            _extents = extents
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return _name
            End Get
        End Property

        Friend ReadOnly Property Extents As Extents3d
            Get
                Return _extents
            End Get
        End Property

        ''' <summary>Adds the entity to the drawing, in this record, under a new handle.</summary>
        Public Function AppendEntity(entity As Entity) As ObjectId
            If Store Is Nothing Then
                Throw New Teigha.Runtime.Exception("The block record is not in a drawing.")
            End If
            RecordChange()
            Dim id As ObjectId = Store.Add(entity)
            _entityIds.Add(id)
            Return id
        End Function

        ''' <summary>Walks the entities present now; erasing during the walk is allowed.</summary>
        Public Function GetEnumerator() As IEnumerator(Of ObjectId)
            Return New SymbolTableEnumerator(_entityIds.ToArray())
        End Function

        ''' <summary>Puts an entity read from a file, already in the drawing, in this record.</summary>
        Friend Sub AddEntity(id As ObjectId)
            _entityIds.Add(id)
        End Sub

        Friend ReadOnly Iterator Property Entities As IEnumerable(Of Entity)
            Get
                For Each id As ObjectId In _entityIds
                    If id.IsLive Then
                        Yield DirectCast(id.Open(False), Entity)
                    End If
                Next
            End Get
        End Property

        Friend Sub EraseContent()
            For Each entity As Entity In Entities
                entity.Erase()
            Next
        End Sub

        ''' <summary>Appends copies (new handles) of what source holds, and takes its box.</summary>
        Friend Sub CopyContentFrom(source As BlockTableRecord)
            RecordChange()
            _extents = source.Extents
            For Each entity As Entity In source.Entities
                AppendEntity(entity.Copy())
            Next
        End Sub

        Friend Overrides Function TakeSnapshot() As Action
            Dim restoreBase As Action = MyBase.TakeSnapshot()
            Dim savedExtents As Extents3d = _extents
            Dim savedIds As New List(Of ObjectId)(_entityIds)
            Return Sub()
                       restoreBase()
                       _extents = savedExtents
                       _entityIds = savedIds
                   End Sub
        End Function
    End Class

    ''' <summary>An insertion of a block definition at a point (scale 1, no rotation).</summary>
    Public NotInheritable Class BlockReference
        Inherits Entity

        Private ReadOnly _position As Point3d
        Private ReadOnly _blockTableRecordId As ObjectId
        Private ReadOnly _isDynamicBlock As Boolean
        Private ReadOnly _attributes As AttributeCollection

        Public Sub New(position As Point3d, blockTableRecord As ObjectId)
            Me.New(position, blockTableRecord, False)
        End Sub

        Friend Sub New(position As Point3d, blockTableRecord As ObjectId, isDynamicBlock As Boolean)
            _position = position
            _blockTableRecordId = blockTableRecord
            _isDynamicBlock = isDynamicBlock
            _attributes = New AttributeCollection(Me)
        End Sub

        Public ReadOnly Property Position As Point3d
            Get
                Return _position
            End Get
        End Property

        ''' <summary>The name of the block definition.</summary>
        Public ReadOnly Property Name As String
            Get
                Return BlockRecord.Name
            End Get
        End Property

        ''' <summary>True only when the drawing file says so (dynamic="true").</summary>
        Public ReadOnly Property IsDynamicBlock As Boolean
            Get
                Return _isDynamicBlock
            End Get
        End Property

        ''' <summary>The block record shown; without dynamic blocks, the one it was made from.</summary>
        Public ReadOnly Property DynamicBlockTableRecord As ObjectId
            Get
                Return _blockTableRecordId
            End Get
        End Property

        Public ReadOnly Property AttributeCollection As AttributeCollection
            Get
                Return _attributes
            End Get
        End Property

        ''' <summary>The box of the block definition moved to the position.</summary>
        Public ReadOnly Property GeometricExtents As Extents3d
            Get
                Dim box As Extents3d = BlockRecord.Extents
                Return New Extents3d(
                    New Point3d(_position.X + box.MinPoint.X, _position.Y + box.MinPoint.Y, _position.Z + box.MinPoint.Z),
                    New Point3d(_position.X + box.MaxPoint.X, _position.Y + box.MaxPoint.Y, _position.Z + box.MaxPoint.Z))
            End Get
        End Property

        Private ReadOnly Property BlockRecord As BlockTableRecord
            Get
                Return DirectCast(_blockTableRecordId.Open(True), BlockTableRecord)
            End Get
        End Property

        Friend Overrides Function TakeSnapshot() As Action
            Dim restoreBase As Action = MyBase.TakeSnapshot()
            Dim restoreAttributes As Action = _attributes.TakeSnapshot()
            Return Sub()
                       restoreBase()
                       restoreAttributes()
                   End Sub
        End Function
    End Class

    ''' <summary>The ids of the attribute references of one block reference, in order.</summary>
    Public NotInheritable Class AttributeCollection
        Private ReadOnly _owner As BlockReference
        Private _ids As New List(Of ObjectId)

        Friend Sub New(owner As BlockReference)
            _owner = owner
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _ids.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As ObjectId
            Get
                Return _ids(index)
            End Get
        End Property

        ''' <summary>
        ''' Adds the attribute to the drawing under a new handle and to this block reference,
        ''' which must already be in a drawing.
        ''' </summary>
        Public Function AppendAttribute(attribute As AttributeReference) As ObjectId
            If _owner.Store Is Nothing Then
                Throw New Teigha.Runtime.Exception("The block reference is not in a drawing.")
            End If
            _owner.RecordChange()
            Dim id As ObjectId = _owner.Store.Add(attribute)
            _ids.Add(id)
            Return id
        End Function

        ''' <summary>Puts an attribute read from a file, already in the drawing, in the list.</summary>
        Friend Sub AddAttribute(id As ObjectId)
            _ids.Add(id)
        End Sub

        Friend ReadOnly Iterator Property Attributes As IEnumerable(Of AttributeReference)
            Get
                For Each id As ObjectId In _ids
                    If id.IsLive Then
                        Yield DirectCast(id.Open(False), AttributeReference)
                    End If
                Next
            End Get
        End Property

        Friend Function TakeSnapshot() As Action
            Dim savedIds As New List(Of ObjectId)(_ids)
            Return Sub() _ids = savedIds
        End Function
    End Class

    ''' <summary>A tagged text of a block reference.</summary>
    Public NotInheritable Class AttributeReference
        Inherits DBObject

        Private _tag As String = ""
        Private _textString As String = ""

        Public Sub New()
        End Sub

        Friend Sub New(tag As String, textString As String)
            _tag = tag
            _textString = textString
        End Sub

        Public ReadOnly Property Tag As String
            Get
                Return _tag
            End Get
        End Property

        Public Property TextString As String
            Get
                Return _textString
            End Get
            Set(value As String)
                RecordChange()
                _textString = If(value, "")
            End Set
        End Property

        ''' <summary>Takes the tag and the default text of the definition.</summary>
        Public Sub SetAttributeFromBlock(definition As AttributeDefinition)
            RecordChange()
            _tag = definition.Tag
            _textString = definition.TextString
        End Sub

        ''' <summary>The stand-in keeps no text placement, so there is nothing to realign.</summary>
        Public Sub AdjustAlignment(database As Database)
        End Sub

        Friend Overrides Function TakeSnapshot() As Action
            Dim restoreBase As Action = MyBase.TakeSnapshot()
            Dim savedTag As String = _tag
            Dim savedText As String = _textString
            Return Sub()
                       restoreBase()
                       _tag = savedTag
                       _textString = savedText
                   End Sub
        End Function
    End Class

    ''' <summary>An attribute of a block definition: its tag and default text.</summary>
    Public NotInheritable Class AttributeDefinition
        Inherits Entity

        Private ReadOnly _tag As String
        Private ReadOnly _textString As String

        Friend Sub New(tag As String, textString As String)
            _tag = tag
            _textString = textString
        End Sub

        Public ReadOnly Property Tag As String
            Get
                Return _tag
            End Get
        End Property

        ''' <summary>The default text given to new attribute references.</summary>
        Public ReadOnly Property TextString As String
            Get
                Return _textString
            End Get
        End Property

        Friend Overrides Function Copy() As Entity
            Return New AttributeDefinition(_tag, _textString)
        End Function
    End Class

    ''' <summary>An image placed in a block; only its size in pixels is kept.</summary>
    Public NotInheritable Class RasterImage
        Inherits Entity

        Private ReadOnly _imageWidth As Integer
        Private ReadOnly _imageHeight As Integer

        Friend Sub New(imageWidth As Integer, imageHeight As Integer)
            _imageWidth = imageWidth
            _imageHeight = imageHeight
        End Sub

        Public ReadOnly Property ImageWidth As Integer
            Get
                Return _imageWidth
            End Get
        End Property

        Public ReadOnly Property ImageHeight As Integer
            Get
                Return _imageHeight
            End Get
        End Property

        Friend Overrides Function Copy() As Entity
            Return New RasterImage(_imageWidth, _imageHeight)
        End Function
    End Class

End Namespace
