' Maps a single institution record between the client cInstitutionReadonly and the service
' InstitutionReadonly, copying ID, InstitutionNr, Name and Status in each direction. Toward the
' service the isNew and isChanged flags go along. Back from the service, the entity's
' OriginalValues is rebuilt from the received fields, giving a baseline of the values as loaded.
Imports TALMEBEX.Infrastructure.Library
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.VendorManagementController.Interface.BusinessEntities

Namespace EntityTranslators
    Public Class InstitutionReadonlyTranslator
        Inherits EntityMapperTranslator(Of cInstitutionReadonly, TALMEBEX.Services.SystemAdministration.BusinessObjects.InstitutionReadonly)

        Private _stfpId As Guid

        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal stfpId As Guid)
            MyBase.New()
            _stfpId = stfpId
        End Sub

        Public Overridable Property StfpID() As Guid
            Get
                Return _stfpId
            End Get
            Set(ByVal value As Guid)
                _stfpId = value
            End Set
        End Property

        ''' <summary>
        ''' Fills a new service object from the entity. Nothing is computed or checked, so each
        ''' field arrives as whatever the entity holds.
        ''' </summary>
        Protected Overrides Function BusinessToService(ByVal service As TALMEBEX.Infrastructure.Interface.Services.IEntityTranslatorService, ByVal value As cInstitutionReadonly) As TALMEBEX.Services.SystemAdministration.BusinessObjects.InstitutionReadonly
            Dim result As New TALMEBEX.Services.SystemAdministration.BusinessObjects.InstitutionReadonly

            With result
                .isNew = value.isNew
                .isChanged = value.isChanged
                .ID = value.ID
                .InstitutionNr = value.InstitutionNr
                .Name = value.Name
                .Status = value.Status
            End With

            Return result

        End Function

        ''' <summary>
        ''' Each property is set and then recorded in OriginalValues under its own name, so the
        ''' returned entity starts with its current values equal to the recorded ones.
        ''' </summary>
        Protected Overrides Function ServiceToBusiness(ByVal service As TALMEBEX.Infrastructure.Interface.Services.IEntityTranslatorService, ByVal value As TALMEBEX.Services.SystemAdministration.BusinessObjects.InstitutionReadonly) As cInstitutionReadonly
            Dim result As New cInstitutionReadonly

            With result
                ' Cleared before the four Add calls so the snapshot holds exactly those entries.
                .OriginalValues.Clear()
                .ID = value.ID
                .OriginalValues.Add("ID", value.ID)
                .InstitutionNr = value.InstitutionNr
                .OriginalValues.Add("InstitutionNr", value.InstitutionNr)
                .Name = value.Name
                .OriginalValues.Add("Name", value.Name)
                .Status = value.Status
                .OriginalValues.Add("Status", value.Status)
            End With

            Return result

        End Function

    End Class
End Namespace
