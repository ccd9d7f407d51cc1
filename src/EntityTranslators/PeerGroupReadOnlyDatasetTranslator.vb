' Converts a peer-group dataset between its client form, which holds ClientList collections, and
' its service form, which holds arrays. The current list and the deleted list are each passed to
' the translator service as a whole array. PeerGroupTranslator maps the same element pair,
' cPeerGroup and BusinessObjects.PeerGroup. Each direction builds a new dataset and shares no
' state between calls.
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.PeerGroupController.Interface.BusinessEntities
Imports TALMEBEX.Services.SystemAdministration

Namespace EntityTranslators
    Public Class PeerGroupReadOnlyDatasetTranslator
        Inherits EntityMapperTranslator(Of cPeerGroupReadOnlyDatasetEntity, BusinessObjects.PeerGroupReadOnlyDatasetEntity)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Assigning _sessionId sets the SessionID auto-property through its generated backing
        ''' field.
        ''' </summary>
        Public Sub New(ByVal sessionId As Guid)
            _sessionId = sessionId
        End Sub

        Public Overridable Property SessionID As Guid

        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cPeerGroupReadOnlyDatasetEntity) As BusinessObjects.PeerGroupReadOnlyDatasetEntity
            Dim Translated As New BusinessObjects.PeerGroupReadOnlyDatasetEntity()

            With Translated
                ' The outgoing dataset's SessionID is Nothing and is not taken from this
                ' translator.
                .SessionID = Nothing
                ' Both client lists are converted with ToArray, so neither may be Nothing.
                .PeerGroupList = service.Translate(Of BusinessObjects.PeerGroup())(value.cPeerGroupList.ToArray())
                .PeerGroupDeletedList = service.Translate(Of BusinessObjects.PeerGroup())(value.cPeerGroupDeletedList.ToArray())
            End With

            Return Translated

        End Function

        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As BusinessObjects.PeerGroupReadOnlyDatasetEntity) As cPeerGroupReadOnlyDatasetEntity
            Dim Translated As New cPeerGroupReadOnlyDatasetEntity()

            ' A new ClientList is built from each translated array, one for the current list and
            ' one for the deleted list.
            Dim PeerGroupList As cPeerGroup() = service.Translate(Of cPeerGroup())(value.PeerGroupList)
            Translated.cPeerGroupList = New ClientList(Of cPeerGroup)(PeerGroupList)

            Dim PeerGroupDeletedList As cPeerGroup() = service.Translate(Of cPeerGroup())(value.PeerGroupDeletedList)
            Translated.cPeerGroupDeletedList = New ClientList(Of cPeerGroup)(PeerGroupDeletedList)

            Return Translated

        End Function
    End Class
End Namespace
