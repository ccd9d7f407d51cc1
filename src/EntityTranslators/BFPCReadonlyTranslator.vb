Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.BFPCController.Interface.BusinessEntities

Namespace EntityTranslators
    ''' <summary>
    ''' Maps one breastfeeding peer counselor between cBFPCReadonly and BFPCReadonly.
    ''' </summary>
    Public Class BFPCReadonlyTranslator
        Inherits EntityMapperTranslator(Of cBFPCReadonly, TALMEBEX.Services.SystemAdministration.BusinessObjects.BFPCReadonly)

        ''' <summary>
        ''' Copies one peer counselor record between the client type cBFPCReadonly and the service
        ''' type BFPCReadonly, with one override for each direction of the EntityMapperTranslator
        ''' base class.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Going out, isNew and isChanged are copied along with ID and Name; the reverse direction
        ''' does not set those two flags.
        ''' </summary>
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cBFPCReadonly) As TALMEBEX.Services.SystemAdministration.BusinessObjects.BFPCReadonly
            Dim result As New TALMEBEX.Services.SystemAdministration.BusinessObjects.BFPCReadonly

            With result
                .isNew = value.isNew
                .isChanged = value.isChanged
                .ID = value.ID
                .Name = value.Name
            End With

            Return result
        End Function

        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As TALMEBEX.Services.SystemAdministration.BusinessObjects.BFPCReadonly) As cBFPCReadonly
            Dim result As New cBFPCReadonly

            With result
                ' OriginalValues is cleared, then each loaded field is added under its property
                ' name, so it ends up holding just "ID" and "Name" with the values read from the
                ' service.
                .OriginalValues.Clear()

                .ID = value.ID
                .OriginalValues.Add("ID", value.ID)

                .Name = value.Name
                .OriginalValues.Add("Name", value.Name)
            End With

            Return result
        End Function

    End Class
End Namespace
