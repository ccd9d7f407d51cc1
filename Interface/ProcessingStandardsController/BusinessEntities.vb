Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace TALMEBEX.ProcessingStandardsController.Interface.BusinessEntities

    ''' <summary>
    ''' Processing standards form a two-level tree: each cProcessingStandard owns its categories in
    ''' a current list and a deleted list, and cProcessingStandardsDataSetEntity holds the standards
    ''' the same way, plus service message strings. All three classes are Serializable, so the graph
    ''' serializes as one unit and every nested type must stay serializable. Each list property is
    ''' created with New, so none starts as Nothing.
    ''' </summary>
    <Serializable()> _
    Public Class cProcessingStandard
        Inherits cWICBusinessObject

        Public Property EffectiveDt As Date
        Public Property EffectiveDtAsSaved As Date
        Public Property EffectiveDtDate As Date
        ''' <summary>
        ''' Nullable, unlike EffectiveDt. An unset EndDt reads Nothing with HasValue False, while an
        ''' unset Date property such as EndDtDate reads Date.MinValue, 1/1/0001.
        ''' </summary>
        Public Property EndDt As Date?
        Public Property EndDtAsSaved As Date?
        Public Property EndDtDate As Date
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property LocalInsertDt As Date
        Public Property LocalModifiedDate As String
        Public Property LocalModifiedDt As Date
        Public Property ModifiedDate As String
        Public Property ModifiedUserName As String
        Public Property ModifyDt As Date
        Public Property ModifyStfpID As Guid
        Public Property RecordedDt As Date
        Public Property RecordedDtAsSaved As Date
        Public Property RecordedDtDate As Date
        Public Property cProcessingStandardCategoryDeletedList As New ClientList(Of cProcessingStandardCategory)
        Public Property cProcessingStandardCategoryList As New ClientList(Of cProcessingStandardCategory)
    End Class

    <Serializable()> _
    Public Class cProcessingStandardCategory
        Inherits cWICBusinessObject

        Public Property BeginningAgeCd As String
        Public Property CPS_ID As Guid
        ''' <summary>
        ''' Day allowances are code strings, not numbers, so any arithmetic on them needs a parse
        ''' first.
        ''' </summary>
        Public Property DaysAllowedCD As String
        Public Property DaysAllowedExtendedCD As String
        Public Property EndingAgeCd As String
        Public Property HomelessMigrantCd As String
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property LocalInsertDt As Date
        Public Property LocalModifiedDate As String
        Public Property LocalModifiedDt As Date
        Public Property ModifiedDate As String
        Public Property ModifiedUserName As String
        Public Property ModifyDt As Date
        Public Property ModifyStfpID As Guid
        Public Property ParticipantTypeCd As String
        Public Property WalkInCd As String
    End Class

    <Serializable()> _
    Public Class cProcessingStandardsDataSetEntity
        Public Property cProcessingStandardDeletedList As New ClientList(Of cProcessingStandard)
        Public Property cProcessingStandardList As New ClientList(Of cProcessingStandard)
        Public Property cServiceMessages As New ClientList(Of String)
    End Class

End Namespace
