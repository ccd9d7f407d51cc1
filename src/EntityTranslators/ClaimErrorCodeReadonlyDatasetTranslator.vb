Imports TALMEBEX.Infrastructure.Interface.Services
Imports objTalmebexLib = TALMEBEX.Infrastructure.Interface
Imports objTalmebexSvc = TALMEBEX.Services.SystemAdministration
Imports objTalmebexBus = TALMEBEX.VendorManagementController.Interface.BusinessEntities
Imports objTalmebexInfLibEntityTranslator = TALMEBEX.Infrastructure.Library.EntityTranslators
Imports objTalmebexSvcBO = TALMEBEX.Services.SystemAdministration.BusinessObjects

Namespace EntityTranslators
    ''' <summary>
    ''' Converts the claim error code dataset between the business form and the service form. The
    ''' active list and the deleted list are carried separately, and each element goes through the
    ''' translator that the service resolves for its type.
    ''' </summary>
    Public Class ClaimErrorCodeReadonlyDatasetTranslator
        Inherits objTalmebexInfLibEntityTranslator.EntityMapperTranslator(Of objTalmebexBus.cClaimErrorCodeReadonlyDatasetEntity, objTalmebexSvcBO.ClaimErrorCodeReadonlyDatasetEntity)

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal sessionId As Guid)
            MyBase.New()
            Me._sessionId = sessionId
        End Sub

#Region " Public Properties "

        Dim _sessionId As Guid
        Public Overridable Property SessionID() As Guid
            Get
                Return _sessionId
            End Get
            Set(ByVal value As Guid)
                _sessionId = value
            End Set
        End Property

#End Region 'Public Properties 

#Region " Override Protected Methods "

        ''' <summary>
        ''' Convert from business to service result
        ''' </summary>
        ''' <param name="service">The translator service the is performing the translation</param>
        ''' <param name="value">Value to be translated</param>
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As objTalmebexBus.cClaimErrorCodeReadonlyDatasetEntity) As objTalmebexSvcBO.ClaimErrorCodeReadonlyDatasetEntity
            ' Both business lists must be non-null, because ToArray is called on each; a Nothing
            ' list throws before the service is reached. An empty list gives an empty array.
            Dim result As New objTalmebexSvcBO.ClaimErrorCodeReadonlyDatasetEntity()

            ' Initialize required result property: SessionID
            result.SessionID = New System.Guid

            ' Copy result property: ClaimErrorCodeReadonlyList
            result.ClaimErrorCodeReadonlyList = service.Translate(Of objTalmebexSvcBO.ClaimErrorCodeReadonly())(value.cClaimErrorCodeReadonlyList.ToArray())

            ' Copy result property: ClaimErrorCodeReadonlyDeletedList
            result.ClaimErrorCodeReadonlyDeletedList = service.Translate(Of objTalmebexSvcBO.ClaimErrorCodeReadonly())(value.cClaimErrorCodeReadonlyDeletedList.ToArray())

            Return result
        End Function

        ''' <summary>
        ''' Convert from service result to business type
        ''' </summary>
        ''' <param name="service">The translator service the is performing the translation</param>
        ''' <param name="value">Value to be translated</param>
        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As objTalmebexSvcBO.ClaimErrorCodeReadonlyDatasetEntity) As objTalmebexBus.cClaimErrorCodeReadonlyDatasetEntity
            ' Service messages are carried only in this direction. BusinessToService does not copy
            ' them back.
            Dim result As New objTalmebexBus.cClaimErrorCodeReadonlyDatasetEntity()

            ' Copy result property: cServiceMessages
            result.cServiceMessages = New objTalmebexLib.BusinessEntities.ClientList(Of String)(value.ServiceMessages)

            ' Copy result property: cClaimErrorCodeReadonlyList
            result.cClaimErrorCodeReadonlyList = New objTalmebexLib.BusinessEntities.ClientList(Of objTalmebexBus.cClaimErrorCodeReadonly)(service.Translate(Of objTalmebexBus.cClaimErrorCodeReadonly())(value.ClaimErrorCodeReadonlyList))

            ' Copy result property: cClaimErrorCodeReadonlyDeletedList
            result.cClaimErrorCodeReadonlyDeletedList = New objTalmebexLib.BusinessEntities.ClientList(Of objTalmebexBus.cClaimErrorCodeReadonly)(service.Translate(Of objTalmebexBus.cClaimErrorCodeReadonly())(value.ClaimErrorCodeReadonlyDeletedList))

            Return result
        End Function

#End Region 'Override Protected Methods 

    End Class

End Namespace
