' Stand-in for the CAD library Teigha, written for this project (namespace Teigha.DatabaseServices).
' Layouts of the in-memory drawing: the layout dictionary, layouts, their viewports and the
' layout manager. It does not do: plot settings, paper sizes, viewport geometry on the sheet.
'
' Public surface in this file:
'   DBDictionary       For Each over DBDictionaryEntry (the layout dictionary: keys are layout
'                      names, entries come in tab order, "Model" first)
'   DBDictionaryEntry  Key, Value
'   Layout             BlockTableRecordId.
'   Viewport           Locked, ViewCenter, Width, Height, CustomScale (ViewCenter and CustomScale
'                      throw on a locked viewport)
'   LayoutManager      RenameLayout, DeleteLayout, CopyLayout.
'                      Added: New(database As Database) (the manager of that drawing's layouts),
'                        CurrentLayout As String (get/set, kept in the drawing file)
Imports Teigha.Geometry

Namespace Teigha.DatabaseServices

    ''' <summary>The layout dictionary: the layouts of the drawing, in tab order.</summary>
    Public NotInheritable Class DBDictionary
        Inherits DBObject

        Private _layoutIds As New List(Of ObjectId)

        Public Iterator Function GetEnumerator() As IEnumerator(Of DBDictionaryEntry)
            For Each layout As Layout In Layouts.ToArray()
                Yield New DBDictionaryEntry(layout.LayoutName, layout.ObjectId)
            Next
        End Function

        Friend ReadOnly Iterator Property Layouts As IEnumerable(Of Layout)
            Get
                For Each id As ObjectId In _layoutIds
                    If id.IsLive Then
                        Yield DirectCast(id.Open(False), Layout)
                    End If
                Next
            End Get
        End Property

        Friend Function Find(name As String) As Layout
            For Each layout As Layout In Layouts
                If layout.LayoutName = name Then
                    Return layout
                End If
            Next
            Return Nothing
        End Function

        Friend Sub AddLayout(id As ObjectId)
            RecordChange()
            _layoutIds.Add(id)
        End Sub

        Friend Overrides Function TakeSnapshot() As Action
            Dim restoreBase As Action = MyBase.TakeSnapshot()
            Dim savedIds As New List(Of ObjectId)(_layoutIds)
            Return Sub()
                       restoreBase()
                       _layoutIds = savedIds
                   End Sub
        End Function
    End Class

    Public Structure DBDictionaryEntry
        Private ReadOnly _key As String
        Private ReadOnly _value As ObjectId

        Friend Sub New(key As String, value As ObjectId)
            _key = key
            _value = value
        End Sub

        Public ReadOnly Property Key As String
            Get
                Return _key
            End Get
        End Property

        Public ReadOnly Property Value As ObjectId
            Get
                Return _value
            End Get
        End Property
    End Structure

    ''' <summary>A tab of the drawing: "Model" shows model space, the others a paper space.</summary>
    Public NotInheritable Class Layout
        Inherits DBObject

        Private _layoutName As String
        Private _tabOrder As Integer
        Private ReadOnly _blockTableRecordId As ObjectId

        Friend Sub New(layoutName As String, tabOrder As Integer, blockTableRecordId As ObjectId)
            _layoutName = layoutName
            _tabOrder = tabOrder
            _blockTableRecordId = blockTableRecordId
        End Sub

        Friend ReadOnly Property LayoutName As String
            Get
                Return _layoutName
            End Get
        End Property

        ''' <summary>Position of the tab: 0 for "Model", then 1, 2… without gaps.</summary>
        Friend ReadOnly Property TabOrder As Integer
            Get
                Return _tabOrder
            End Get
        End Property

        ''' <summary>The block record whose entities the layout shows.</summary>
        Public ReadOnly Property BlockTableRecordId As ObjectId
            Get
                Return _blockTableRecordId
            End Get
        End Property

        Friend Sub Rename(layoutName As String)
            RecordChange()
            _layoutName = layoutName
        End Sub

        Friend Sub SetTabOrder(tabOrder As Integer)
            RecordChange()
            _tabOrder = tabOrder
        End Sub

        Friend Overrides Function TakeSnapshot() As Action
            Dim restoreBase As Action = MyBase.TakeSnapshot()
            Dim savedName As String = _layoutName
            Dim savedTabOrder As Integer = _tabOrder
            Return Sub()
                       restoreBase()
                       _layoutName = savedName
                       _tabOrder = savedTabOrder
                   End Sub
        End Function
    End Class

    ''' <summary>
    ''' A window of a paper space onto model space: its size on the sheet (Width, Height, paper
    ''' units), the model point at its centre (ViewCenter) and the scale (CustomScale, paper units
    ''' per model unit).
    ''' </summary>
    Public NotInheritable Class Viewport
        Inherits Entity

        Private _locked As Boolean
        Private _viewCenter As Point2d
        Private ReadOnly _width As Double
        Private ReadOnly _height As Double
        Private _customScale As Double

        Friend Sub New(locked As Boolean, viewCenter As Point2d, width As Double, height As Double, customScale As Double)
            _locked = locked
            _viewCenter = viewCenter
            _width = width
            _height = height
            _customScale = customScale
        End Sub

        ''' <summary>A locked viewport refuses changes of its view.</summary>
        Public Property Locked As Boolean
            Get
                Return _locked
            End Get
            Set(value As Boolean)
                RecordChange()
                _locked = value
            End Set
        End Property

        Public Property ViewCenter As Point2d
            Get
                Return _viewCenter
            End Get
            Set(value As Point2d)
                CheckUnlocked()
                RecordChange()
                _viewCenter = value
            End Set
        End Property

        Public ReadOnly Property Width As Double
            Get
                Return _width
            End Get
        End Property

        Public ReadOnly Property Height As Double
            Get
                Return _height
            End Get
        End Property

        Public Property CustomScale As Double
            Get
                Return _customScale
            End Get
            Set(value As Double)
                CheckUnlocked()
                RecordChange()
                _customScale = value
            End Set
        End Property

        Private Sub CheckUnlocked()
            If _locked Then
                Throw New Teigha.Runtime.Exception("The viewport is locked.")
            End If
        End Sub

        Friend Overrides Function Copy() As Entity
            Return New Viewport(_locked, _viewCenter, _width, _height, _customScale)
        End Function

        Friend Overrides Function TakeSnapshot() As Action
            Dim restoreBase As Action = MyBase.TakeSnapshot()
            Dim savedLocked As Boolean = _locked
            Dim savedCenter As Point2d = _viewCenter
            Dim savedScale As Double = _customScale
            Return Sub()
                       restoreBase()
                       _locked = savedLocked
                       _viewCenter = savedCenter
                       _customScale = savedScale
                   End Sub
        End Function
    End Class

    ''' <summary>Copies, renames and deletes the layouts of one drawing, and names the current one.</summary>
    Public NotInheritable Class LayoutManager
        Private ReadOnly _store As DrawingStore

        Public Sub New(database As Database)
            _store = database.Store
        End Sub

        ''' <summary>The name of the layout shown; "Model" when the drawing does not say.</summary>
        Public Property CurrentLayout As String
            Get
                Return _store.CurrentLayoutName
            End Get
            Set(value As String)
                FindLayout(value)
                _store.CurrentLayoutName = value
            End Set
        End Property

        ''' <summary>
        ''' Adds the layout newName after the others, showing a new paper space that holds copies
        ''' (new handles) of the viewports of copyName's paper space.
        ''' </summary>
        Public Sub CopyLayout(copyName As String, newName As String)
            Dim source As Layout = FindLayout(copyName)
            CheckFree(newName)
            Dim table As BlockTable = _store.BlockTable
            Dim record As New BlockTableRecord(table.NewPaperSpaceName(), New Extents3d())
            table.AddRecord(_store.Add(record))
            record.CopyContentFrom(DirectCast(source.BlockTableRecordId.Open(False), BlockTableRecord))
            Dim dictionary As DBDictionary = _store.LayoutDictionary
            dictionary.AddLayout(_store.Add(New Layout(newName, dictionary.Layouts.Count(), record.ObjectId)))
        End Sub

        Public Sub RenameLayout(oldName As String, newName As String)
            Dim layout As Layout = FindLayout(oldName)
            If oldName = "Model" Then
                Throw New Teigha.Runtime.Exception("The Model layout cannot be renamed.")
            End If
            CheckFree(newName)
            layout.Rename(newName)
            If _store.CurrentLayoutName = oldName Then
                _store.CurrentLayoutName = newName
            End If
        End Sub

        ''' <summary>Erases the layout and its paper space; the tabs after it move up by one.</summary>
        Public Sub DeleteLayout(name As String)
            Dim layout As Layout = FindLayout(name)
            If name = "Model" Then
                Throw New Teigha.Runtime.Exception("The Model layout cannot be deleted.")
            End If
            layout.BlockTableRecordId.Open(False).Erase()
            layout.Erase()
            Dim tabOrder As Integer = 0
            For Each remaining As Layout In _store.LayoutDictionary.Layouts
                remaining.SetTabOrder(tabOrder)
                tabOrder += 1
            Next
            If _store.CurrentLayoutName = name Then
                _store.CurrentLayoutName = "Model"
            End If
        End Sub

        Private Function FindLayout(name As String) As Layout
            Dim layout As Layout = _store.LayoutDictionary.Find(name)
            If layout Is Nothing Then
                Throw New Teigha.Runtime.Exception("The drawing has no layout named """ & name & """.")
            End If
            Return layout
        End Function

        Private Sub CheckFree(name As String)
            If _store.LayoutDictionary.Find(name) IsNot Nothing Then
                Throw New Teigha.Runtime.Exception("A layout named """ & name & """ already exists.")
            End If
        End Sub
    End Class

End Namespace
