' Stand-in replacement for the Composite UI Application Block (CAB), written for this project
' from its callers in src/. Only the members the module calls, and what they need to work.

Imports Microsoft.Practices.CompositeUI.EventBroker

Namespace Microsoft.Practices.CompositeUI.Collections

    ''' <summary>
    ''' The event topics of a WorkItem by name. Asking for a name creates its topic the first time.
    ''' </summary>
    Public Class EventTopicCollection

#Region " Member Variables "
        Private ReadOnly _topics As New Dictionary(Of String, EventTopic)
#End Region

#Region " Constructors "
        Friend Sub New()
        End Sub
#End Region

#Region " Properties "
        Default Public ReadOnly Property Item(ByVal topicName As String) As EventTopic
            Get
                SyncLock Me._topics
                    Dim topic As EventTopic = Nothing
                    If Not Me._topics.TryGetValue(topicName, topic) Then
                        topic = New EventTopic(topicName)
                        Me._topics.Add(topicName, topic)
                    End If
                    Return topic
                End SyncLock
            End Get
        End Property
#End Region

    End Class

End Namespace
