' Stand-in for the local agency module's service (ILocalAgencyService): reads the clinics from
' the "Agency" cache.

Imports TALMEBEX.ApplicationBlocks.Caching
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.LAClinicCountiesController.Interface.BusinessEntities
Imports TALMEBEX.LAClinicCountiesController.Interface.Services

Namespace TALMEBEX.Stubs

    ''' <summary>
    ''' Gives the clinics of the agencies the cache service stored in the "Agency" cache.
    ''' </summary>
    Public Class LocalAgencyService
        Implements ILocalAgencyService

#Region " Methods "
        ''' <summary>
        ''' The clinics of every agency in the "Agency" cache's "Data" item, in one list; empty when
        ''' the cache holds no agencies.
        ''' </summary>
        Public Function GetClinics() As ClientList(Of cClinicList) Implements ILocalAgencyService.GetClinics
            Dim clinics As New ClientList(Of cClinicList)
            Dim agencies As ClientList(Of cLocalAgency) = TryCast(CacheFactory.GetCacheManager("Agency").GetData("Data"), ClientList(Of cLocalAgency))
            If agencies IsNot Nothing Then
                For Each agency As cLocalAgency In agencies
                    clinics.AddRange(agency.cClinicListList)
                Next
            End If
            Return clinics
        End Function
#End Region

    End Class

End Namespace
