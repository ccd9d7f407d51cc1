Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace TALMEBEX.ProfileFallbackController.Interface.BusinessEntities

    ''' <summary>
    ''' Holds profile fallback rows with an Integer age range and an Integer order, grouped by a
    ''' Serializable entity into current, deleted and service-message lists, each created with New.
    ''' No member here checks that MinAge is at most MaxAge, and none sorts rows by Order.
    ''' </summary>
    <Serializable()> _
    Public Class cProfileFallbackReadOnly
        Inherits cWICBusinessObject

        Public Property Fallback As String
        Public Property ID As Guid
        Public Property MaxAge As Integer
        Public Property MinAge As Integer
        Public Property Order As Integer
    End Class

    <Serializable()> _
    Public Class cProfileFallbackReadOnlyDatasetEntity
        Public Property cProfileFallbackReadOnlyDeletedList As New ClientList(Of cProfileFallbackReadOnly)
        Public Property cProfileFallbackReadOnlyList As New ClientList(Of cProfileFallbackReadOnly)
        Public Property cServiceMessages As New ClientList(Of String)
    End Class

End Namespace
