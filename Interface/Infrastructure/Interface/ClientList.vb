Imports System.Reflection

Namespace TALMEBEX.Infrastructure.Interface.BusinessEntities
    ''' <summary>
    ''' The list the screens and the caches work with: a List(Of T) that can also find an item by
    ''' the values of its properties.
    ''' </summary>
    <Serializable()> _
    Public Class ClientList(Of T)
        Inherits List(Of T)

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal collection As IEnumerable(Of T))
            MyBase.New(collection)
        End Sub

        ''' <summary>
        ''' Returns the first item whose properties, named by the keys of criteria, equal the values
        ''' stored under those keys; Nothing when no item matches.
        ''' </summary>
        Public Function FindFirstInTheList(ByVal criteria As Hashtable) As T
            For Each item As T In Me
                If Me.Matches(item, criteria) Then
                    Return item
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Same search; the item found (or Nothing) is handed back in item.
        ''' </summary>
        Public Sub FindFirstInTheList(ByVal criteria As Hashtable, ByRef item As T)
            item = Me.FindFirstInTheList(criteria)
        End Sub

        Private Function Matches(ByVal item As T, ByVal criteria As Hashtable) As Boolean
            If item Is Nothing Then
                Return False
            End If
            For Each entry As DictionaryEntry In criteria
                Dim prop As PropertyInfo = item.GetType().GetProperty(CStr(entry.Key))
                If prop Is Nothing OrElse Not Object.Equals(prop.GetValue(item, Nothing), entry.Value) Then
                    Return False
                End If
            Next
            Return True
        End Function

    End Class
End Namespace
