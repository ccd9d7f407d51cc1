Namespace TALMEBEX.Infrastructure.Interface.BusinessEntities
    ''' <summary>
    ''' Base of the client entities: the edit flags and the values the entity was loaded with,
    ''' keyed by property name.
    ''' </summary>
    <Serializable()> _
    Public Class cWICBusinessObject
        Public Property isNew As Boolean
        Public Property isChanged As Boolean
        Public Property OriginalValues As New Hashtable
    End Class

    ''' <summary>
    ''' One user's settings, kept by the cache service per user id.
    ''' </summary>
    <Serializable()> _
    Public Class cUserSettings
    End Class
End Namespace

Namespace TALMEBEX.Infrastructure.Interface
    ''' <summary>
    ''' Event arguments that carry one value.
    ''' </summary>
    Public Class EventArgs(Of T)
        Inherits System.EventArgs

        Private ReadOnly _data As T

        Public Sub New(ByVal data As T)
            Me._data = data
        End Sub

        Public ReadOnly Property Data() As T
            Get
                Return Me._data
            End Get
        End Property
    End Class
End Namespace

Namespace TALMEBEX.Infrastructure.Interface.WICExtensions
    Public Module StringExtensions
        ''' <summary>
        ''' True when both strings hold the same characters.
        ''' </summary>
        <System.Runtime.CompilerServices.Extension()> _
        Public Function EqualsMe(ByVal value As String, ByVal other As String) As Boolean
            Return String.Equals(value, other)
        End Function
    End Module
End Namespace

Namespace TALMEBEX.Infrastructure.Interface.Constants
    ''' <summary>
    ''' Event topic names shared by the modules.
    ''' </summary>
    Public Class EventTopicNames
    End Class

    ''' <summary>
    ''' UI extension site names shared by the modules.
    ''' </summary>
    Public Class UIExtensionSiteNames
    End Class

    ''' <summary>
    ''' Workspace names shared by the modules.
    ''' </summary>
    Public Class WorkspaceNames
    End Class
End Namespace

Namespace TALMEBEX.Infrastructure.Library
    ''' <summary>
    ''' Named numbers used by the retry loops and the version store.
    ''' </summary>
    Public NotInheritable Class NumericConstants
        Public Const ZeroByte As Byte = 0
        Public Const Five As Byte = 5
        ''' <summary>The &amp;H200 marker of the packed cache versions.</summary>
        Public Const FiveTwelve As Short = 512
    End Class
End Namespace
