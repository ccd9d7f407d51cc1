' Converts the interview-starter dataset, which holds an active list and a deleted list, between
' its business and service forms. Each list is turned into an array and handed to the translator
' service, which converts it into an array of the other item type. The two lists stay in separate
' properties in both directions, so deletions never mix with active items.
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.InterviewStarterController.Interface.BusinessEntities
Namespace EntityTranslators
    Public Class InterviewStartersDatasetTranslator
        Inherits EntityMapperTranslator(Of cInterviewStartersDatasetEntity, InterviewStartersDatasetEntity)

        Public Sub New()
        End Sub

        Public Sub New(ByVal sessionId As Guid)
            Me._sessionId = sessionId
        End Sub

        Private _sessionId As Guid
        Public Overridable Property SessionID() As Guid
            Get
                Return Me._sessionId
            End Get
            Set(ByVal value As Guid)
                Me._sessionId = value
            End Set
        End Property

        'Convert business object to service object.
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cInterviewStartersDatasetEntity) As InterviewStartersDatasetEntity
            ' ToArray is called on both lists, so each must exist before translating, even when
            ' empty; an empty list gives an empty array.
            Return New InterviewStartersDatasetEntity With {
                    .SessionID = (New Guid), _
                    .InterviewStarterList = service.Translate(Of InterviewStarter())(value.cInterviewStarterList.ToArray), _
                    .InterviewStarterDeletedList = service.Translate(Of InterviewStarter())(value.cInterviewStarterDeletedList.ToArray)
           }
        End Function

        'Convert service object to business object.
        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As InterviewStartersDatasetEntity) As cInterviewStartersDatasetEntity
            Dim cInterviewStartersDatasetEntity As New cInterviewStartersDatasetEntity
            ' The service returns a plain array, and wrapping it in a ClientList gives the
            ' business entity the list type its property holds.
            Dim cInterviewStarterList As cInterviewStarter() = service.Translate(Of cInterviewStarter())(value.InterviewStarterList)
            cInterviewStartersDatasetEntity.cInterviewStarterList = New Infrastructure.Interface.BusinessEntities.ClientList(Of cInterviewStarter)(cInterviewStarterList)
            '******* ADDED CODE FOR INTERVIEWSTARTER ******
            Dim cInterviewStarterDeletedList As cInterviewStarter() = service.Translate(Of cInterviewStarter())(value.InterviewStarterDeletedList)
            ' Deleted items are translated the same way but kept in their own ClientList, apart
            ' from the active starters.
            cInterviewStartersDatasetEntity.cInterviewStarterDeletedList = New Infrastructure.Interface.BusinessEntities.ClientList(Of cInterviewStarter)(cInterviewStarterDeletedList)
            '****** END OF CODE *****
            Return cInterviewStartersDatasetEntity
        End Function
    End Class
End Namespace
