Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace TALMEBEX.WaitListController.Interface.BusinessEntities

    ''' <summary>
    ''' One set of wait-list criteria for the local agency in LA_ID. It holds category flags, seven
    ''' priority flags, an income level and effective, end and recorded dates. Every Boolean starts
    ''' False.
    ''' </summary>
    <Serializable()> _
    Public Class cWaitListCriteria
        Inherits cWICBusinessObject

        Public Property BreastfeedingIn As Boolean
        Public Property ChildAgeCd As String
        Public Property ChildIn As Boolean
        Public Property EffectiveDt As Date
        Public Property EffectiveDtAsSaved As Date
        Public Property EffectiveDtDate As Date
        ''' <summary>
        ''' EndDt and EndDtAsSaved may be Nothing. EndDtDate is a plain Date and reads as 1/1/0001
        ''' when unset.
        ''' </summary>
        Public Property EndDt As Date?
        Public Property EndDtAsSaved As Date?
        Public Property EndDtDate As Date
        Public Property ID As Guid
        ''' <summary>
        ''' IncomeLevelNr is a plain Integer with no range kept here, and it defaults to 0.
        ''' </summary>
        Public Property IncomeLevelNr As Integer
        Public Property InfantIn As Boolean
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property LA_ID As Guid
        Public Property LocalInsertDt As Date
        Public Property LocalModifiedDate As String
        Public Property LocalModifiedDt As Date
        Public Property ModifiedDate As String
        Public Property ModifiedUserName As String
        Public Property ModifyDt As Date
        Public Property ModifyStfpID As Guid
        Public Property NotBreastfeedingIn As Boolean
        Public Property PregnantIn As Boolean
        ''' <summary>
        ''' The seven priority flags are independent Booleans. Nothing here stops several from being
        ''' set, or none.
        ''' </summary>
        Public Property Priority1In As Boolean
        Public Property Priority2In As Boolean
        Public Property Priority3In As Boolean
        Public Property Priority4In As Boolean
        Public Property Priority5In As Boolean
        Public Property Priority6In As Boolean
        Public Property Priority7In As Boolean
        Public Property RecordedDt As Date
        Public Property RecordedDtAsSaved As Date
        Public Property RecordedDtDate As Date
    End Class

    ''' <summary>
    ''' Service messages travel with the live and deleted criteria lists, and all three start empty.
    ''' </summary>
    <Serializable()> _
    Public Class cWaitlistDatasetEntity
        Public Property cServiceMessages As New ClientList(Of String)
        Public Property cWaitListCriteriaDeletedList As New ClientList(Of cWaitListCriteria)
        Public Property cWaitListCriteriaList As New ClientList(Of cWaitListCriteria)
    End Class

End Namespace
