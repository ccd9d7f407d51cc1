Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace TALMEBEX.UserController.Interface.BusinessEntities

    ''' <summary>
    ''' Links a staff person to a clinic only through the Guid values Cln_ID and StfP_ID. The
    ''' person's roles at that clinic are nested in the two role lists below.
    ''' </summary>
    <Serializable()> _
    Public Class cClinicStaff
        Inherits cWICBusinessObject

        Public Property Cln_ID As Guid
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property LocalInsertDt As Date
        Public Property StfP_ID As Guid
        ''' <summary>
        ''' Roles marked deleted are held apart from live roles. Both lists start empty at
        ''' construction, so adding to them needs no Nothing check.
        ''' </summary>
        Public Property cClinicStaffRoleDeletedList As New ClientList(Of cClinicStaffRole)
        Public Property cClinicStaffRoleList As New ClientList(Of cClinicStaffRole)
    End Class

    ''' <summary>
    ''' ClnStfp_ID and Role_ID are plain Guid values, not object references. Any link to a
    ''' clinic-staff row or a role holds only by matching values.
    ''' </summary>
    <Serializable()> _
    Public Class cClinicStaffRole
        Inherits cWICBusinessObject

        Public Property ClnStfp_ID As Guid
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property LocalInsertDt As Date
        ''' <summary>
        ''' ModifiedDate and LocalModifiedDate are strings kept beside the Date properties ModifyDt
        ''' and LocalModifiedDt. Nothing in this class keeps the string and Date forms in step.
        ''' </summary>
        Public Property LocalModifiedDate As String
        Public Property LocalModifiedDt As Date
        Public Property ModifiedDate As String
        Public Property ModifyDt As Date
        Public Property ModifyStfpID As Guid
        Public Property Role_ID As Guid
        Public Property Status As String
    End Class

    ''' <summary>
    ''' A flat staff record holding names, sign-in and password data, and audit stamps. Its
    ''' clinic-staff links and user clinics are nested in two pairs of lists, each pair with a
    ''' deleted twin.
    ''' </summary>
    <Serializable()> _
    Public Class cStaffPerson
        Inherits cWICBusinessObject

        Public Property CacheNr As Integer
        Public Property EmailAddress As String
        Public Property EncrAppPassword As String
        Public Property FirstName As String
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property JobTitleCd As String
        Public Property LastLogonDt As Date
        ''' <summary>
        ''' LastLogonDt, LastLogonDtAsSaved and LastLogonDtDate are three separate auto properties,
        ''' and none is computed from another. Any of them that must agree have to be set together
        ''' by the caller.
        ''' </summary>
        Public Property LastLogonDtAsSaved As Date
        Public Property LastLogonDtDate As Date
        Public Property LastName As String
        Public Property LastNameSuffix As String
        ''' <summary>
        ''' LastPWChgDt and its AsSaved twin are Date? and can hold Nothing. LastPWChgDtDate is a
        ''' plain Date, so when unset it reads as 1/1/0001 rather than Nothing.
        ''' </summary>
        Public Property LastPWChgDt As Date?
        Public Property LastPWChgDtAsSaved As Date?
        Public Property LastPWChgDtDate As Date
        Public Property LocalInsertDt As Date
        Public Property LocalModifiedDate As String
        Public Property LocalModifiedDt As Date
        ''' <summary>
        ''' A plain Integer that starts at 0. No upper bound or reset rule is kept here.
        ''' </summary>
        Public Property LogonAttemptsNr As Integer
        Public Property MiddleInitial As String
        Public Property ModifiedDate As String
        Public Property ModifyDt As Date
        Public Property ModifyStfpID As Guid
        Public Property PrevPassword1 As String
        Public Property PrevPassword2 As String
        Public Property PrevPassword3 As String
        Public Property PWExpirationDt As Date
        Public Property PWExpirationDtAsSaved As Date
        Public Property PWExpirationDtDate As Date
        ''' <summary>
        ''' Both flags default to False on a new object.
        ''' </summary>
        Public Property PWLockedIn As Boolean
        Public Property PWResetIn As Boolean
        Public Property StaffTypeCd As String
        Public Property Status As String
        ''' <summary>
        ''' UpdateDt follows the same pattern: the nullable value and its nullable AsSaved copy sit
        ''' beside a non-nullable UpdateDtDate.
        ''' </summary>
        Public Property UpdateDt As Date?
        Public Property UpdateDtAsSaved As Date?
        Public Property UpdateDtDate As Date
        Public Property UpdateStfpId As Guid
        Public Property UserID As String
        Public Property cClinicStaffDeletedList As New ClientList(Of cClinicStaff)
        Public Property cClinicStaffList As New ClientList(Of cClinicStaff)
        Public Property cUserClinicsDeletedList As New ClientList(Of cUserClinics)
        Public Property cUserClinicsList As New ClientList(Of cUserClinics)
    End Class

    ''' <summary>
    ''' StatusEffectiveDt is required (a plain Date) while StatusEndDt is Date? and may be Nothing.
    ''' Each date again has separate AsSaved and Date copies.
    ''' </summary>
    <Serializable()> _
    Public Class cUserClinics
        Inherits cWICBusinessObject

        Public Property FFClinicID As Guid
        Public Property FFLocalAgencyID As Guid
        Public Property ID As Guid
        Public Property LA_ID As Guid
        Public Property Name As String
        Public Property StatusEffectiveDt As Date
        Public Property StatusEffectiveDtAsSaved As Date
        Public Property StatusEffectiveDtDate As Date
        Public Property StatusEndDt As Date?
        Public Property StatusEndDtAsSaved As Date?
        Public Property StatusEndDtDate As Date
        Public Property StfP_ID As Guid
    End Class

    ''' <summary>
    ''' Unlike the row types, this container does not inherit cWICBusinessObject. Its
    ''' cServiceMessages list of strings travels beside the live and deleted staff lists.
    ''' </summary>
    <Serializable()> _
    Public Class cUserDatasetEntity
        Public Property cServiceMessages As New ClientList(Of String)
        Public Property cStaffPersonDeletedList As New ClientList(Of cStaffPerson)
        Public Property cStaffPersonList As New ClientList(Of cStaffPerson)
    End Class

End Namespace
