Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace TALMEBEX.LAClinicCountiesController.Interface.BusinessEntities

    ''' <summary>
    ''' StatusEndDt and StatusEndDtAsSaved are nullable, while StatusEndDtDate is not. A nullable
    ''' Date without a value reads back as Nothing through reflection, so a FindFirstInTheList
    ''' criterion of Nothing matches a clinic that has no StatusEndDt.
    ''' </summary>
    <Serializable()> _
    Public Class cClinicList
        Inherits cWICBusinessObject

        Public Property AllowLogonIn As Boolean
        Public Property AltitudeCd As String
        Public Property AutoDialerIn As Boolean
        Public Property DisconnectedClinicIn As Boolean
        ''' <summary>
        ''' FFClinicID, FFLocalAgencyID and LA_ID are plain Guid values. Nothing in these classes
        ''' ties them to the cLocalAgency whose list holds the clinic.
        ''' </summary>
        Public Property FFClinicID As Guid
        Public Property FFLocalAgencyID As Guid
        Public Property FiIssuedNr As Integer
        Public Property ID As Guid
        Public Property InventoryPointIn As Boolean
        Public Property LA_ID As Guid
        Public Property LocalAgencyName As String
        Public Property Name As String
        Public Property NDTComputerNm As String
        Public Property NDTInstanceNm As String
        Public Property ScalesUsedCd As String
        Public Property ScheduleIntervalNr As Integer
        Public Property SeparateSnapshotIn As Boolean
        Public Property StatusEffectiveDt As Date
        Public Property StatusEffectiveDtAsSaved As Date
        Public Property StatusEffectiveDtDate As Date
        Public Property StatusEndDt As Date?
        Public Property StatusEndDtAsSaved As Date?
        Public Property StatusEndDtDate As Date
    End Class

    <Serializable()> _
    Public Class cLocalAgenciesEntity
        Public Property cLocalAgencyDeletedList As New ClientList(Of cLocalAgency)
        Public Property cLocalAgencyList As New ClientList(Of cLocalAgency)
        Public Property cServiceMessages As New ClientList(Of String)
    End Class

    <Serializable()> _
    Public Class cLocalAgency
        Inherits cWICBusinessObject

        Public Property ID As Guid
        Public Property Name As String
        ''' <summary>
        ''' Clinics nest under each agency, so translating an agency with TranslationResultValid
        ''' also needs a translator registered for cClinicList, reached through a service array
        ''' property named ClinicListList.
        ''' </summary>
        Public Property cClinicListList As New ClientList(Of cClinicList)
        Public Property cClinicListDeletedList As New ClientList(Of cClinicList)
    End Class

End Namespace
