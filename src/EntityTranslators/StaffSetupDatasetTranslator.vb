' Converts the staff setup dataset between its client form and its service form, in both
' directions. It carries four lists: competency types and time study activity types, each with a
' matching deleted list. Each direction builds a new container and passes every list through the
' translator service, which converts the element types. Rules for single items therefore live in
' the element translators, such as TimeStudyActivityTypeTranslator, and not here.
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
    ''' Translation class for Business entity type cStaffSetupDatasetEntity to Service Type StaffSetupDatasetEntity
    ''' </summary>
    Public Class StaffSetupDatasetTranslator
        Inherits EntityMapperTranslator(Of cStaffSetupDatasetEntity, StaffSetupDatasetEntity) 'Should be same as Client Class

        ''' <summary>
        ''' Holds the session identifier set by the second constructor or by the SessionID property.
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
        ''' Builds the service dataset from the client dataset. ToArray is called on each client
        ''' list, so all four lists must be non-null or the call fails with a
        ''' NullReferenceException. An empty list is passed on as an empty array.
        ''' </summary>
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cStaffSetupDatasetEntity) As StaffSetupDatasetEntity


            Dim returnValue As New StaffSetupDatasetEntity
            ' Assigning Nothing gives SessionID the default value of its type, so the session held
            ' by this translator is not copied into the result.
            returnValue.SessionID = Nothing 'value.empty this might require more logic if defaults are not set from client
            ' The active and deleted lists stay separate in the result, matching the separate
            ' lists on the client side. No item is moved between them here.
            returnValue.CompetencyTypeList = service.Translate(Of CompetencyType())(value.cCompetencyTypeList.ToArray()) 'Translations by ------ Translator
            returnValue.CompetencyTypeDeletedList = service.Translate(Of CompetencyType())(value.cCompetencyTypeDeletedList.ToArray()) 'Translations by ------ Translator
            returnValue.TimeStudyActivityTypeList = service.Translate(Of TimeStudyActivityType())(value.cTimeStudyActivityTypeList.ToArray()) 'Translations by ------ Translator
            returnValue.TimeStudyActivityTypeDeletedList = service.Translate(Of TimeStudyActivityType())(value.cTimeStudyActivityTypeDeletedList.ToArray()) 'Translations by ------ Translator

            Return returnValue
        End Function

        ''' <summary>
        ''' Builds the client dataset from a service dataset by translating each service array and
        ''' wrapping the result in a new ClientList. The client side gets its own list objects
        ''' rather than the arrays from the service.
        ''' </summary>
        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As StaffSetupDatasetEntity) As cStaffSetupDatasetEntity

            Dim returnValue As New cStaffSetupDatasetEntity

            ' Each list is translated through the service first and only then wrapped. The four
            ' assignments are independent of each other, so their order does not change the
            ' result.
            returnValue.cCompetencyTypeList = New TALMEBEX.Infrastructure.Interface.BusinessEntities.ClientList(Of cCompetencyType)(service.Translate(Of cCompetencyType())(value.CompetencyTypeList))

            returnValue.cCompetencyTypeDeletedList = New TALMEBEX.Infrastructure.Interface.BusinessEntities.ClientList(Of cCompetencyType)(service.Translate(Of cCompetencyType())(value.CompetencyTypeDeletedList))

            returnValue.cTimeStudyActivityTypeList = New TALMEBEX.Infrastructure.Interface.BusinessEntities.ClientList(Of cTimeStudyActivityType)(service.Translate(Of cTimeStudyActivityType())(value.TimeStudyActivityTypeList))

            returnValue.cTimeStudyActivityTypeDeletedList = New TALMEBEX.Infrastructure.Interface.BusinessEntities.ClientList(Of cTimeStudyActivityType)(service.Translate(Of cTimeStudyActivityType())(value.TimeStudyActivityTypeDeletedList))

            Return returnValue
        End Function

    End Class
End Namespace
