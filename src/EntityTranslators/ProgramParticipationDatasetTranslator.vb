' Converts a program-participation dataset between its client form, which holds ClientList
' collections, and its service form, which holds arrays. It carries a current list and a deleted
' list of program types. Each list is passed to the translator service as one array, and
' ProgramTypeTranslator maps that element pair. Each call builds a new dataset from its input
' alone.
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.ProgramParticipationController.Interface.BusinessEntities
Imports TALMEBEX.Services.SystemAdministration

Namespace EntityTranslators
    Public Class ProgramParticipationDatasetTranslator
        Inherits EntityMapperTranslator(Of cProgramParticipationDatasetEntity, BusinessObjects.ProgramParticipationDatasetEntity)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Setting _sessionId sets the SessionID auto-property, because that name is its generated
        ''' backing field.
        ''' </summary>
        Public Sub New(ByVal sessionId As Guid)
            _sessionId = sessionId
        End Sub

        Public Overridable Property SessionID As Guid

        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cProgramParticipationDatasetEntity) As BusinessObjects.ProgramParticipationDatasetEntity
            Dim Translated As New BusinessObjects.ProgramParticipationDatasetEntity()

            With Translated
                ' The service dataset's SessionID is set to Nothing rather than copied from this
                ' translator.
                .SessionID = Nothing
                ' ToArray is called on each client list, so both lists have to exist before
                ' translation.
                .ProgramTypeList = service.Translate(Of BusinessObjects.ProgramType())(value.cProgramTypeList.ToArray())
                .ProgramTypeDeletedList = service.Translate(Of BusinessObjects.ProgramType())(value.cProgramTypeDeletedList.ToArray())
            End With

            Return Translated

        End Function

        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As BusinessObjects.ProgramParticipationDatasetEntity) As cProgramParticipationDatasetEntity
            Dim Translated As New cProgramParticipationDatasetEntity()

            ' Each translated array becomes a new ClientList of cProgramType on the client
            ' dataset.
            Dim ProgramTypeList As cProgramType() = service.Translate(Of cProgramType())(value.ProgramTypeList)
            Translated.cProgramTypeList = New ClientList(Of cProgramType)(ProgramTypeList)

            Dim ProgramTypeDeletedList As cProgramType() = service.Translate(Of cProgramType())(value.ProgramTypeDeletedList)
            Translated.cProgramTypeDeletedList = New ClientList(Of cProgramType)(ProgramTypeDeletedList)

            Return Translated

        End Function
    End Class
End Namespace
