Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace TALMEBEX.ErrorMessageController.Interface.BusinessEntities

    <Serializable()> _
    Public Class cErrorMessage
        Inherits cWICBusinessObject

        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        ''' <summary>
        ''' MessageBoxType is a free String rather than an enum, so no value is checked here.
        ''' </summary>
        Public Property MessageBoxType As String
        Public Property PublicErrorCd As String
        Public Property PublicErrorDc As String
        Public Property Resolution As String
    End Class

    <Serializable()> _
    Public Class cErrorMessagesDatasetEntity
        ''' <summary>
        ''' BinaryFormatter can write an Exception stored here, but a custom exception type placed
        ''' in it must itself be serializable, or serialization of the whole entity fails.
        ''' </summary>
        Public Property EntityException As Exception
        Public Property cErrorMessageDeletedList As New ClientList(Of cErrorMessage)
        Public Property cErrorMessageList As New ClientList(Of cErrorMessage)
    End Class

End Namespace
