Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.LAClinicCountiesController.Interface.BusinessEntities

Namespace EntityTranslators
    ''' <summary>
    ''' Maps one local agency, with its clinics, between cLocalAgency and LocalAgency.
    ''' </summary>
    Public Class LocalAgencyTranslator
        Inherits EntityMapperTranslator(Of cLocalAgency, TALMEBEX.Services.SystemAdministration.BusinessObjects.LocalAgency)

        ''' <summary>
        ''' Copies one local agency between the client type cLocalAgency and the service type
        ''' LocalAgency. ID and Name are copied directly, while each clinic list goes through the
        ''' shared translator service passed into the override, which converts the array elements.
        ''' Two clinic lists travel in each direction: the current one and a separate deleted one.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cLocalAgency) As TALMEBEX.Services.SystemAdministration.BusinessObjects.LocalAgency
            Dim result As New TALMEBEX.Services.SystemAdministration.BusinessObjects.LocalAgency

            With result
                ' isNew and isChanged are copied only on the way out; ServiceToBusiness leaves
                ' them unset.
                .isNew = value.isNew
                .isChanged = value.isChanged
                .ID = value.ID
                .Name = value.Name
                ' Each client list is turned into an array with ToArray and translated as a
                ' ClinicList array, so the current and deleted clinics reach the service as two
                ' separate arrays.
                .ClinicListList = service.Translate(Of TALMEBEX.Services.SystemAdministration.BusinessObjects.ClinicList())(value.cClinicListList.ToArray)
                .ClinicListDeletedList = service.Translate(Of TALMEBEX.Services.SystemAdministration.BusinessObjects.ClinicList())(value.cClinicListDeletedList.ToArray)
            End With

            Return result
        End Function

        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As TALMEBEX.Services.SystemAdministration.BusinessObjects.LocalAgency) As cLocalAgency
            Dim result As New cLocalAgency

            With result
                ' Only ID and Name are recorded in OriginalValues after it is cleared; the clinic
                ' lists are not tracked there.
                .OriginalValues.Clear()

                .ID = value.ID
                .OriginalValues.Add("ID", value.ID)

                .Name = value.Name
                .OriginalValues.Add("Name", value.Name)

                ' The translated cClinicList arrays are wrapped in new ClientList instances, one
                ' for current clinics and one for deleted ones, matching the outbound mapping.
                .cClinicListList = New ClientList(Of cClinicList)(service.Translate(Of cClinicList())(value.ClinicListList))

                .cClinicListDeletedList = New ClientList(Of cClinicList)(service.Translate(Of cClinicList())(value.ClinicListDeletedList))
            End With

            Return result
        End Function

    End Class
End Namespace
