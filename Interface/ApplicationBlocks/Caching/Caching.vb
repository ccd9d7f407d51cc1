Imports System.IO
Imports System.IO.IsolatedStorage
Imports System.Runtime.Serialization.Formatters.Binary

Namespace TALMEBEX.ApplicationBlocks.Caching
    ''' <summary>
    ''' Gives the cache manager of a name. A manager is loaded from its isolated-storage file on its
    ''' first request and then shared by every caller in the process.
    ''' </summary>
    Public NotInheritable Class CacheFactory
        Private Shared ReadOnly _managers As New Dictionary(Of String, CacheManager)

        Public Shared Function GetCacheManager(ByVal cacheManagerName As String) As CacheManager
            SyncLock _managers
                Dim manager As CacheManager = Nothing
                If Not _managers.TryGetValue(cacheManagerName, manager) Then
                    manager = New CacheManager(New IsolatedStorageBackingStore(cacheManagerName))
                    _managers.Add(cacheManagerName, manager)
                End If
                Return manager
            End SyncLock
        End Function
    End Class

    ''' <summary>
    ''' Items by key, written through to the manager's backing store so they survive a restart.
    ''' </summary>
    Public Class CacheManager
        Private ReadOnly _store As IsolatedStorageBackingStore
        Private ReadOnly _items As Hashtable

        Friend Sub New(ByVal store As IsolatedStorageBackingStore)
            Me._store = store
            Me._items = store.Load()
        End Sub

        ''' <summary>
        ''' Adds the item, replacing one already stored under the key.
        ''' </summary>
        Public Sub Add(ByVal key As String, ByVal value As Object)
            SyncLock Me._items
                Me._items(key) = value
                Me._store.Save(Me._items)
            End SyncLock
        End Sub

        ''' <summary>
        ''' The item stored under the key, or Nothing.
        ''' </summary>
        Public Function GetData(ByVal key As String) As Object
            SyncLock Me._items
                Return Me._items(key)
            End SyncLock
        End Function

        Public Function Contains(ByVal key As String) As Boolean
            SyncLock Me._items
                Return Me._items.ContainsKey(key)
            End SyncLock
        End Function

        Public Sub Remove(ByVal key As String)
            SyncLock Me._items
                Me._items.Remove(key)
                Me._store.Save(Me._items)
            End SyncLock
        End Sub

        ''' <summary>
        ''' Empties this manager and its backing store.
        ''' </summary>
        Public Sub Flush()
            SyncLock Me._items
                Me._items.Clear()
                Me._store.Flush()
            End SyncLock
        End Sub
    End Class

    ''' <summary>
    ''' The isolated-storage file of one cache manager.
    ''' </summary>
    Public Class IsolatedStorageBackingStore
        Private ReadOnly _fileName As String

        Public Sub New(ByVal storageAreaName As String)
            Me._fileName = storageAreaName & ".cache"
        End Sub

        ''' <summary>
        ''' Deletes what the store holds.
        ''' </summary>
        Public Sub Flush()
            Using storage As IsolatedStorageFile = IsolatedStorageFile.GetUserStoreForAssembly()
                If storage.FileExists(Me._fileName) Then
                    storage.DeleteFile(Me._fileName)
                End If
            End Using
        End Sub

        Friend Function Load() As Hashtable
            Using storage As IsolatedStorageFile = IsolatedStorageFile.GetUserStoreForAssembly()
                If Not storage.FileExists(Me._fileName) Then
                    Return New Hashtable
                End If
                Using stream As IsolatedStorageFileStream = storage.OpenFile(Me._fileName, FileMode.Open, FileAccess.Read)
                    Return DirectCast(New BinaryFormatter().Deserialize(stream), Hashtable)
                End Using
            End Using
        End Function

        Friend Sub Save(ByVal items As Hashtable)
            Using storage As IsolatedStorageFile = IsolatedStorageFile.GetUserStoreForAssembly()
                Using stream As IsolatedStorageFileStream = storage.OpenFile(Me._fileName, FileMode.Create, FileAccess.Write)
                    Dim formatter As New BinaryFormatter()
                    formatter.Serialize(stream, items)
                End Using
            End Using
        End Sub
    End Class
End Namespace
