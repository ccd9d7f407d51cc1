' Converts a growth-data dataset between its client entity, cGrowthDataDatasetEntity, and its
' service entity, in both directions, through the EntityMapperTranslator base. Each direction
' moves two row collections, the live rows and the deleted rows, and hands the row-by-row
' conversion to the IEntityTranslatorService passed in. The client side keeps rows in ClientList
' objects while the service side uses arrays, so each direction converts between the two. The
' SessionID property holds a Guid given to the constructor or setter, but neither conversion
' method reads it.
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports SysBO = TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports SysCBO = TALMEBEX.GrowthDataController.Interface.BusinessEntities

Namespace EntityTranslators

    Public Class GrowthDataDatasetTranslator
        Inherits EntityMapperTranslator(Of SysCBO.cGrowthDataDatasetEntity, SysBO.GrowthDataDatasetEntity)

        Private _sessionId As Guid

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal sessionId As Guid)
            MyBase.New()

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

        Protected Overrides Function BusinessToService(ByVal service As Infrastructure.Interface.Services.IEntityTranslatorService, ByVal value As SysCBO.cGrowthDataDatasetEntity) As TALMEBEX.Services.SystemAdministration.BusinessObjects.GrowthDataDatasetEntity

            Dim result As New SysBO.GrowthDataDatasetEntity

            With result

                ' The outgoing entity's SessionID is always Guid.Empty here, whatever value the
                ' SessionID property holds.
                .SessionID = Guid.Empty
                ' A list that is Nothing throws on ToArray. Deleted rows travel in their own list,
                ' apart from the live rows.
                .GrowthDataList = service.Translate(Of SysBO.GrowthData())(value.cGrowthDataList.ToArray())
                .GrowthDataDeletedList = service.Translate(Of SysBO.GrowthData())(value.cGrowthDataDeletedList.ToArray())

            End With

            Return result

        End Function

        Protected Overrides Function ServiceToBusiness(ByVal service As Infrastructure.Interface.Services.IEntityTranslatorService, ByVal value As TALMEBEX.Services.SystemAdministration.BusinessObjects.GrowthDataDatasetEntity) As SysCBO.cGrowthDataDatasetEntity

            Dim returnValue As New SysCBO.cGrowthDataDatasetEntity

            With returnValue
                ' Only EntityException and the two row lists come back from the service entity;
                ' SessionID is not copied onto the client entity.
                .EntityException = value.EntityException

                ' The whole array goes to the service in one Translate call, and the resulting
                ' cGrowthData array is wrapped in a new ClientList.
                Dim growthdata() As SysCBO.cGrowthData = service.Translate(Of SysCBO.cGrowthData())(value.GrowthDataList)
                .cGrowthDataList = New Infrastructure.Interface.BusinessEntities.ClientList(Of SysCBO.cGrowthData)(growthdata)

                ' Deleted rows get their own ClientList, built the same way as the live rows, so
                ' each list keeps its own row set.
                Dim growthdatadeleted() As SysCBO.cGrowthData = service.Translate(Of SysCBO.cGrowthData())(value.GrowthDataDeletedList)
                .cGrowthDataDeletedList = New Infrastructure.Interface.BusinessEntities.ClientList(Of SysCBO.cGrowthData)(growthdatadeleted)

            End With

            Return returnValue

        End Function

    End Class

End Namespace
