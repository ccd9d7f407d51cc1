' Maps one organization read-only record field by field between the client entity and the service
' entity. Toward the service, the isNew and isChanged flags are copied along with the six data
' fields. Coming back, each field is set on the client entity and also recorded in OriginalValues
' under its property name. OrganizationReadOnlyDatasetTranslator sends arrays of this same element
' pair to the translator service.
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.OrganizationController.Interface.BusinessEntities
Imports TALMEBEX.Services.SystemAdministration

Namespace EntityTranslators
    Public Class OrganizationReadOnlyTranslator
        Inherits EntityMapperTranslator(Of cOrganizationReadOnly, BusinessObjects.OrganizationReadOnly)

        Private _users As Dictionary(Of Guid, String)

        Public Sub New()

        End Sub

        ''' <summary>
        ''' _stfpId is the generated backing field of the StfpID property, so this constructor sets
        ''' StfpID. The users map is kept in _users.
        ''' </summary>
        Public Sub New(ByVal stfpId As Guid, ByVal users As Dictionary(Of Guid, String))
            _stfpId = stfpId
            _users = users
        End Sub

        Public Overridable Property StfpID As Guid

        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cOrganizationReadOnly) As BusinessObjects.OrganizationReadOnly

            Dim Translated As New BusinessObjects.OrganizationReadOnly

            ' Only the change flags and data fields are copied to the service entity.
            ' OriginalValues is not sent.
            Translated.isNew = value.isNew
            Translated.isChanged = value.isChanged

            Translated.ID = value.ID
            Translated.Name = value.Name
            Translated.OrganizationTypeCd = value.OrganizationTypeCd
            Translated.Cln_ID = value.Cln_ID
            Translated.WICUseCd = value.WICUseCd
            Translated.Status = value.Status

            Return Translated

        End Function

        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As BusinessObjects.OrganizationReadOnly) As cOrganizationReadOnly

            Dim Translated As New cOrganizationReadOnly

            ' OriginalValues is cleared first, so after the Adds below it holds exactly six keys,
            ' each equal to the value just assigned to the matching property.
            Translated.OriginalValues.Clear()

            Translated.ID = value.ID
            Translated.OriginalValues.Add("ID", value.ID)
            Translated.Name = value.Name
            Translated.OriginalValues.Add("Name", value.Name)
            Translated.OrganizationTypeCd = value.OrganizationTypeCd
            Translated.OriginalValues.Add("OrganizationTypeCd", value.OrganizationTypeCd)
            Translated.Cln_ID = value.Cln_ID
            Translated.OriginalValues.Add("Cln_ID", value.Cln_ID)
            Translated.WICUseCd = value.WICUseCd
            Translated.OriginalValues.Add("WICUseCd", value.WICUseCd)
            Translated.Status = value.Status
            Translated.OriginalValues.Add("Status", value.Status)
            Return Translated
        End Function
    End Class
End Namespace
