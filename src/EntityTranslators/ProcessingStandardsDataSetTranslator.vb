' Converts a processing-standards data set between the client entity and the service entity, in
' both directions. Each contained processing standard is handed to service.Translate, so the
' per-standard translator does the element work. Going to the service, only the session id held by
' this translator and the current and deleted standard lists are carried. Coming back, the service
' messages and both lists are wrapped in ClientList collections. The session id is read from this
' instance, not from the incoming value.
Imports Microsoft.VisualBasic
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.ProcessingStandardsController.Interface.BusinessEntities
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects

Namespace EntityTranslators
Public Class ProcessingStandardsDataSetTranslator
   Inherits EntityMapperTranslator(Of cProcessingStandardsDataSetEntity, ProcessingStandardsDataSetEntity)

#Region "Construction"

   Public Sub New()
   End Sub

   ''' <summary>
   ''' The session id given here is the one stamped on each outgoing data set entity by
   ''' BusinessToService.
   ''' </summary>
   Public Sub New(ByVal sessionId As Guid)

      MyBase.New()
      _sessionId = sessionId

   End Sub

#End Region

#Region "Properties"

   Private _sessionId As Guid
    Public Overridable Property SessionID() As Guid
        Get
            Return _sessionId
        End Get
        Set(ByVal value As Guid)
            _sessionId = value
        End Set
    End Property

#End Region

#Region "Methods"

   ''' <summary>
   ''' Each ClientList is turned into an array before being passed to service.Translate, which
   ''' converts it element by element.
   ''' </summary>
   Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, _
                                                  ByVal value As cProcessingStandardsDataSetEntity) As ProcessingStandardsDataSetEntity

      ' A Nothing client list throws NullReferenceException at ToArray.
      Return New ProcessingStandardsDataSetEntity With { _
                                                                            .SessionID = Me.SessionID, _
                                                                            .ProcessingStandardList = service.Translate(Of ProcessingStandard())(value.cProcessingStandardList.ToArray()), _
                                                                            .ProcessingStandardDeletedList = service.Translate(Of ProcessingStandard())(value.cProcessingStandardDeletedList.ToArray()) _
                                                                            }

   End Function

   Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, _
                                                  ByVal value As ProcessingStandardsDataSetEntity) As cProcessingStandardsDataSetEntity

      ' The result only gets service messages and the two lists; no session id is copied back to
      ' the client entity.
      Dim result As cProcessingStandardsDataSetEntity = New cProcessingStandardsDataSetEntity With {.cServiceMessages = New ClientList(Of String)(value.ServiceMessages)}

      ' Each translated array seeds a new ClientList. The deleted list stays separate so
      ' BusinessToService can send it back on the next round trip.
      Dim cProcessingStandardList As cProcessingStandard() = service.Translate(Of cProcessingStandard())(value.ProcessingStandardList)
      result.cProcessingStandardList = New ClientList(Of cProcessingStandard)(cProcessingStandardList)

      Dim cProcessingStandardDeletedList As cProcessingStandard() = service.Translate(Of cProcessingStandard())(value.ProcessingStandardDeletedList)
      result.cProcessingStandardDeletedList = New ClientList(Of cProcessingStandard)(cProcessingStandardDeletedList)

      Return result

   End Function

#End Region

End Class
End Namespace
