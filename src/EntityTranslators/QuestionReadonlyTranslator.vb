' Converts question records, together with their nested answers, between the client-side
' cQuestionReadonly and the service-side QuestionReadonly. Scalar fields are copied directly. The
' two answer collections are handed to the translator service as arrays, so answers are converted
' by whatever translator the service uses for that element type. Answers the client marked deleted
' travel in their own array, separate from the live ones, in both directions. Only the scalar
' fields are stored in OriginalValues on load; the answer lists are not part of that snapshot.
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports TALMEBEX.SurveyController.Interface.BusinessEntities


Namespace EntityTranslators

    Public Class QuestionReadonlyTranslator
        Inherits EntityMapperTranslator(Of cQuestionReadonly, QuestionReadonly)
        Private _stfpId As Guid
        Private _users As Dictionary(Of Guid, String)

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(stfpId As Guid, users As Dictionary(Of Guid, String))
            _stfpId = stfpId
            _users = users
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
        ''' Copies the state flags and scalar fields, then converts both client answer lists into
        ''' service arrays.
        ''' </summary>
        Protected Overrides Function BusinessToService(service As IEntityTranslatorService, value As cQuestionReadonly) As QuestionReadonly
            Dim obj As QuestionReadonly = New QuestionReadonly()
            obj.isNew = value.isNew
            obj.isChanged = value.isChanged
            obj.ID = value.ID
            obj.Sur_ID = value.Sur_ID
            obj.QuestionNr = value.QuestionNr
            obj.SingleAnsIn = value.SingleAnsIn
            obj.Description = value.Description
            obj.Status = value.Status

            ' ClientList is turned into an array first, because the translator service is asked
            ' for an array result from an array input.
            obj.AnswerReadonlyList = service.Translate(Of AnswerReadonly())(value.cAnswerReadonlyList.ToArray())
            ' Deleted answers are translated separately, so the outgoing question carries both
            ' what remains and what was removed.
            obj.AnswerReadonlyDeletedList = service.Translate(Of AnswerReadonly())(value.cAnswerReadonlyDeletedList.ToArray())

            Return obj
        End Function

        Protected Overrides Function ServiceToBusiness(service As IEntityTranslatorService, value As QuestionReadonly) As cQuestionReadonly
            Dim obj As cQuestionReadonly = New cQuestionReadonly()
            ' Starts the snapshot empty so that it holds exactly the six scalar values added
            ' below.
            obj.OriginalValues.Clear()
            obj.ID = value.ID
            obj.OriginalValues.Add("ID", value.ID)
            obj.Sur_ID = value.Sur_ID
            obj.OriginalValues.Add("Sur_ID", value.Sur_ID)
            obj.QuestionNr = value.QuestionNr
            obj.OriginalValues.Add("QuestionNr", value.QuestionNr)
            obj.SingleAnsIn = value.SingleAnsIn
            obj.OriginalValues.Add("SingleAnsIn", value.SingleAnsIn)
            obj.Description = value.Description
            obj.OriginalValues.Add("Description", value.Description)
            obj.Status = value.Status
            obj.OriginalValues.Add("Status", value.Status)

            ' The translated array is wrapped in a new ClientList, which gives the client object
            ' its own list type rather than a bare array.
            Dim translatedAnswers = service.Translate(Of cAnswerReadonly())(value.AnswerReadonlyList)
            obj.cAnswerReadonlyList = New ClientList(Of cAnswerReadonly)(translatedAnswers)

            ' The deleted answers are rebuilt the same way, keeping the live and deleted lists
            ' apart on the client side.
            Dim answerReadonlyDeleted = service.Translate(Of cAnswerReadonly())(value.AnswerReadonlyDeletedList)
            obj.cAnswerReadonlyDeletedList = New ClientList(Of cAnswerReadonly)(answerReadonlyDeleted)

            Return obj
        End Function
    End Class
End Namespace
