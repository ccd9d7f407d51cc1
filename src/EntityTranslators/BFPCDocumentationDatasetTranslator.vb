Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.BFPCController.Interface.BusinessEntities

Namespace EntityTranslators
    ''' <summary>
    ''' Maps the BFPC documentation types, live and deleted, between client and service objects.
    ''' </summary>
    Public Class BFPCDocumentationDatasetTranslator
        Inherits EntityMapperTranslator(Of cBFPCDocumentationDatasetEntity, TALMEBEX.Services.SystemAdministration.BusinessObjects.BFPCDocumentationDatasetEntity)

        ''' <summary>
        ''' The session id goes into every outgoing dataset. It keeps its Guid default when the
        ''' parameterless constructor is used, because only the other constructor sets it.
        ''' </summary>
        Private _sessionId As Guid

        ''' <summary>
        ''' Creating the translator this way leaves _sessionId unset, so outgoing datasets carry the
        ''' default Guid.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Stores the session id used in BusinessToService. A translator built this way stamps the
        ''' same id on every dataset it sends.
        ''' </summary>
        Public Sub New(ByVal sessionId As Guid)
            MyBase.New()
            Me._sessionId = sessionId
        End Sub

        ''' <summary>
        ''' The translator service handles element mapping: each client list is turned into an array
        ''' and translated as an array of service doc types. ToArray means both lists must not be
        ''' Nothing, and they are created empty by the entity.
        ''' </summary>
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cBFPCDocumentationDatasetEntity) As TALMEBEX.Services.SystemAdministration.BusinessObjects.BFPCDocumentationDatasetEntity
            Dim result As New TALMEBEX.Services.SystemAdministration.BusinessObjects.BFPCDocumentationDatasetEntity

            With result
                .SessionID = Me._sessionId
                .BFPCDocTypeList = service.Translate(Of TALMEBEX.Services.SystemAdministration.BusinessObjects.BFPCDocType())(value.cBFPCDocTypeList.ToArray)
                ' Deleted rows are translated separately into their own array, so the service
                ' receives live and deleted rows apart.
                .BFPCDocTypeDeletedList = service.Translate(Of TALMEBEX.Services.SystemAdministration.BusinessObjects.BFPCDocType())(value.cBFPCDocTypeDeletedList.ToArray)
            End With

            Return result
        End Function

        ''' <summary>
        ''' Going back, each translated array is wrapped in a new ClientList, replacing the empty
        ''' lists the entity was built with. SessionID is not carried back to the client.
        ''' </summary>
        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As TALMEBEX.Services.SystemAdministration.BusinessObjects.BFPCDocumentationDatasetEntity) As cBFPCDocumentationDatasetEntity
            Dim result As New cBFPCDocumentationDatasetEntity

            With result
                .cBFPCDocTypeList = New ClientList(Of cBFPCDocType)(service.Translate(Of cBFPCDocType())(value.BFPCDocTypeList))
                ' The deleted list is rebuilt in the same way from the service's deleted array,
                ' keeping live and deleted rows apart.
                .cBFPCDocTypeDeletedList = New ClientList(Of cBFPCDocType)(service.Translate(Of cBFPCDocType())(value.BFPCDocTypeDeletedList))
            End With

            Return result
        End Function

    End Class
End Namespace
