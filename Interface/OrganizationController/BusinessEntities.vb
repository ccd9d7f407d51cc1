Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace TALMEBEX.OrganizationController.Interface.BusinessEntities

    ''' <summary>
    ''' Holds organization records as plain auto-properties, grouped by an entity that keeps current
    ''' and deleted records in separate lists; binary serialization also needs cWICBusinessObject
    ''' and ClientList to be serializable.
    ''' </summary>
    <Serializable()> _
    Public Class cOrganizationReadOnly
        Inherits cWICBusinessObject

        Public Property Cln_ID As Guid
        Public Property ID As Guid
        Public Property Name As String
        Public Property OrganizationTypeCd As String
        Public Property Status As String
        Public Property WICUseCd As String
    End Class

    <Serializable()> _
    Public Class cOrganizationReadOnlyDatasetEntity
        ''' <summary>
        ''' Created with New, so a fresh entity already has a list object in each property, not
        ''' Nothing.
        ''' </summary>
        Public Property cOrganizationReadOnlyDeletedList As New ClientList(Of cOrganizationReadOnly)
        Public Property cOrganizationReadOnlyList As New ClientList(Of cOrganizationReadOnly)
    End Class

End Namespace
