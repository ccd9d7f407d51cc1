' Translates an institution dataset, a wrapper holding a current list and a deleted list of
' institution records, between the client cInstitutionReadonlyDatasetEntity and the service
' InstitutionReadonlyDatasetEntity. Neither method maps single records itself: each passes a whole
' array to the IEntityTranslatorService it receives, which does the per-item translation. Toward
' the service the lists become arrays. Coming back, the arrays are wrapped in ClientList
' collections and the service messages are carried along. The session ID is not copied in either
' direction.
Imports TALMEBEX.Infrastructure.Library
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.VendorManagementController.Interface.BusinessEntities

Namespace EntityTranslators
    Public Class InstitutionReadonlyDatasetTranslator
        Inherits EntityMapperTranslator(Of cInstitutionReadonlyDatasetEntity, TALMEBEX.Services.SystemAdministration.BusinessObjects.InstitutionReadonlyDatasetEntity)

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

        ''' <summary>
        ''' Keeps the current and deleted lists as two separate arrays in the result, each
        ''' translated by its own call, so items never move between them.
        ''' </summary>
        Protected Overrides Function BusinessToService(ByVal service As TALMEBEX.Infrastructure.Interface.Services.IEntityTranslatorService, ByVal value As cInstitutionReadonlyDatasetEntity) As TALMEBEX.Services.SystemAdministration.BusinessObjects.InstitutionReadonlyDatasetEntity
            Dim result As New TALMEBEX.Services.SystemAdministration.BusinessObjects.InstitutionReadonlyDatasetEntity

            With result
                ' Set to the property type's default instead of taking this translator's SessionID
                ' value.
                .SessionID = Nothing
                ' A Nothing list throws NullReferenceException at ToArray. Each list is translated
                ' as one array through the service.
                .InstitutionReadonlyList = service.Translate(Of TALMEBEX.Services.SystemAdministration.BusinessObjects.InstitutionReadonly())(value.cInstitutionReadonlyList.ToArray)
                .InstitutionReadonlyDeletedList = service.Translate(Of TALMEBEX.Services.SystemAdministration.BusinessObjects.InstitutionReadonly())(value.cInstitutionReadonlyDeletedList.ToArray)
            End With

            Return result

        End Function

        ''' <summary>
        ''' Builds the client dataset from the service one. Messages flow only in this direction,
        ''' since BusinessToService does not set ServiceMessages.
        ''' </summary>
        Protected Overrides Function ServiceToBusiness(ByVal service As TALMEBEX.Infrastructure.Interface.Services.IEntityTranslatorService, ByVal value As TALMEBEX.Services.SystemAdministration.BusinessObjects.InstitutionReadonlyDatasetEntity) As cInstitutionReadonlyDatasetEntity
            Dim result As New cInstitutionReadonlyDatasetEntity

            With result
                ' The service's messages are wrapped in a new ClientList as they are, not
                ' translated.
                .cServiceMessages = New ClientList(Of String)(value.ServiceMessages)
                ' The array is translated first and the result is then wrapped, so the client list
                ' holds client-typed items. The deleted list below follows the same two steps.
                Dim cInstitutionReadonlyListArray() As TALMEBEX.VendorManagementController.Interface.BusinessEntities.cInstitutionReadonly = service.Translate(Of TALMEBEX.VendorManagementController.Interface.BusinessEntities.cInstitutionReadonly())(value.InstitutionReadonlyList)
                .cInstitutionReadonlyList = New ClientList(Of cInstitutionReadonly)(cInstitutionReadonlyListArray)
                Dim cInstitutionReadonlyDeletedListArray() As TALMEBEX.VendorManagementController.Interface.BusinessEntities.cInstitutionReadonly = service.Translate(Of TALMEBEX.VendorManagementController.Interface.BusinessEntities.cInstitutionReadonly())(value.InstitutionReadonlyDeletedList)
                .cInstitutionReadonlyDeletedList = New ClientList(Of cInstitutionReadonly)(cInstitutionReadonlyDeletedListArray)
            End With

            Return result

        End Function

    End Class
End Namespace
