Imports Microsoft.VisualBasic
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.ProfileFallbackController.Interface.BusinessEntities
Imports TALMEBEX.Services.FoodManagement.BusinessObjects

Namespace EntityTranslators
''' <summary>
''' Maps the read-only profile fallback data set. The live and deleted lists stay separate in both
''' directions.
''' </summary>
Public Class ProfileFallbackReadOnlyDatasetTranslator
   Inherits EntityMapperTranslator(Of cProfileFallbackReadOnlyDatasetEntity, ProfileFallbackReadOnlyDatasetEntity)

#Region "Construction"

   Public Sub New()
   End Sub

   ''' <summary>
   ''' Stores the session that BusinessToService stamps onto every outgoing service entity, so one
   ''' translator instance serves one session.
   ''' </summary>
   Public Sub New(ByVal sessionId As Guid)

      MyBase.New()
      _sessionId = sessionId

   End Sub

#End Region

#Region "Properties"

   ''' <summary>
   ''' Backing field for SessionID; only BusinessToService reads it, through the property.
   ''' </summary>
   Private _sessionId As Guid
    ''' <summary>
    ''' BusinessToService reads the session through this property rather than the field, so an
    ''' override in a derived translator takes effect there.
    ''' </summary>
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
   ''' Builds the outgoing service entity by stamping it with this translator's SessionID and
   ''' translating each client list, via ToArray, into a ProfileFallbackReadOnly array; the client
   ''' entity's service messages are not carried over in this direction.
   ''' </summary>
   Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, _
                                                  ByVal value As cProfileFallbackReadOnlyDatasetEntity) As ProfileFallbackReadOnlyDatasetEntity

      ' A Nothing client list throws NullReferenceException at ToArray.
      Return New ProfileFallbackReadOnlyDatasetEntity With { _
                                                                            .SessionID = Me.SessionID, _
                                                                            .ProfileFallbackReadOnlyList = service.Translate(Of ProfileFallbackReadOnly())(value.cProfileFallbackReadOnlyList.ToArray()), _
                                                                            .ProfileFallbackReadOnlyDeletedList = service.Translate(Of ProfileFallbackReadOnly())(value.cProfileFallbackReadOnlyDeletedList.ToArray()) _
                                                                            }

   End Function

   ''' <summary>
   ''' Rebuilds the client entity from a service reply; the reply's SessionID is not copied back, so
   ''' the session lives only on the translator.
   ''' </summary>
   Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, _
                                                  ByVal value As ProfileFallbackReadOnlyDatasetEntity) As cProfileFallbackReadOnlyDatasetEntity

      ' Service messages are wrapped in a ClientList for the client.
      Dim result As cProfileFallbackReadOnlyDatasetEntity = New cProfileFallbackReadOnlyDatasetEntity With {.cServiceMessages = New ClientList(Of String)(value.ServiceMessages)}

      ' The live items are requested as a client array so the result can seed a ClientList in the
      ' next step.
      Dim cProfileFallbackReadOnlyList As cProfileFallbackReadOnly() = service.Translate(Of cProfileFallbackReadOnly())(value.ProfileFallbackReadOnlyList)
      result.cProfileFallbackReadOnlyList = New ClientList(Of cProfileFallbackReadOnly)(cProfileFallbackReadOnlyList)

      ' The deleted entries are translated on their own, so the client keeps them apart from the
      ' live list.
      Dim cProfileFallbackReadOnlyDeletedList As cProfileFallbackReadOnly() = service.Translate(Of cProfileFallbackReadOnly())(value.ProfileFallbackReadOnlyDeletedList)
      ' Assigned after the live list, but the two translations are independent, so their order
      ' does not matter.
      result.cProfileFallbackReadOnlyDeletedList = New ClientList(Of cProfileFallbackReadOnly)(cProfileFallbackReadOnlyDeletedList)

      Return result

   End Function

#End Region

End Class
End Namespace
