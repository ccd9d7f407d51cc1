Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.BFPCController.Interface.BusinessEntities

Namespace EntityTranslators
    ''' <summary>
    ''' Maps the set of breastfeeding peer counselors, live and deleted, between client and service objects.
    ''' </summary>
    Public Class BFPCReadOnlyDatasetTranslator
        Inherits EntityMapperTranslator(Of cBFPCReadOnlyDatasetEntity, TALMEBEX.Services.SystemAdministration.BusinessObjects.BFPCReadOnlyDatasetEntity)

        ''' <summary>
        ''' The session id goes into every outgoing dataset. It keeps its Guid default unless the
        ''' constructor that takes a session id is used.
        ''' </summary>
        Private _sessionId As Guid

        ''' <summary>
        ''' The parameterless form leaves _sessionId unset, so the SessionID sent by
        ''' BusinessToService is the default Guid.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Stores the session id for this translator's lifetime. Every dataset it translates to the
        ''' service carries this same id.
        ''' </summary>
        Public Sub New(ByVal sessionId As Guid)
            MyBase.New()
            Me._sessionId = sessionId
        End Sub

        ''' <summary>
        ''' SessionID comes from the field, and both read-only lists are translated as arrays by the
        ''' translator service. ToArray requires each client list to be set, which the entity's
        ''' initializers ensure unless a caller replaces a list with Nothing.
        ''' </summary>
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cBFPCReadOnlyDatasetEntity) As TALMEBEX.Services.SystemAdministration.BusinessObjects.BFPCReadOnlyDatasetEntity
            Dim result As New TALMEBEX.Services.SystemAdministration.BusinessObjects.BFPCReadOnlyDatasetEntity

            With result
                .SessionID = Me._sessionId
                .BFPCReadonlyList = service.Translate(Of TALMEBEX.Services.SystemAdministration.BusinessObjects.BFPCReadonly())(value.cBFPCReadonlyList.ToArray)
                ' Deleted counselor rows go in their own array, so the service receives them apart
                ' from the live rows.
                .BFPCReadonlyDeletedList = service.Translate(Of TALMEBEX.Services.SystemAdministration.BusinessObjects.BFPCReadonly())(value.cBFPCReadonlyDeletedList.ToArray)
            End With

            Return result
        End Function

        ''' <summary>
        ''' Each array from the service is translated to client rows and wrapped in a new
        ''' ClientList. The session id is not copied back, since the client entity has no field for
        ''' it here.
        ''' </summary>
        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As TALMEBEX.Services.SystemAdministration.BusinessObjects.BFPCReadOnlyDatasetEntity) As cBFPCReadOnlyDatasetEntity
            Dim result As New cBFPCReadOnlyDatasetEntity

            With result
                .cBFPCReadonlyList = New ClientList(Of cBFPCReadonly)(service.Translate(Of cBFPCReadonly())(value.BFPCReadonlyList))
                ' The deleted list is rebuilt separately from the live one, so rows never move
                ' between the two lists during translation.
                .cBFPCReadonlyDeletedList = New ClientList(Of cBFPCReadonly)(service.Translate(Of cBFPCReadonly())(value.BFPCReadonlyDeletedList))
            End With

            Return result
        End Function

    End Class
End Namespace
