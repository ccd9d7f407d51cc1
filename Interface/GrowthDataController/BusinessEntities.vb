Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace TALMEBEX.GrowthDataController.Interface.BusinessEntities

    ''' <summary>
    ''' Every property is a plain auto-property, so setting one changes neither isChanged nor
    ''' OriginalValues inherited from cWICBusinessObject; callers set those themselves.
    ''' ClientList.FindFirstInTheList compares with Object.Equals on the boxed value, so a Decimal
    ''' property such as Percentile50Qt matches only a Decimal criterion: 50D finds it, the Integer
    ''' 50 never does.
    ''' </summary>
    <Serializable()> _
    Public Class cGrowthData
        Inherits cWICBusinessObject

        Public Property ChartTypeCd As String
        Public Property ChartVariableQt As Decimal
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property LQt As Decimal
        Public Property MQt As Decimal
        Public Property Percentile03Qt As Decimal
        Public Property Percentile05Qt As Decimal
        Public Property Percentile10Qt As Decimal
        Public Property Percentile25Qt As Decimal
        Public Property Percentile50Qt As Decimal
        Public Property Percentile75Qt As Decimal
        Public Property Percentile85Qt As Decimal
        Public Property Percentile90Qt As Decimal
        Public Property Percentile95Qt As Decimal
        Public Property Percentile97Qt As Decimal
        Public Property SexCd As String
        Public Property SQt As Decimal
    End Class

    <Serializable()> _
    Public Class cGrowthDataDatasetEntity
        Public Property EntityException As Exception
        ''' <summary>
        ''' Both lists are created with the entity, so a new one holds empty lists, not Nothing.
        ''' TranslationResultValid fills a service array property named GrowthDataDeletedList from
        ''' this list by adding the leading c to the name.
        ''' </summary>
        Public Property cGrowthDataDeletedList As New ClientList(Of cGrowthData)
        Public Property cGrowthDataList As New ClientList(Of cGrowthData)
    End Class

End Namespace
