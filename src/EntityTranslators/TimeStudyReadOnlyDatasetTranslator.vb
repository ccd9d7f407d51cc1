' Converts the read-only time study dataset between client and service forms. It carries an active
' list and a deleted list of read-only time study rows. Each direction creates a new container and
' sends both lists through the translator service for element conversion. The client side receives
' the results wrapped in new ClientList instances. Converting to the service form sets SessionID
' to Nothing rather than to the translator's SessionID.
Imports TALMEBEX.CacheConfigController.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.BaseViewControllers
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.OperationController.Interface.BusinessEntities
Imports TALMEBEX.Services.Base.BusinessObjects
Imports TALMEBEX.Services.Base
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports Microsoft.VisualBasic
Namespace EntityTranslators


    ''' <summary>
    ''' Translation class for Business entity type Read only cTimeStudyReadOnlyDatasetEntity to Service Type TimeStudyReadOnlyDatasetEntity
    ''' </summary>
    Public Class TimeStudyReadOnlyDatasetTranslator
        Inherits EntityMapperTranslator(Of cTimeStudyReadOnlyDatasetEntity, TimeStudyReadOnlyDatasetEntity) 'Should be same as Client Class

        ''' <summary>
        ''' Session identifier set by the second constructor or by the SessionID property.
        ''' </summary>
        Private _sessionId As System.Guid
#Region "Constructors"
        Public Sub New()
        End Sub

        Public Sub New(ByVal sessionId As System.Guid)
            _sessionId = sessionId
        End Sub
#End Region

#Region "Properties"

        Public Overridable Property SessionID() As System.Guid
            Get
                Return _sessionId
            End Get
            Set(ByVal value As System.Guid)
                _sessionId = value
            End Set
        End Property

#End Region

        ''' <summary>
        ''' Both client lists must be non-null, because ToArray is called on each. The active and
        ''' deleted lists are translated independently and stay separate in the result.
        ''' </summary>
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cTimeStudyReadOnlyDatasetEntity) As TimeStudyReadOnlyDatasetEntity


            Dim returnValue As New TimeStudyReadOnlyDatasetEntity
            ' Nothing gives the property the default value of its type, so the result carries no
            ' session from this translator. The read-only dataset translators, by contrast, copy
            ' Me.SessionID.
            returnValue.SessionID = Nothing 'value.empty this might require more logic if defaults are not set from client
            returnValue.TimeStudyReadOnlyList = service.Translate(Of TimeStudyReadOnly())(value.cTimeStudyReadOnlyList.ToArray()) 'Translations by ------ Translator
            returnValue.TimeStudyReadOnlyDeletedList = service.Translate(Of TimeStudyReadOnly())(value.cTimeStudyReadOnlyDeletedList.ToArray()) 'Translations by ------ Translator

            Return returnValue
        End Function

        ''' <summary>
        ''' Builds the client dataset by translating each service array and wrapping the result in a
        ''' new ClientList. SessionID is not carried back.
        ''' </summary>
        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As TimeStudyReadOnlyDatasetEntity) As cTimeStudyReadOnlyDatasetEntity

            Dim returnValue As New cTimeStudyReadOnlyDatasetEntity

            returnValue.cTimeStudyReadOnlyList = New TALMEBEX.Infrastructure.Interface.BusinessEntities.ClientList(Of cTimeStudyReadOnly)(service.Translate(Of cTimeStudyReadOnly())(value.TimeStudyReadOnlyList))

            returnValue.cTimeStudyReadOnlyDeletedList = New TALMEBEX.Infrastructure.Interface.BusinessEntities.ClientList(Of cTimeStudyReadOnly)(service.Translate(Of cTimeStudyReadOnly())(value.TimeStudyReadOnlyDeletedList))

            Return returnValue
        End Function

    End Class
End Namespace
