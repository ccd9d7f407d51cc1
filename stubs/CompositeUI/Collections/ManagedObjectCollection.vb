' Stand-in replacement for the Composite UI Application Block (CAB), written for this project
' from its callers in src/. Only the members the module calls, and what they need to work.

Namespace Microsoft.Practices.CompositeUI.Collections

    ''' <summary>
    ''' Items of a WorkItem by string id. Safe to use from several threads at once.
    ''' </summary>
    Public Class ManagedObjectCollection(Of TItem)

#Region " Member Variables "
        Private ReadOnly _workItem As WorkItem
        Private ReadOnly _items As New Dictionary(Of String, TItem)
#End Region

#Region " Constructors "
        Friend Sub New(ByVal workItem As WorkItem)
            Me._workItem = workItem
        End Sub
#End Region

#Region " Properties "
        ''' <summary>
        ''' The item with this id, or Nothing when there is none.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal id As String) As TItem
            Get
                Return Me.Get(id)
            End Get
        End Property
#End Region

#Region " Methods "
        ''' <summary>
        ''' Adds item under id; an id already in use throws ArgumentException.
        ''' </summary>
        Public Sub Add(ByVal item As TItem, ByVal id As String)
            SyncLock Me._items
                Me._items.Add(id, item)
            End SyncLock
        End Sub

        ''' <summary>
        ''' Builds a TTypeToBuild in the WorkItem (constructor and property dependencies injected,
        ''' event subscriptions and publications joined to its event topics) and adds it under a
        ''' new id.
        ''' </summary>
        Public Function AddNew(Of TTypeToBuild As TItem)() As TTypeToBuild
            Dim item As TTypeToBuild = DirectCast(Me._workItem.Build(GetType(TTypeToBuild)), TTypeToBuild)
            Me.Add(item, Guid.NewGuid().ToString())
            Return item
        End Function

        ''' <summary>
        ''' Removes item under whichever ids it was added.
        ''' </summary>
        Public Sub Remove(ByVal item As TItem)
            SyncLock Me._items
                Dim ids As String() = (From entry In Me._items
                                       Where EqualityComparer(Of TItem).Default.Equals(entry.Value, item)
                                       Select entry.Key).ToArray()
                For Each id As String In ids
                    Me._items.Remove(id)
                Next
            End SyncLock
        End Sub

        Public Function Contains(ByVal id As String) As Boolean
            SyncLock Me._items
                Return Me._items.ContainsKey(id)
            End SyncLock
        End Function

        ''' <summary>
        ''' The item with this id, or Nothing when there is none.
        ''' </summary>
        Public Function [Get](ByVal id As String) As TItem
            SyncLock Me._items
                Dim item As TItem = Nothing
                Me._items.TryGetValue(id, item)
                Return item
            End SyncLock
        End Function
#End Region

    End Class

End Namespace
