' Converts a clinic staff record, holding Cln_ID and StfP_ID, between cClinicStaff and the service
' object ClinicStaff, together with its two child role lists. Scalar fields are copied directly.
' The current and deleted role lists are converted element by element through the
' IEntityTranslatorService for the ClinicStaffRole pair that ClinicStaffRoleTranslator maps, so
' each role gets its own flag-based stamps there. On the way back, the returned arrays are wrapped
' in ClientList instances and the scalar fields are recorded in OriginalValues.
Imports TALMEBEX.Infrastructure.Interface.Services

Namespace EntityTranslators
    Public Class ClinicStaffTranslator
        Inherits TALMEBEX.Infrastructure.Library.EntityTranslators.EntityMapperTranslator(Of _
            TALMEBEX.UserController.Interface.BusinessEntities.cClinicStaff, _
            TALMEBEX.Services.SystemAdministration.BusinessObjects.ClinicStaff)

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
        ''' No flag is consulted for the parent record: InsertDt is set to the current UTC time on
        ''' every call, whether the record is new or not, and no modify fields are assigned.
        ''' </summary>
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As UserController.Interface.BusinessEntities.cClinicStaff) As TALMEBEX.Services.SystemAdministration.BusinessObjects.ClinicStaff
            Dim clinicStaff As New TALMEBEX.Services.SystemAdministration.BusinessObjects.ClinicStaff()

            clinicStaff.isNew = value.isNew
            clinicStaff.isChanged = value.isChanged
            clinicStaff.ID = value.ID


            clinicStaff.Cln_ID = value.Cln_ID
            clinicStaff.StfP_ID = value.StfP_ID
            clinicStaff.InsertStfpID = value.InsertStfpID
            clinicStaff.InsertDt = DateTime.UtcNow

            ' ToArray turns each client list into an array, so the service converts each list in a
            ' single Translate call; a list that is Nothing fails here, before any translation
            ' runs.
            clinicStaff.ClinicStaffRoleList = service.Translate(Of TALMEBEX.Services.SystemAdministration.BusinessObjects.ClinicStaffRole())(value.cClinicStaffRoleList.ToArray())
            clinicStaff.ClinicStaffRoleDeletedList = service.Translate(Of TALMEBEX.Services.SystemAdministration.BusinessObjects.ClinicStaffRole())(value.cClinicStaffRoleDeletedList.ToArray())

            Return clinicStaff
        End Function

        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As TALMEBEX.Services.SystemAdministration.BusinessObjects.ClinicStaff) As UserController.Interface.BusinessEntities.cClinicStaff
            Dim clinicStaff As New UserController.Interface.BusinessEntities.cClinicStaff

            ' isNew and isChanged are not set in this direction, so the returned entity keeps
            ' whatever values its constructor gives them.
            clinicStaff.OriginalValues.Clear()


            clinicStaff.ID = value.ID
            clinicStaff.OriginalValues.Add("ID", value.ID)


            clinicStaff.Cln_ID = value.Cln_ID
            clinicStaff.OriginalValues.Add("Cln_ID", value.Cln_ID)

            clinicStaff.StfP_ID = value.StfP_ID
            clinicStaff.OriginalValues.Add("StfP_ID", value.StfP_ID)

            clinicStaff.InsertStfpID = value.InsertStfpID
            clinicStaff.OriginalValues.Add("InsertStfpID", value.InsertStfpID)

            clinicStaff.InsertDt = value.InsertDt
            clinicStaff.OriginalValues.Add("InsertDt", value.InsertDt)
            clinicStaff.LocalInsertDt = value.InsertDt.ToLocalTime


            ' Each role is converted by whatever translator the service holds for the
            ' ClinicStaffRole pair, and the resulting array is wrapped in a new ClientList; the
            ' role lists themselves are not added to OriginalValues.
            Dim cClinicStaffRole = service.Translate(Of UserController.Interface.BusinessEntities.cClinicStaffRole())(value.ClinicStaffRoleList)
            clinicStaff.cClinicStaffRoleList = New Infrastructure.Interface.BusinessEntities.ClientList(Of _
                UserController.Interface.BusinessEntities.cClinicStaffRole)(cClinicStaffRole)

            Dim cClinicStaffRoleDeleted = service.Translate(Of UserController.Interface.BusinessEntities.cClinicStaffRole())(value.ClinicStaffRoleDeletedList)
            clinicStaff.cClinicStaffRoleDeletedList = New Infrastructure.Interface.BusinessEntities.ClientList(Of _
                UserController.Interface.BusinessEntities.cClinicStaffRole)(cClinicStaffRoleDeleted)

            Return clinicStaff
        End Function

#End Region

    End Class
End Namespace
