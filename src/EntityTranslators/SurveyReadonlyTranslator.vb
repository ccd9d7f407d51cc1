' Translates survey records, including their questions, between the client-side cSurveyReadonly
' and the service-side SurveyReadonly. Begin and end dates need the most care. On load, each date
' is shown in local time, while the raw received value is kept in an AsSaved field and its date
' part in a Date field. On save, the raw value is sent back when the local value was not edited,
' which avoids converting it again. Questions, both live and deleted, are converted as arrays
' through the translator service, which in turn reaches their answers.
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports TALMEBEX.SurveyController.Interface.BusinessEntities

Namespace EntityTranslators

    Public Class SurveyReadonlyTranslator
        Inherits EntityMapperTranslator(Of cSurveyReadonly, SurveyReadonly)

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
        ''' Copies flags and scalar fields, decides which begin and end values to send, then
        ''' converts both question lists.
        ''' </summary>
        Protected Overrides Function BusinessToService(service As IEntityTranslatorService, value As cSurveyReadonly) As SurveyReadonly
            Dim obj As SurveyReadonly = New SurveyReadonly()
            obj.isNew = value.isNew
            obj.isChanged = value.isChanged
            obj.ID = value.ID
            obj.LA_ID = value.LA_ID
            obj.Cln_ID = value.Cln_ID
            obj.TitleDc = value.TitleDc
            obj.Status = value.Status

            ' The date counts as unedited when the saved value shifted to local time still equals
            ' BeginDt, or when both are Nothing; in that case the saved value goes out as it
            ' arrived. Example: saved 18:00 in a UTC-5 zone shows as 13:00. If BeginDt is still
            ' 13:00, 18:00 is sent. If it was changed to 15:00, 15:00 is sent as it stands. If
            ' only one of the two is Nothing, the else branch sends BeginDt.
            If (value.BeginDt IsNot Nothing AndAlso value.BeginDtAsSaved IsNot Nothing AndAlso value.BeginDtAsSaved.Value.ToLocalTime.Equals(value.BeginDt.Value)) OrElse
               (value.BeginDt Is Nothing AndAlso value.BeginDtAsSaved Is Nothing) Then
                obj.BeginDt = value.BeginDtAsSaved
            Else
                obj.BeginDt = value.BeginDt
            End If
            ' EndDt follows the same rule, comparing EndDtAsSaved in local time with EndDt.
            If (value.EndDt IsNot Nothing AndAlso value.EndDtAsSaved IsNot Nothing AndAlso value.EndDtAsSaved.Value.ToLocalTime.Equals(value.EndDt.Value)) OrElse
               (value.EndDt Is Nothing AndAlso value.EndDtAsSaved Is Nothing) Then
                obj.EndDt = value.EndDtAsSaved
            Else
                obj.EndDt = value.EndDt
            End If
            obj.QuestionReadonlyList = service.Translate(Of QuestionReadonly())(value.cQuestionReadonlyList.ToArray())
            obj.QuestionReadonlyDeletedList = service.Translate(Of QuestionReadonly())(value.cQuestionReadonlyDeletedList.ToArray())

            Return obj
        End Function

        ''' <summary>
        ''' Scalar fields and their snapshot entries come first, then the two dates, then the
        ''' question lists.
        ''' </summary>
        Protected Overrides Function ServiceToBusiness(service As IEntityTranslatorService, value As SurveyReadonly) As cSurveyReadonly
            Dim obj As cSurveyReadonly = New cSurveyReadonly()
            obj.OriginalValues.Clear()

            obj.ID = value.ID
            obj.OriginalValues.Add("ID", value.ID)

            obj.LA_ID = value.LA_ID
            obj.OriginalValues.Add("LA_ID", value.LA_ID)

            obj.Cln_ID = value.Cln_ID
            obj.OriginalValues.Add("Cln_ID", value.Cln_ID)

            obj.TitleDc = value.TitleDc
            obj.OriginalValues.Add("TitleDc", value.TitleDc)

            obj.Status = value.Status
            obj.OriginalValues.Add("Status", value.Status)

            ' BeginDtAsSaved keeps the raw value so that BusinessToService can recognise an
            ' unedited date. BeginDtDate takes the date part of the raw value, not of the local
            ' one. For example, a raw value of 02:00 shows as 21:00 on the previous day in a UTC-5
            ' zone, but BeginDtDate is still the raw day.
            If value.BeginDt IsNot Nothing Then
                obj.BeginDt = value.BeginDt.Value.ToLocalTime()
                obj.BeginDtAsSaved = value.BeginDt
                obj.BeginDtDate = value.BeginDt.Value.Date
            Else
                obj.BeginDt = value.BeginDt
                obj.BeginDtAsSaved = value.BeginDt
                obj.BeginDtDate = Nothing
            End If
            ' The snapshot records the local BeginDt, the value the client actually shows, not the
            ' raw one.
            obj.OriginalValues.Add("BeginDt", obj.BeginDt)

            ' End dates get the same three-way split as begin dates, with Nothing kept in all
            ' three fields.
            If value.EndDt IsNot Nothing Then
                obj.EndDt = value.EndDt.Value.ToLocalTime()
                obj.EndDtAsSaved = value.EndDt
                obj.EndDtDate = value.EndDt.Value.Date
            Else
                obj.EndDt = value.EndDt
                obj.EndDtAsSaved = value.EndDt
                obj.EndDtDate = Nothing
            End If
            obj.OriginalValues.Add("EndDt", obj.EndDt)

            ' Questions are converted back into client objects and wrapped in ClientList, live and
            ' deleted lists apart.
            Dim translatedQuestions = service.Translate(Of cQuestionReadonly())(value.QuestionReadonlyList)
            obj.cQuestionReadonlyList = New ClientList(Of cQuestionReadonly)(translatedQuestions)

            Dim cQuestionReadonlyDeleted = service.Translate(Of cQuestionReadonly())(value.QuestionReadonlyDeletedList)
            obj.cQuestionReadonlyDeletedList = New ClientList(Of cQuestionReadonly)(cQuestionReadonlyDeleted)

            Return obj
        End Function
    End Class
End Namespace
