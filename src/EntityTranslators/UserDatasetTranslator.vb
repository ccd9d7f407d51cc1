Imports TALMEBEX.Infrastructure.Interface.Services
Imports objTalmebexLib = TALMEBEX.Infrastructure.Interface
Imports objTalmebexSvc = TALMEBEX.Services.SystemAdministration
Imports objTalmebexBus = TALMEBEX.UserController.Interface.BusinessEntities
Imports objTalmebexInfLibEntityTranslator = TALMEBEX.Infrastructure.Library.EntityTranslators
Imports objTalmebexSvcBO = TALMEBEX.Services.SystemAdministration.BusinessObjects

Namespace EntityTranslators
    ''' <summary>
    ''' Converts the user dataset. Each staff person goes through the staff person translator, which
    ''' also stamps insert and modify times for new or changed records.
    ''' </summary>
    Public Class UserDatasetTranslator
        Inherits objTalmebexInfLibEntityTranslator.EntityMapperTranslator(Of objTalmebexBus.cUserDatasetEntity, objTalmebexSvcBO.UserDatasetEntity)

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
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As objTalmebexBus.cUserDatasetEntity) As objTalmebexSvcBO.UserDatasetEntity
            ' Both staff lists must be non-null, because ToArray is called on each. Deleted
            ' persons are sent in their own list and translated the same way.
            Dim result As New objTalmebexSvcBO.UserDatasetEntity()

            ' Initialize required result property: SessionID
            result.SessionID = Me.SessionID
            ' Copy result property: StaffPersonList
            result.StaffPersonList = service.Translate(Of objTalmebexSvcBO.StaffPerson())(value.cStaffPersonList.ToArray())

            ' Copy result property: StaffPersonDeletedList
            result.StaffPersonDeletedList = service.Translate(Of objTalmebexSvcBO.StaffPerson())(value.cStaffPersonDeletedList.ToArray())
            Return result
        End Function

        ''' <summary>
        ''' Convert from service result to business type
        ''' </summary>
        ''' <param name="service">The translator service the is performing the translation</param>
        ''' <param name="value">Value to be translated</param>
        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As objTalmebexSvcBO.UserDatasetEntity) As objTalmebexBus.cUserDatasetEntity
            ' Service messages are carried only from service to client.
            Dim result As New objTalmebexBus.cUserDatasetEntity()

            ' Copy result property: cServiceMessages
            result.cServiceMessages = New objTalmebexLib.BusinessEntities.ClientList(Of String)(value.ServiceMessages)

            ' Copy result property: cStaffPersonList
            Dim cStaffPersonListResults() As objTalmebexBus.cStaffPerson = service.Translate(Of objTalmebexBus.cStaffPerson())(value.StaffPersonList)
            ' The translated array is wrapped in a new ClientList, so the entity owns its own
            ' list.
            result.cStaffPersonList = New objTalmebexLib.BusinessEntities.ClientList(Of objTalmebexBus.cStaffPerson)(cStaffPersonListResults)

            ' Copy result property: cStaffPersonDeletedList
            Dim cStaffPersonDeletedListResults() As objTalmebexBus.cStaffPerson = service.Translate(Of objTalmebexBus.cStaffPerson())(value.StaffPersonDeletedList)
            result.cStaffPersonDeletedList = New objTalmebexLib.BusinessEntities.ClientList(Of objTalmebexBus.cStaffPerson)(cStaffPersonDeletedListResults)

            Return result
        End Function

#End Region 'Override Protected Methods 

    End Class
End Namespace
