Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace TALMEBEX.UIOutputImageController.Interface.BusinessEntities

    ''' <summary>
    ''' The serialization attribute lets this entity and its lists be copied by a formatter. A
    ''' binary formatter restores fields without running the New ClientList initializers, so the
    ''' lists come back as they were stored.
    ''' </summary>
    <Serializable()> _
    Public Class cUIImagesDatasetEntity
        ''' <summary>
        ''' Images marked deleted are kept in their own list, apart from the live images, and both
        ''' lists hold the same type.
        ''' </summary>
        Public Property cUIOutputImageDeletedList As New ClientList(Of cUIOutputImage)
        Public Property cUIOutputImageList As New ClientList(Of cUIOutputImage)
    End Class

    <Serializable()> _
    Public Class cUIOutputImage
        Inherits cWICBusinessObject

        Public Property ID As Guid
        Public Property ImageTypeCd As String
        Public Property InsertDt As Date
        Public Property InsertStfpId As Guid
        Public Property LocalInsertDt As Date
        ''' <summary>
        ''' The raw image bytes are held by reference, so a caller that changes the returned array
        ''' changes this object's image too.
        ''' </summary>
        Public Property OutputImage As Byte()
    End Class

End Namespace
