Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace TALMEBEX.CacheConfigController.Interface.BusinessEntities

    <Serializable()> _
    Public Class cCacheConfig
        Inherits cWICBusinessObject

        Public Property CacheKey As String
        Public Property CacheType As String
        ''' <summary>
        ''' CCVersionNr is a Byte and holds only 0 to 255; VB checks the conversion, so assigning
        ''' 256 throws OverflowException.
        ''' </summary>
        Public Property CCVersionNr As Byte
        ''' <summary>
        ''' CheckOnStart and InMemory are Booleans that default to False when not set.
        ''' </summary>
        Public Property CheckOnStart As Boolean
        Public Property ID As Guid
        Public Property InMemory As Boolean
    End Class

    <Serializable()> _
    Public Class cCacheConfigDatasetEntity
        Public Property cCacheConfigDeletedList As New ClientList(Of cCacheConfig)
        ''' <summary>
        ''' Both lists are separate instances created per object.
        ''' </summary>
        Public Property cCacheConfigList As New ClientList(Of cCacheConfig)
    End Class

End Namespace

Namespace TALMEBEX.CacheConfigController.Interface.Constants
    ''' <summary>
    ''' Command names of the cache-configuration module.
    ''' </summary>
    Public Class CommandNames
    End Class
End Namespace
