' Translates the container that carries a whole set of read-only surveys between the client-side
' cSurveyReadonlyDatasetEntity and the service-side SurveyReadonlyDatasetEntity. The container
' holds no fields of its own to copy. Its live and deleted survey lists are passed element by
' element to the translator service. On the way back, service messages are also copied into a
' client list. No OriginalValues snapshot is taken at the container level; that happens in each
' survey's own translation.
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports TALMEBEX.SurveyController.Interface.BusinessEntities

Namespace EntityTranslators

    Public Class SurveyReadonlyDatasetTranslator
        Inherits EntityMapperTranslator(Of cSurveyReadonlyDatasetEntity, SurveyReadonlyDatasetEntity)

        Private _sessionId As Guid

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(sessionId As Guid)
            _sessionId = sessionId
        End Sub

        Public Overridable Property SessionID() As Guid
            Get
                Return _sessionId
            End Get
            Set(ByVal value As Guid)
                _sessionId = value
            End Set
        End Property

        ''' <summary>
        ''' Outgoing: SessionID is set to Nothing, and the two survey lists are converted as arrays.
        ''' </summary>
        Protected Overrides Function BusinessToService(service As IEntityTranslatorService, value As cSurveyReadonlyDatasetEntity) As SurveyReadonlyDatasetEntity
            Dim obj As SurveyReadonlyDatasetEntity = New SurveyReadonlyDatasetEntity()
            obj.SessionID = Nothing
            obj.SurveyReadonlyList = service.Translate(Of SurveyReadonly())(value.cSurveyReadonlyList.ToArray())
            obj.SurveyReadonlyDeletedList = service.Translate(Of SurveyReadonly())(value.cSurveyReadonlyDeletedList.ToArray())
            Return obj
        End Function

        ''' <summary>
        ''' Incoming: messages, live surveys and deleted surveys are each wrapped in a new
        ''' ClientList.
        ''' </summary>
        Protected Overrides Function ServiceToBusiness(service As IEntityTranslatorService, value As SurveyReadonlyDatasetEntity) As cSurveyReadonlyDatasetEntity
            Dim obj As cSurveyReadonlyDatasetEntity = New cSurveyReadonlyDatasetEntity()
            ' Copies the service's ServiceMessages into a ClientList on the client object.
            obj.cServiceMessages = New ClientList(Of String)(value.ServiceMessages)
            Dim translatedSurveys = service.Translate(Of cSurveyReadonly())(value.SurveyReadonlyList)
            obj.cSurveyReadonlyList = New ClientList(Of cSurveyReadonly)(translatedSurveys)

            ' Deleted surveys come back in their own list, apart from the live ones.
            Dim cSurveyReadonlyDeleted = service.Translate(Of cSurveyReadonly())(value.SurveyReadonlyDeletedList)
            obj.cSurveyReadonlyDeletedList = New ClientList(Of cSurveyReadonly)(cSurveyReadonlyDeleted)

            Return obj
        End Function
    End Class
End Namespace
