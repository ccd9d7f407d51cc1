Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace TALMEBEX.ClinicEducatorController.Interface.BusinessEntities

    ''' <summary>
    ''' Serializable so BinaryFormatter can write it; only field values are stored, not the class's
    ''' code.
    ''' </summary>
    <Serializable()> _
    Public Class cClinicEducatorReadOnly
        Inherits cWICBusinessObject

        Public Property Cln_ID As Guid
        Public Property ID As Guid
        Public Property Name As String
        Public Property Status As String
    End Class

    <Serializable()> _
    Public Class cClinicEdudatorReadOnlyDatasetEntity
        ''' <summary>
        ''' Both lists start empty with each instance, and the properties still accept Nothing if a
        ''' caller assigns it.
        ''' </summary>
        Public Property cClinicEducatorReadOnlyDeletedList As New ClientList(Of cClinicEducatorReadOnly)
        Public Property cClinicEducatorReadOnlyList As New ClientList(Of cClinicEducatorReadOnly)
    End Class

End Namespace
