Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports TALMEBEX.ClinicEducatorController.Interface.BusinessEntities
Imports BusinessObjects = TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports WicInterface = TALMEBEX.ClinicEducatorController.Interface.BusinessEntities


Namespace EntityTranslators
''' <summary>
''' Converts one clinic educator record: ID, Cln_ID, name and status.
''' </summary>
Public Class ClinicEducatorReadOnlyTranslator
    Inherits EntityMapperTranslator(Of WicInterface.cClinicEducatorReadOnly, BusinessObjects.ClinicEducatorReadOnly)


#Region "Overrides"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal stfpId As Guid, ByVal users As Dictionary(Of Guid, String))
        MyBase.New()
        _stfpId = stfpId
        _users = users
    End Sub

    Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As WicInterface.cClinicEducatorReadOnly) As BusinessObjects.ClinicEducatorReadOnly
        Dim returnEntity As New BusinessObjects.ClinicEducatorReadOnly
        ' The new and changed flags pass straight through so the service receives the record's
        ' edit state.
        returnEntity.isNew = value.isNew
        returnEntity.IsChanged = value.isChanged

        'Key ID
        returnEntity.ID = value.ID

        'Data Fields
        returnEntity.Cln_ID = value.Cln_ID
        ' Name and status are copied unchanged; no lookup or formatting happens here.
        returnEntity.Name = value.Name
        returnEntity.Status = value.Status
        Return returnEntity

    End Function

	' This function governs how to translate our service entity object, "BusinessObjects.ClinicEducatorReadOnly" to our business
	' entity object "cClinicEducatorReadOnly".  Most of the time, this function instantiates a cClinicEducatorReadOnly object. Then you can set each of the primary properties of the cClinicEducatorReadOnly object.

	'set the ID (add case in, even if primary key is a composite) and mark the field as changed.

	' Shallow copy the other properties (fields).
	Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As BusinessObjects.ClinicEducatorReadOnly) As WicInterface.cClinicEducatorReadOnly
		' Each copied value is recorded in OriginalValues under a key equal to its property name,
		' Cln_ID included as spelled, so later edits can be compared with what was loaded.
		Dim translated As New cClinicEducatorReadOnly

		'Clear cClinicEducatorReadOnlyService OriginalValues and Save ID the WIC App assigned for the next findback
		translated.OriginalValues.Clear()

        'Key ID
        translated.ID = value.ID
        translated.OriginalValues.Add("ID", value.ID)

        'Data Fields
        translated.Cln_ID = value.Cln_ID
        translated.OriginalValues.Add("Cln_ID", value.Cln_ID)

        translated.Name = value.Name
        translated.OriginalValues.Add("Name", value.Name)

        translated.Status = value.Status
        translated.OriginalValues.Add("Status", value.Status)

        Return translated
    End Function

#End Region

#Region "Private/Protected"
    Private _stfpId As Guid
    Private _users As Dictionary(Of Guid, String)

#End Region

#Region "Properties"

    Public Overridable Property StfpID() As Guid
        Get
            Return _stfpId
        End Get
        Set(ByVal value As Guid)
            _stfpId = value
        End Set
    End Property


#End Region

End Class
End Namespace
