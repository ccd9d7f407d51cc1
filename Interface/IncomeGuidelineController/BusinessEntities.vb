Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace TALMEBEX.IncomeGuidelineController.Interface.BusinessEntities

    ''' <summary>
    ''' FamilySizeQt is Decimal, so a FindFirstInTheList criterion must be a Decimal too: 4D finds a
    ''' family size of 4, and the Integer 4 never does. TranslationResultValid copies it only into a
    ''' service property whose type accepts a boxed Decimal.
    ''' </summary>
    <Serializable()> _
    Public Class cIncomeGuidelineRO
        Inherits cWICBusinessObject

        Public Property AnnualAmt As Decimal
        Public Property BiWeeklyAmt As Decimal
        Public Property EffectiveDt As Date
        Public Property EffectiveDtAsSaved As Date
        Public Property EffectiveDtDate As Date
        Public Property FamilySizeQt As Decimal
        Public Property ID As Guid
        Public Property MonthlyAmt As Decimal
        Public Property TwiceMonthlyAmt As Decimal
        Public Property WeeklyAmt As Decimal
    End Class

    <Serializable()> _
    Public Class cIncomeGuidelinesReadOnlyDatasetEntity
        Public Property cIncomeGuidelineRODeletedList As New ClientList(Of cIncomeGuidelineRO)
        Public Property cIncomeGuidelineROList As New ClientList(Of cIncomeGuidelineRO)
        ''' <summary>
        ''' When this list is translated into a service String array property named ServiceMessages,
        ''' the strings pass through unchanged, because each element is already a String.
        ''' </summary>
        Public Property cServiceMessages As New ClientList(Of String)
    End Class

End Namespace
