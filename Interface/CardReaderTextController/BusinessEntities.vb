Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace TALMEBEX.CardReaderTextController.Interface.BusinessEntities

    <Serializable()> _
    Public Class cCardReaderTextReadOnly
        Inherits cWICBusinessObject

        Public Property ID As Guid
        ''' <summary>
        ''' The four line-text properties are separate strings; nothing in the class limits their
        ''' length or keeps them in step.
        ''' </summary>
        Public Property LineFourText As String
        Public Property LineOneText As String
        Public Property LineThreeText As String
        Public Property LineTwoText As String
        Public Property OutputLanguageCd As String
        Public Property Type As String
    End Class

    <Serializable()> _
    Public Class cCardReaderTextReadOnlyDatasetEntity
        Public Property cCardReaderTextReadOnlyDeletedList As New ClientList(Of cCardReaderTextReadOnly)
        Public Property cCardReaderTextReadOnlyList As New ClientList(Of cCardReaderTextReadOnly)
        ''' <summary>
        ''' Unlike the other two lists, cServiceMessages holds plain strings rather than typed
        ''' objects; it starts empty with each instance.
        ''' </summary>
        Public Property cServiceMessages As New ClientList(Of String)
    End Class

End Namespace
