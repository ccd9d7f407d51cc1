' Stand-in for the system parameter module's service (ISystemParameterService): reads the
' parameters from the "SystemParam" cache.

Imports TALMEBEX.ApplicationBlocks.Caching
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.SystemParameterController.Interface.BusinessEntities
Imports TALMEBEX.SystemParameterController.Interface.Services

Namespace TALMEBEX.Stubs

    ''' <summary>
    ''' Finds a system parameter by name in the list the cache service stored in the
    ''' "SystemParam" cache.
    ''' </summary>
    Public Class SystemParameterService
        Implements ISystemParameterService

#Region " Methods "
        ''' <summary>
        ''' The parameter of that Name in the "SystemParam" cache's "Data" item (a
        ''' ClientList(Of cSystemParameter)); Nothing when the cache holds no such parameter.
        ''' </summary>
        Public Function GetSystemParameter(ByVal name As String) As cSystemParameter Implements ISystemParameterService.GetSystemParameter
            Dim parameters As ClientList(Of cSystemParameter) = TryCast(CacheFactory.GetCacheManager("SystemParam").GetData("Data"), ClientList(Of cSystemParameter))
            If parameters Is Nothing Then
                Return Nothing
            End If
            Return parameters.FirstOrDefault(Function(parameter) parameter.Name = name)
        End Function
#End Region

    End Class

End Namespace
