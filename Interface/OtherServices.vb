Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.LAClinicCountiesController.Interface.BusinessEntities
Imports TALMEBEX.SystemParameterController.Interface.BusinessEntities

Namespace TALMEBEX.LoginController.Interface.BusinessEntities
    ''' <summary>
    ''' The signed-in user's application setting.
    ''' </summary>
    <Serializable()> _
    Public Class cLoginUserApplicationSetting
        Public Property UserID As String
        Public Property IsDisconnectedLogin As Boolean
    End Class

    ''' <summary>
    ''' The user settings the client keeps in the "UserSetting" cache under "Data".
    ''' </summary>
    <Serializable()> _
    Public Class cUserApplicationSettings
        Public Property UserID As String
    End Class

    ''' <summary>
    ''' A clinic the user works at, with the clinic's flags as the login copied them.
    ''' </summary>
    <Serializable()> _
    Public Class cStaffClinics
        Inherits cWICBusinessObject

        Public Property Cln_ID As Guid
        Public Property AutoDialerIn As Boolean
        Public Property DisconnectedClinicIn As Boolean
        Public Property AllowLogonIn As Boolean
        Public Property InventoryPointIn As Boolean
        Public Property NDTComputerNm As String
        Public Property ScheduleIntervalNr As Integer
        Public Property SeparateSnapshotIn As Boolean
    End Class

    ''' <summary>
    ''' The user's login data, kept in the "UserRole" cache under the login id.
    ''' </summary>
    <Serializable()> _
    Public Class cLoginDatasetEntity
        Public Property cStaffClinicsList As New ClientList(Of cStaffClinics)
    End Class
End Namespace

Namespace TALMEBEX.LoginController.Interface.Services
    ''' <summary>
    ''' The sign-in service of the shell.
    ''' </summary>
    Public Interface ILoginService
        Function GetUserApplicationSetting() As TALMEBEX.LoginController.Interface.BusinessEntities.cLoginUserApplicationSetting
    End Interface
End Namespace

Namespace TALMEBEX.LAClinicCountiesController.Interface.Services
    ''' <summary>
    ''' The local agency module's service.
    ''' </summary>
    Public Interface ILocalAgencyService
        Function GetClinics() As ClientList(Of cClinicList)
    End Interface
End Namespace

Namespace TALMEBEX.SystemParameterController.Interface.Services
    ''' <summary>
    ''' The system parameter module's service.
    ''' </summary>
    Public Interface ISystemParameterService
        Function GetSystemParameter(ByVal name As String) As cSystemParameter
    End Interface
End Namespace

Namespace TALMEBEX.VendorManagementController.Interface.Services
    ''' <summary>
    ''' The vendor module's service: the vendor lists it holds and the cache version each was
    ''' loaded at.
    ''' </summary>
    Public Interface IVendorService
        Property Chains As Object
        Property ChainVersion As Byte
        Property Owners As Object
        Property OwnerVersion As Byte
        Property Wholesalers As Object
        Property WholesalerVersion As Byte
        Property VendorHighRisk As Object
        Property VendorHighRiskVersion As Byte
        Property VendorViolations As Object
        Property VendorViolationVersion As Byte
    End Interface
End Namespace
