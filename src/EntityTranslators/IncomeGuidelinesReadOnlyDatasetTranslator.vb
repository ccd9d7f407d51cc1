Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports SysBO = TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports SysCBO = TALMEBEX.IncomeGuidelineController.Interface.BusinessEntities
Imports SysCbo_Interface = TALMEBEX.IncomeGuidelineController.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace EntityTranslators

    ''' <summary>
    ''' Converts the read-only income guideline dataset between client and service forms, passing
    ''' each guideline list as an array to service.Translate for the per-item conversion; the
    ''' reverse direction also brings the service messages back.
    ''' </summary>
    Public Class IncomeGuidelinesReadOnlyDatasetTranslator
        Inherits EntityMapperTranslator(Of SysCBO.cIncomeGuidelinesReadOnlyDatasetEntity, SysBO.IncomeGuidelinesReadOnlyDatasetEntity)

        ''' <summary>
        ''' Set by the one-argument constructor or SessionID; left as Guid.Empty by the
        ''' parameterless constructor.
        ''' </summary>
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
        ''' Only the session Guid and the two guideline lists are set on the service entity; the
        ''' client's messages are not sent back.
        ''' </summary>
        Protected Overrides Function BusinessToService(ByVal service As Infrastructure.Interface.Services.IEntityTranslatorService, ByVal value As SysCbo_Interface.BusinessEntities.cIncomeGuidelinesReadOnlyDatasetEntity) As TALMEBEX.Services.SystemAdministration.BusinessObjects.IncomeGuidelinesReadOnlyDatasetEntity

            Dim result As New SysBO.IncomeGuidelinesReadOnlyDatasetEntity

            With result

                ' The service entity's SessionID is always Guid.Empty here. The SessionID property
                ' of this translator is not read.
                .SessionID = Guid.Empty

                ' A list that is Nothing throws on ToArray.
                .IncomeGuidelineROList = service.Translate(Of SysBO.IncomeGuidelineRO())(value.cIncomeGuidelineROList.ToArray())
                ' The deleted list is translated to the same IncomeGuidelineRO array type, so live
                ' and deleted guidelines share one per-item mapping.
                .IncomeGuidelineRODeletedList = service.Translate(Of SysBO.IncomeGuidelineRO())(value.cIncomeGuidelineRODeletedList.ToArray())

            End With

            Return result

        End Function

        Protected Overrides Function ServiceToBusiness(ByVal service As Infrastructure.Interface.Services.IEntityTranslatorService, ByVal value As TALMEBEX.Services.SystemAdministration.BusinessObjects.IncomeGuidelinesReadOnlyDatasetEntity) As SysCbo_Interface.BusinessEntities.cIncomeGuidelinesReadOnlyDatasetEntity

            ' A new client entity is created per call; the service entity passed in is only read.
            Dim returnValue As New SysCBO.cIncomeGuidelinesReadOnlyDatasetEntity

            With returnValue
                ' Service messages are passed on to the client. EntityException is not copied by
                ' this translator.
                .cServiceMessages = New ClientList(Of String)(value.ServiceMessages)

                ' Live and deleted guidelines are translated separately and kept in separate
                ' lists, matching the two lists BusinessToService sends.
                Dim incomeguidelinesro() As SysCBO.cIncomeGuidelineRO = service.Translate(Of SysCBO.cIncomeGuidelineRO())(value.IncomeGuidelineROList)
                ' ServiceMessages is given straight to the ClientList constructor, while the
                ' guideline lists are first translated to cIncomeGuidelineRO arrays and then
                ' wrapped.
                .cIncomeGuidelineROList = New Infrastructure.Interface.BusinessEntities.ClientList(Of SysCBO.cIncomeGuidelineRO)(incomeguidelinesro)

                Dim incomeguidelinesROdeleted() As SysCBO.cIncomeGuidelineRO = service.Translate(Of SysCBO.cIncomeGuidelineRO())(value.IncomeGuidelineRODeletedList)
                ' Assigning a new ClientList replaces whatever deleted list the new entity was
                ' constructed with.
                .cIncomeGuidelineRODeletedList = New Infrastructure.Interface.BusinessEntities.ClientList(Of SysCBO.cIncomeGuidelineRO)(incomeguidelinesROdeleted)

            End With

            ' The caller gets back messages and both lists; SessionID is not carried across in
            ' this direction.
            Return returnValue

        End Function

    End Class

End Namespace
