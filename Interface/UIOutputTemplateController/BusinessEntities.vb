Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace TALMEBEX.UIOutputTemplateController.Interface.BusinessEntities

    ''' <summary>
    ''' Both lists are created empty when the entity is built, so callers can add templates without
    ''' checking for Nothing first.
    ''' </summary>
    <Serializable()> _
    Public Class cUIOutputTemplateDatasetEntity
        Public Property cUIOutputTemplateReadOnlyDeletedList As New ClientList(Of cUIOutputTemplateReadOnly)
        Public Property cUIOutputTemplateReadOnlyList As New ClientList(Of cUIOutputTemplateReadOnly)
    End Class

    ''' <summary>
    ''' Beyond its base class, this read-only row carries only a listing code and a display name,
    ''' both plain strings.
    ''' </summary>
    <Serializable()> _
    Public Class cUIOutputTemplateReadOnly
        Inherits cWICBusinessObject

        Public Property CSListingCd As String
        Public Property Name As String
    End Class

End Namespace
