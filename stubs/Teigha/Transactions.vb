' Stand-in for the CAD library Teigha, written for this project (namespace Teigha.DatabaseServices).
' Transactions over the in-memory drawing: a change made within a transaction is undone when the
' transaction is disposed without Commit. It does not do: locking, open-mode checks, notifications.
'
' Public surface in this file:
'   TransactionManager  StartTransaction(), Dispose() (does nothing: the manager belongs to its
'                       database)
'   Transaction         GetObject(id, mode), GetObject(id, mode, openErased, forceOpenOnLockedLayer),
'                       Commit(), Dispose()
Namespace Teigha.DatabaseServices

    ''' <summary>
    ''' Keeps the transactions of one drawing, innermost last. Every change of an object is
    ''' recorded in the innermost one.
    ''' </summary>
    Public NotInheritable Class TransactionManager
        Implements IDisposable

        Private ReadOnly _store As DrawingStore
        Private ReadOnly _transactions As New List(Of Transaction)

        Friend Sub New(store As DrawingStore)
            _store = store
        End Sub

        Public Function StartTransaction() As Transaction
            _store.CheckOpen()
            Dim transaction As New Transaction(Me)
            _transactions.Add(transaction)
            Return transaction
        End Function

        ''' <summary>The manager belongs to its database: disposing it releases nothing.</summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

        Private ReadOnly Property TopTransaction As Transaction
            Get
                If _transactions.Count = 0 Then
                    Return Nothing
                End If
                Return _transactions(_transactions.Count - 1)
            End Get
        End Property

        ''' <summary>The transaction started just before this one, or Nothing.</summary>
        Friend Function ParentOf(transaction As Transaction) As Transaction
            Dim index As Integer = _transactions.IndexOf(transaction)
            If index <= 0 Then
                Return Nothing
            End If
            Return _transactions(index - 1)
        End Function

        Friend Sub Remove(transaction As Transaction)
            _transactions.Remove(transaction)
        End Sub

        ''' <summary>Called before obj changes.</summary>
        Friend Sub RecordChange(obj As DBObject)
            Dim top As Transaction = TopTransaction
            If top IsNot Nothing Then
                top.RecordChange(obj)
            End If
        End Sub

        ''' <summary>Called when obj has joined the drawing.</summary>
        Friend Sub RecordCreated(obj As DBObject)
            Dim top As Transaction = TopTransaction
            If top IsNot Nothing Then
                top.RecordCreated(obj)
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Records, for each object changed while it is the innermost transaction, how to put the
    ''' object back as it was, and which objects joined the drawing. Commit keeps the changes
    ''' (handing the records to the enclosing transaction, if any) and the transaction stays
    ''' usable; Dispose without Commit since the last change undoes the changes.
    ''' </summary>
    Public NotInheritable Class Transaction
        Implements IDisposable

        Private ReadOnly _manager As TransactionManager
        Private ReadOnly _restores As New Dictionary(Of DBObject, Action)
        Private ReadOnly _created As New List(Of DBObject)
        Private _disposed As Boolean

        Friend Sub New(manager As TransactionManager)
            _manager = manager
        End Sub

        Public Function GetObject(id As ObjectId, mode As OpenMode) As DBObject
            Return id.Open(False)
        End Function

        Public Function GetObject(id As ObjectId, mode As OpenMode, openErased As Boolean, forceOpenOnLockedLayer As Boolean) As DBObject
            Return id.Open(openErased)
        End Function

        Public Sub Commit()
            Dim parent As Transaction = _manager.ParentOf(Me)
            If parent IsNot Nothing Then
                For Each record As KeyValuePair(Of DBObject, Action) In _restores
                    If Not parent._restores.ContainsKey(record.Key) Then
                        parent._restores.Add(record.Key, record.Value)
                    End If
                Next
                parent._created.AddRange(_created)
            End If
            _restores.Clear()
            _created.Clear()
        End Sub

        ''' <summary>Undoes what was not committed and ends the transaction.</summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            If _disposed Then
                Return
            End If
            _disposed = True
            For Each restore As Action In _restores.Values
                restore()
            Next
            For Each obj As DBObject In _created
                obj.Store.Remove(obj)
            Next
            _restores.Clear()
            _created.Clear()
            _manager.Remove(Me)
        End Sub

        Friend Sub RecordChange(obj As DBObject)
            If Not _restores.ContainsKey(obj) Then
                _restores.Add(obj, obj.TakeSnapshot())
            End If
        End Sub

        Friend Sub RecordCreated(obj As DBObject)
            _created.Add(obj)
        End Sub
    End Class

End Namespace
