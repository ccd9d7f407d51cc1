Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace TALMEBEX.ZipCodeLookUpController.Interface.BusinessEntities

    ''' <summary>
    ''' The container holds only live and deleted state rows. Both lists are created empty and there
    ''' is no service message list.
    ''' </summary>
    <Serializable()> _
    Public Class cAdminUtilityDatasetEntity
        Public Property cStateReadOnlyDeletedList As New ClientList(Of cStateReadOnly)
        Public Property cStateReadOnlyList As New ClientList(Of cStateReadOnly)
    End Class

    ''' <summary>
    ''' A read-only state row: name, abbreviation, status and insert dates. Every value is a plain
    ''' string or Date.
    ''' </summary>
    <Serializable()> _
    Public Class cStateReadOnly
        Inherits cWICBusinessObject

        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property LocalInsertDt As Date
        Public Property Name As String
        Public Property StateAbbreviation As String
        Public Property Status As String
    End Class

End Namespace
