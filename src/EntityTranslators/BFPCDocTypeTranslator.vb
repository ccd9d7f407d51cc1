Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.BFPCController.Interface.BusinessEntities

Namespace EntityTranslators
    ''' <summary>
    ''' Maps one BFPC documentation type between cBFPCDocType and BFPCDocType.
    ''' </summary>
    Public Class BFPCDocTypeTranslator
        Inherits EntityMapperTranslator(Of cBFPCDocType, TALMEBEX.Services.SystemAdministration.BusinessObjects.BFPCDocType)

        ''' <summary>
        ''' The parameterless constructor lets the translator be created with no setup. Each call
        ''' receives the translator service as an argument instead of storing it.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Copies the isNew and isChanged flags along with ID and Description, so the service can
        ''' tell new, changed and untouched rows apart. OriginalValues is not sent.
        ''' </summary>
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cBFPCDocType) As TALMEBEX.Services.SystemAdministration.BusinessObjects.BFPCDocType
            Dim result As New TALMEBEX.Services.SystemAdministration.BusinessObjects.BFPCDocType

            With result
                .isNew = value.isNew
                .isChanged = value.isChanged
                .ID = value.ID
                .Description = value.Description
            End With

            Return result
        End Function

        ''' <summary>
        ''' Builds a fresh client object and leaves isNew and isChanged at whatever the new
        ''' cBFPCDocType starts with. Only ID and Description are copied from the service object.
        ''' </summary>
        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As TALMEBEX.Services.SystemAdministration.BusinessObjects.BFPCDocType) As cBFPCDocType
            Dim result As New cBFPCDocType

            With result
                ' Clearing first means OriginalValues holds only the two entries added below,
                ' whatever the constructor put there.
                .OriginalValues.Clear()

                .ID = value.ID
                ' Each received value is also recorded under its own name. For example, ID g and
                ' Description "Home visit" give OriginalValues entries "ID" → g and "Description"
                ' → "Home visit", a record of what the server sent.
                .OriginalValues.Add("ID", value.ID)

                .Description = value.Description
                .OriginalValues.Add("Description", value.Description)
            End With

            Return result
        End Function

    End Class
End Namespace
