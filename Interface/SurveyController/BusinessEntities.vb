Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace TALMEBEX.SurveyController.Interface.BusinessEntities

    <Serializable()> _
    Public Class cAnswerReadonly
        Inherits cWICBusinessObject

        Public Property AnswerDc As String
        Public Property AnswerNr As Integer
        Public Property ID As Guid
        ''' <summary>
        ''' Qst_ID has the same Guid type as cQuestionReadonly.ID. Nothing in this class checks that
        ''' the two values match.
        ''' </summary>
        Public Property Qst_ID As Guid
        Public Property Status As String
    End Class

    <Serializable()> _
    Public Class cQuestionReadonly
        Inherits cWICBusinessObject

        Public Property Description As String
        Public Property ID As Guid
        Public Property QuestionNr As Integer
        ''' <summary>
        ''' SingleAnsIn is a non-nullable Boolean, so it is False unless assigned.
        ''' </summary>
        Public Property SingleAnsIn As Boolean
        Public Property Status As String
        Public Property Sur_ID As Guid
        ''' <summary>
        ''' Answers nest inside each question, and questions nest inside cSurveyReadonly below. One
        ''' survey instance can therefore carry a three-level tree, and every level starts with
        ''' empty lists.
        ''' </summary>
        Public Property cAnswerReadonlyDeletedList As New ClientList(Of cAnswerReadonly)
        Public Property cAnswerReadonlyList As New ClientList(Of cAnswerReadonly)
    End Class

    <Serializable()> _
    Public Class cSurveyReadonly
        Inherits cWICBusinessObject

        ''' <summary>
        ''' BeginDt and EndDt, with their AsSaved copies, are nullable. The paired BeginDtDate and
        ''' EndDtDate are plain Date values that default to Date.MinValue, so the two kinds disagree
        ''' when no date is set.
        ''' </summary>
        Public Property BeginDt As Date?
        Public Property BeginDtAsSaved As Date?
        Public Property BeginDtDate As Date
        Public Property Cln_ID As Guid
        Public Property EndDt As Date?
        Public Property EndDtAsSaved As Date?
        Public Property EndDtDate As Date
        Public Property ID As Guid
        Public Property LA_ID As Guid
        Public Property Status As String
        Public Property TitleDc As String
        Public Property cQuestionReadonlyDeletedList As New ClientList(Of cQuestionReadonly)
        Public Property cQuestionReadonlyList As New ClientList(Of cQuestionReadonly)
    End Class

    <Serializable()> _
    Public Class cSurveyReadonlyDatasetEntity
        ''' <summary>
        ''' cServiceMessages holds plain strings next to the survey lists, so messages travel in the
        ''' same serialized object as the data.
        ''' </summary>
        Public Property cServiceMessages As New ClientList(Of String)
        Public Property cSurveyReadonlyDeletedList As New ClientList(Of cSurveyReadonly)
        Public Property cSurveyReadonlyList As New ClientList(Of cSurveyReadonly)
    End Class

End Namespace
