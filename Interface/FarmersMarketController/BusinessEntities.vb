Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace TALMEBEX.FarmersMarketController.Interface.BusinessEntities

    <Serializable()> _
    Public Class cFMGrowingSeasonReadonly
        Inherits cWICBusinessObject

        Public Property BooksPerBoxNr As Integer
        Public Property BreastfeedingIn As Boolean
        ''' <summary>
        ''' The amount and percent properties are Decimals, so base-ten amounts are held exactly;
        ''' nothing here relates them to each other or limits their range.
        ''' </summary>
        Public Property BudgetAmt As Decimal
        Public Property ChecksPerBookNr As Integer
        ''' <summary>
        ''' The age and participant flags are independent Booleans; the class requires neither that
        ''' any of them be set nor that only one be set.
        ''' </summary>
        Public Property Child_12to17In As Boolean
        Public Property Child_18to23In As Boolean
        Public Property Child_24to35In As Boolean
        Public Property Child_36to47In As Boolean
        Public Property Child_48to60In As Boolean
        Public Property DeclinePercent As Decimal
        Public Property EstimatedAmt As Decimal
        ''' <summary>
        ''' EstimatedDt is a nullable Date, while EstimatedDtDate is a plain Date holding
        ''' Date.MinValue when unset; the class does not copy one into the other.
        ''' </summary>
        Public Property EstimatedDt As Date?
        Public Property EstimatedDtAsSaved As Date?
        Public Property EstimatedDtDate As Date
        Public Property EstimatedPartCount As Integer
        Public Property ID As Guid
        Public Property Infant_6to8In As Boolean
        Public Property Infant_9to11In As Boolean
        Public Property NotBreastfeedingIn As Boolean
        Public Property PregnantIn As Boolean
        Public Property PricePerCheckAmt As Decimal
        Public Property ProcessDt As Date?
        Public Property ProcessDtAsSaved As Date?
        Public Property ProcessDtDate As Date
        Public Property ProcessIn As Boolean
        Public Property RedemptionPercent As Decimal
        ''' <summary>
        ''' The season dates are plain Dates, unlike EstimatedDt and ProcessDt, so an unset season
        ''' date reads as Date.MinValue instead of Nothing.
        ''' </summary>
        Public Property SeasonEndDt As Date
        Public Property SeasonEndDtAsSaved As Date
        Public Property SeasonEndDtDate As Date
        Public Property SeasonStartDt As Date
        Public Property SeasonStartDtAsSaved As Date
        Public Property SeasonStartDtDate As Date
        Public Property Status As String
        ''' <summary>
        ''' Each season has its own detail lists, created empty with the instance and written along
        ''' with it when it is serialized.
        ''' </summary>
        Public Property cLAFMDetailDeletedList As New ClientList(Of cLAFMDetail)
        Public Property cLAFMDetailList As New ClientList(Of cLAFMDetail)
    End Class

    <Serializable()> _
    Public Class cFMGrowingSeasonReadonlyDatasetEntity
        Public Property cFMGrowingSeasonReadonlyDeletedList As New ClientList(Of cFMGrowingSeasonReadonly)
        Public Property cFMGrowingSeasonReadonlyList As New ClientList(Of cFMGrowingSeasonReadonly)
        Public Property cServiceMessages As New ClientList(Of String)
    End Class

    <Serializable()> _
    Public Class cLAFMDetail
        Inherits cWICBusinessObject

        ''' <summary>
        ''' The coupon numbers are plain Integers, and the class does not check that the start is
        ''' not above the end.
        ''' </summary>
        Public Property EndingCouponNr As Integer
        Public Property FMGS_ID As Guid
        Public Property LA_ID As Guid
        Public Property StartingCouponNr As Integer
    End Class

End Namespace
