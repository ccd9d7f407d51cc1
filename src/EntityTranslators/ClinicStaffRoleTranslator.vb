' Converts a clinic staff role between the client entity cClinicStaffRole and the service object
' ClinicStaffRole, in one override for each direction of the EntityMapperTranslator base. Going to
' the service, it copies the identity and role fields, then uses isNew and isChanged to decide
' whether to stamp insert and modify times with the current UTC clock or keep the stored times.
' Coming back, it fills a fresh entity and records each received field in OriginalValues, plus
' local-time and formatted-date copies of the timestamps. ClinicStaffTranslator converts its role
' lists through the translator service, using this same type pair.
Imports TALMEBEX.Infrastructure.Interface.Services
Namespace EntityTranslators
    Public Class ClinicStaffRoleTranslator
        Inherits TALMEBEX.Infrastructure.Library.EntityTranslators.EntityMapperTranslator(Of _
            TALMEBEX.UserController.Interface.BusinessEntities.cClinicStaffRole, _
            TALMEBEX.Services.SystemAdministration.BusinessObjects.ClinicStaffRole)

#Region "Constructors"

        Public Sub New()
        End Sub

        Public Sub New(ByVal stfpId As Guid, ByVal users As Dictionary(Of Guid, String))
            _stfpId = stfpId
            _users = users
        End Sub

#End Region

#Region "Properties"
        Private _stfpId As Guid
        Public Overridable Property StfpID() As Guid
            Get
                Return _stfpId
            End Get
            Set(ByVal value As Guid)
                _stfpId = value
            End Set
        End Property
        Private _users As Dictionary(Of Guid, String)

#End Region

#Region "Methods"

        ''' <summary>
        ''' Builds a new service object on each call and only reads the entity, so the entity's
        ''' fields and flags are left as they were.
        ''' </summary>
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As UserController.Interface.BusinessEntities.cClinicStaffRole) As TALMEBEX.Services.SystemAdministration.BusinessObjects.ClinicStaffRole
            Dim clinicStaffRole As New TALMEBEX.Services.SystemAdministration.BusinessObjects.ClinicStaffRole()

            clinicStaffRole.isNew = value.isNew
            clinicStaffRole.isChanged = value.isChanged
            clinicStaffRole.ID = value.ID

            clinicStaffRole.ClnStfp_ID = value.ClnStfp_ID
            clinicStaffRole.Role_ID = value.Role_ID
            clinicStaffRole.Status = value.Status

            ' InsertStfpID comes from the entity whichever way isNew points, so only the
            ' timestamps below depend on the flags.
            If value.isNew Then
                clinicStaffRole.InsertStfpID = value.InsertStfpID
            Else
                clinicStaffRole.InsertStfpID = value.InsertStfpID
            End If

            ' A new record gets the current UTC time as InsertDt, and any insert time already on
            ' the entity is dropped; an existing record keeps its stored value.
            If value.isNew Then
                clinicStaffRole.InsertDt = DateTime.UtcNow
            Else
                clinicStaffRole.InsertDt = value.InsertDt
            End If

            If value.isChanged Or value.isNew Then
                clinicStaffRole.ModifyStfpID = value.ModifyStfpID
            Else
                clinicStaffRole.ModifyStfpID = value.ModifyStfpID
            End If

            ' Either flag set means ModifyDt gets its own UtcNow read, separate from the one for
            ' InsertDt, so on a new record the two stamps can differ by a few ticks.
            If value.isChanged Or value.isNew Then
                clinicStaffRole.ModifyDt = DateTime.UtcNow
            Else
                clinicStaffRole.ModifyDt = value.ModifyDt
            End If


            Return clinicStaffRole
        End Function

        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As TALMEBEX.Services.SystemAdministration.BusinessObjects.ClinicStaffRole) As UserController.Interface.BusinessEntities.cClinicStaffRole
            Dim clinicStaffRole As New UserController.Interface.BusinessEntities.cClinicStaffRole

            ' Cleared first so the snapshot holds only the keys added below, each once; a keyed
            ' Add of a key already present would fail.
            clinicStaffRole.OriginalValues.Clear()


            clinicStaffRole.ID = value.ID
            clinicStaffRole.OriginalValues.Add("ID", value.ID)


            clinicStaffRole.ClnStfp_ID = value.ClnStfp_ID
            clinicStaffRole.OriginalValues.Add("ClnStfp_ID", value.ClnStfp_ID)

            clinicStaffRole.Role_ID = value.Role_ID
            clinicStaffRole.OriginalValues.Add("Role_ID", value.Role_ID)

            clinicStaffRole.Status = value.Status
            clinicStaffRole.OriginalValues.Add("Status", value.Status)

            clinicStaffRole.InsertStfpID = value.InsertStfpID
            clinicStaffRole.OriginalValues.Add("InsertStfpID", value.InsertStfpID)

            clinicStaffRole.InsertDt = value.InsertDt
            clinicStaffRole.OriginalValues.Add("InsertDt", value.InsertDt)
            ' ToLocalTime treats a value whose Kind is Unspecified as UTC, so the stored UTC value
            ' is shifted by the machine's offset; at UTC+2, 23:30 becomes 01:30 on the next day.
            clinicStaffRole.LocalInsertDt = value.InsertDt.ToLocalTime


            clinicStaffRole.ModifyStfpID = value.ModifyStfpID
            clinicStaffRole.OriginalValues.Add("ModifyStfpID", value.ModifyStfpID)

            clinicStaffRole.ModifyDt = value.ModifyDt
            clinicStaffRole.OriginalValues.Add("ModifyDt", value.ModifyDt)
            ' ModifiedDate is formatted from the UTC value and LocalModifiedDate from the local
            ' one, so near midnight they can show different days; in a custom format the "/"
            ' prints as the culture's date separator.
            clinicStaffRole.ModifiedDate = value.ModifyDt.ToString("MM/dd/yyyy")
            clinicStaffRole.LocalModifiedDt = value.ModifyDt.ToLocalTime
            clinicStaffRole.LocalModifiedDate = value.ModifyDt.ToLocalTime.ToString("MM/dd/yyyy")

            Return clinicStaffRole
        End Function

#End Region

    End Class
End Namespace
