Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace TALMEBEX.FoodRuleController.Interface.BusinessEntities

    <Serializable()> _
    Public Class cDetailProductPeerGroupReadOnly
        Inherits cWICBusinessObject

        ''' <summary>
        ''' DP_ID and PG_ID are Guids, not object references, so serializing a row writes no other
        ''' object; any link they express must be resolved by searching other lists.
        ''' </summary>
        Public Property DP_ID As Guid
        Public Property EffectiveDt As Date
        Public Property EffectiveDtAsSaved As Date
        Public Property EffectiveDtDate As Date
        ''' <summary>
        ''' Factor, PriceAmt and StandardDeviation are Decimals with no sign or range check in this
        ''' class, so zero or negative values are kept as set.
        ''' </summary>
        Public Property Factor As Decimal
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property LocalInsertDt As Date
        ''' <summary>
        ''' The String properties LocalModifiedDate and ModifiedDate sit beside the Date properties
        ''' LocalModifiedDt and ModifyDt; nothing here derives one from the other, so setting a date
        ''' leaves the matching text unchanged.
        ''' </summary>
        Public Property LocalModifiedDate As String
        Public Property LocalModifiedDt As Date
        Public Property ModifiedDate As String
        Public Property ModifiedUserName As String
        Public Property ModifyDt As Date
        Public Property ModifyStfpID As Guid
        Public Property PG_ID As Guid
        Public Property PriceAmt As Decimal
        ''' <summary>
        ''' SentDtTm and SentDtTmAsSaved are nullable, while SentDtTmDate is a plain Date that reads
        ''' Date.MinValue when unset; SentIn is stored separately, so the class accepts SentIn as
        ''' True while SentDtTm is still Nothing.
        ''' </summary>
        Public Property SentDtTm As Date?
        Public Property SentDtTmAsSaved As Date?
        Public Property SentDtTmDate As Date
        Public Property SentIn As Boolean
        Public Property StandardDeviation As Decimal
        Public Property SubCatLevelIn As Boolean
    End Class

    <Serializable()> _
    Public Class cDetailProductReadOnly
        Inherits cWICBusinessObject

        Public Property BenefitDescription As String
        ''' <summary>
        ''' BenefitQty and Quantity are separate Decimals that nothing here keeps in proportion, and
        ''' PackageSize is free text that is not parsed.
        ''' </summary>
        Public Property BenefitQty As Decimal
        Public Property ContainerSizeCd As String
        Public Property Description As String
        Public Property EffectiveDt As Date
        Public Property EffectiveDtAsSaved As Date
        Public Property EffectiveDtDate As Date
        ''' <summary>
        ''' EffectiveDt and EndDt are plain Dates here, so Status compares them directly with no
        ''' HasValue check; each holds Date.MinValue until set.
        ''' </summary>
        Public Property EndDt As Date
        Public Property EndDtAsSaved As Date
        Public Property EndDtDate As Date
        Public Property ExcludeIn As Boolean
        Public Property GenericIn As Boolean
        Public Property ID As Guid
        Public Property Man_ID As Guid
        Public Property PackageSize As String
        Public Property PCon_ID As Guid
        Public Property Quantity As Decimal
        Public Property SentDtTm As Date?
        Public Property SentDtTmAsSaved As Date?
        Public Property SentDtTmDate As Date
        Public Property SentIn As Boolean
        ''' <summary>
        ''' "A" (active) while today lies between EffectiveDt and EndDt, else "I".
        ''' </summary>
        Public ReadOnly Property Status As String
            Get
                ' Both ends are inclusive and are compared with the current local time including
                ' the time of day. An EffectiveDt of yesterday and an EndDt of tomorrow give "A",
                ' but an EndDt stored at midnight of today has already passed once the day begins
                ' and gives "I". An EndDt that was never set is Date.MinValue, which always yields
                ' "I". The value is recomputed on every read and has no backing field, so
                ' serialization does not store it, and a cached object can change status as time
                ' passes.
                Return If(Me.EffectiveDt <= Date.Now AndAlso Date.Now <= Me.EndDt, "A", "I")
            End Get
        End Property
        ''' <summary>
        ''' StoredUPC and UPC are separate strings that the class does not keep equal;
        ''' cProductReadOnly.Upc reads UPC, not StoredUPC.
        ''' </summary>
        Public Property StoredUPC As String
        Public Property TypeCd As String
        Public Property UnitofMeasureCd As String
        Public Property UPC As String
        ''' <summary>
        ''' The peer-group and rebate-rate lists hang below each detail product, so serializing one
        ''' detail product writes all of its rows too.
        ''' </summary>
        Public Property cDetailProductPeerGroupReadOnlyDeletedList As New ClientList(Of cDetailProductPeerGroupReadOnly)
        Public Property cDetailProductPeerGroupReadOnlyList As New ClientList(Of cDetailProductPeerGroupReadOnly)
        Public Property cUPCRebateRateRODeletedList As New ClientList(Of cUPCRebateRateRO)
        Public Property cUPCRebateRateROList As New ClientList(Of cUPCRebateRateRO)
    End Class

    <Serializable()> _
    Public Class cDetailProductReadOnlyDatasetEntity
        ''' <summary>
        ''' Each detail product in this list carries its own nested lists, so serializing the
        ''' dataset writes that whole graph.
        ''' </summary>
        Public Property cDetailProductReadOnlyDeletedList As New ClientList(Of cDetailProductReadOnly)
        Public Property cDetailProductReadOnlyList As New ClientList(Of cDetailProductReadOnly)
        Public Property cServiceMessages As New ClientList(Of String)
        ''' <summary>
        ''' DistinctProducts is a ConcurrentDictionary keyed by String, so several threads can add
        ''' to it without extra locking; TryAdd on a key already present returns False and keeps the
        ''' first value.
        ''' </summary>
        Public Property DistinctProducts As New System.Collections.Concurrent.ConcurrentDictionary(Of String, cProductReadOnly)
    End Class

    <Serializable()> _
    Public Class cFIRebateRateRO
        Inherits cWICBusinessObject

        ''' <summary>
        ''' Unlike the dates on cDetailProductReadOnly, these dates are nullable, so code reading
        ''' them must test HasValue first, because Value throws InvalidOperationException when no
        ''' date is set; the ...DtDate properties stay plain Dates.
        ''' </summary>
        Public Property EffectiveDt As Date?
        Public Property EffectiveDtAsSaved As Date?
        Public Property EffectiveDtDate As Date
        Public Property EndDt As Date?
        Public Property EndDtAsSaved As Date?
        Public Property EndDtDate As Date
        Public Property ID As Guid
        Public Property PCon_ID As Guid
        Public Property RebateInvoiceDc As String
        ''' <summary>
        ''' RebateRt is a Decimal with no range check in this class.
        ''' </summary>
        Public Property RebateRt As Decimal
    End Class

    <Serializable()> _
    Public Class cFoodCategoryReadOnly
        Inherits cWICBusinessObject

        ''' <summary>
        ''' CashValueVoucherIn, ExemptInfantFormulaIn, FormulaIn and MedicalFoodIn are independent
        ''' flags, and the class accepts any combination of them.
        ''' </summary>
        Public Property CashValueVoucherIn As Boolean
        Public Property CategoryNr As Integer
        Public Property EffectiveDt As Date
        Public Property EffectiveDtAsSaved As Date
        Public Property EffectiveDtDate As Date
        Public Property EndDt As Date
        Public Property EndDtAsSaved As Date
        Public Property EndDtDate As Date
        Public Property ExemptInfantFormulaIn As Boolean
        Public Property FormulaIn As Boolean
        Public Property ID As Guid
        Public Property MedicalFoodIn As Boolean
        Public Property Name As String
        Public Property ShortName As String
    End Class

    <Serializable()> _
    Public Class cFoodChange
        Inherits cWICBusinessObject

        ''' <summary>
        ''' ChangeQt may hold any Decimal, including zero or a negative number, because nothing here
        ''' checks it against ChangeTypeCd.
        ''' </summary>
        Public Property ChangeQt As Decimal
        Public Property ChangeTypeCd As String
        Public Property PCon_ID As Guid
        Public Property PPro_ID As Guid
    End Class

    <Serializable()> _
    Public Class cFoodInFoodRule
        Inherits cWICBusinessObject

        ''' <summary>
        ''' The two Guids hold no reference to other objects, and UnitsPerContainer is a Decimal, so
        ''' it can hold a fractional count.
        ''' </summary>
        Public Property ContainerID As Guid
        Public Property FoodRuleID As Guid
        Public Property UnitsPerContainer As Decimal
    End Class

    <Serializable()> _
    Public Class cFoodInModel
        Inherits cWICBusinessObject

        ''' <summary>
        ''' Text fields such as CategoryName, ProductName and FIDc are stored beside CategoryID,
        ''' ContainerID and FC_ID; nothing in the class derives the names from the identifiers, so
        ''' each must be set on its own.
        ''' </summary>
        Public Property AutoSplitAcrossFIIn As Boolean
        Public Property CashValueVoucherIn As Boolean
        Public Property CategoryID As Guid
        Public Property CategoryName As String
        Public Property CategoryNr As Integer
        Public Property CombineAverageIn As Boolean
        Public Property ContainerID As Guid
        Public Property ContainerSizeCd As String
        Public Property DecimalBasedIssuanceCd As String
        Public Property DirectShipCandidateIn As Boolean
        Public Property ExemptInfantFormulaIn As Boolean
        Public Property FC_ID As Guid
        Public Property FIDc As String
        Public Property FormulaIn As Boolean
        Public Property FormulaTypeCd As String
        ''' <summary>
        ''' The item quantities are Decimals while StartFINr, MinimumIssuanceNr and
        ''' MultiplierIssuanceNr are Integers; any of the Integers left unset reads as 0.
        ''' </summary>
        Public Property FullItemQt As Decimal
        Public Property InfantFoodIn As Boolean
        Public Property MedicalFoodIn As Boolean
        Public Property MinimumIssuanceNr As Integer
        Public Property ModelRxID As Guid
        Public Property MultiplierIssuanceNr As Integer
        Public Property OddEvenCd As String
        Public Property Partial1ItemQt As Decimal
        Public Property Partial2ItemQt As Decimal
        Public Property ProductName As String
        ''' <summary>
        ''' Prorate1Pct and Prorate2Pct are Decimals with no range check, and ProrateToZeroIn is a
        ''' separate flag that does not alter them.
        ''' </summary>
        Public Property Prorate1Pct As Decimal
        Public Property Prorate2Pct As Decimal
        Public Property ProrateToZeroIn As Boolean
        Public Property StartFINr As Integer
        Public Property SubCategoryNr As Integer
        Public Property UOMCd As String
    End Class

    <Serializable()> _
    Public Class cFoodRuleForProfile
        Inherits cWICBusinessObject

        Public Property EffectiveDt As Date
        Public Property EffectiveDtAsSaved As Date
        Public Property EffectiveDtDate As Date
        Public Property EndDt As Date
        Public Property EndDtAsSaved As Date
        Public Property EndDtDate As Date
        Public Property FoodRuleID As Guid
        ''' <summary>
        ''' The three constraint numbers are independent Integers that default to 0; the class does
        ''' not require the partial values to stay at or below MaxConstraintNr.
        ''' </summary>
        Public Property MaxConstraintNr As Integer
        Public Property Name As String
        Public Property Partial1ConstraintNr As Integer
        Public Property Partial2ConstraintNr As Integer
        Public Property ProfileID As Guid
        ''' <summary>
        ''' These lists belong to this rule-for-profile object and are created empty with it.
        ''' </summary>
        Public Property cFoodInFoodRuleDeletedList As New ClientList(Of cFoodInFoodRule)
        Public Property cFoodInFoodRuleList As New ClientList(Of cFoodInFoodRule)
    End Class

    <Serializable()> _
    Public Class cFoodRuleReadOnly
        Inherits cWICBusinessObject

        Public Property EffectiveDt As Date
        Public Property EffectiveDtAsSaved As Date
        Public Property EffectiveDtDate As Date
        Public Property EndDt As Date
        Public Property EndDtAsSaved As Date
        Public Property EndDtDate As Date
        Public Property ID As Guid
        Public Property MaxConstraintNr As Integer
        Public Property Name As String
        Public Property Partial1ConstraintNr As Integer
        Public Property Partial2ConstraintNr As Integer
        ''' <summary>
        ''' cFoodRuleReadOnly has the same constraint fields as cFoodRuleForProfile but lists
        ''' cFRPPReadOnly rows instead of cFoodInFoodRule rows; the two classes do not inherit from
        ''' each other, so a field added to one does not appear in the other.
        ''' </summary>
        Public Property cFRPPReadOnlyDeletedList As New ClientList(Of cFRPPReadOnly)
        Public Property cFRPPReadOnlyList As New ClientList(Of cFRPPReadOnly)
    End Class

    <Serializable()> _
    Public Class cFoodRulesReadOnlyDatasetEntity
        ''' <summary>
        ''' The dataset holds seven pairs of typed lists plus one message list; products nest
        ''' containers, which nest detail products with their own lists, so serializing the dataset
        ''' writes that whole tree.
        ''' </summary>
        Public Property cFoodCategoryReadOnlyDeletedList As New ClientList(Of cFoodCategoryReadOnly)
        Public Property cFoodCategoryReadOnlyList As New ClientList(Of cFoodCategoryReadOnly)
        Public Property cFoodRuleReadOnlyDeletedList As New ClientList(Of cFoodRuleReadOnly)
        Public Property cFoodRuleReadOnlyList As New ClientList(Of cFoodRuleReadOnly)
        Public Property cInvalidDetailProductReadOnlyDeletedList As New ClientList(Of cInvalidDetailProductReadOnly)
        Public Property cInvalidDetailProductReadOnlyList As New ClientList(Of cInvalidDetailProductReadOnly)
        Public Property cMRxReadOnlyDeletedList As New ClientList(Of cMRxReadOnly)
        Public Property cMRxReadOnlyList As New ClientList(Of cMRxReadOnly)
        Public Property cPProfileReadOnlyDeletedList As New ClientList(Of cPProfileReadOnly)
        Public Property cPProfileReadOnlyList As New ClientList(Of cPProfileReadOnly)
        Public Property cProductReadOnlyDeletedList As New ClientList(Of cProductReadOnly)
        Public Property cProductReadOnlyList As New ClientList(Of cProductReadOnly)
        Public Property cServiceMessages As New ClientList(Of String)
        Public Property cWICFormulaLevelReadOnlyDeletedList As New ClientList(Of cWICFormulaLevelReadOnly)
        Public Property cWICFormulaLevelReadOnlyList As New ClientList(Of cWICFormulaLevelReadOnly)
    End Class

    <Serializable()> _
    Public Class cFRPPReadOnly
        Inherits cWICBusinessObject

        ''' <summary>
        ''' Status here is a stored String set by whoever fills the object, unlike
        ''' cDetailProductReadOnly.Status, which is computed from dates on each read.
        ''' </summary>
        Public Property FDR_ID As Guid
        Public Property ID As Guid
        Public Property PPro_ID As Guid
        Public Property Status As String
    End Class

    <Serializable()> _
    Public Class cFRProdReadOnly
        Inherits cWICBusinessObject

        Public Property FDR_ID As Guid
        Public Property ID As Guid
        ''' <summary>
        ''' NutritionalEqNr is an Integer that defaults to 0 when not set.
        ''' </summary>
        Public Property NutritionalEqNr As Integer
        Public Property Prod_ID As Guid
    End Class

    <Serializable()> _
    Public Class cInvalidDetailProductReadOnly
        Inherits cWICBusinessObject

        Public Property ID As Guid
        ''' <summary>
        ''' UPCPLUNumber is a String, so leading zeros are kept, which a numeric type would drop.
        ''' </summary>
        Public Property UPCPLUNumber As String
    End Class

    <Serializable()> _
    Public Class cModelForProfile
        Inherits cWICBusinessObject

        Public Property DefaultModelIn As Boolean
        Public Property DisplaySeqNr As Integer
        Public Property EffectiveDt As Date
        Public Property EffectiveDtAsSaved As Date
        Public Property EffectiveDtDate As Date
        Public Property EndDt As Date
        Public Property EndDtAsSaved As Date
        Public Property EndDtDate As Date
        ''' <summary>
        ''' cModelForProfile repeats the six check counts of cMRxReadOnly and adds ProfileID,
        ''' DefaultModelIn and its food lists; the two classes are separate, so neither fills the
        ''' other.
        ''' </summary>
        Public Property FullChecksNr As Integer
        Public Property FullFormulaChecksNr As Integer
        Public Property ModelRxID As Guid
        Public Property Name As String
        Public Property Partial1ChecksNr As Integer
        Public Property Partial1FormulaChecksNr As Integer
        Public Property Partial2ChecksNr As Integer
        Public Property Partial2FormulaChecksNr As Integer
        Public Property ProfileID As Guid
        Public Property cFoodInModelDeletedList As New ClientList(Of cFoodInModel)
        Public Property cFoodInModelList As New ClientList(Of cFoodInModel)
    End Class

    <Serializable()> _
    Public Class cMPContainerReadOnly
        Inherits cWICBusinessObject

        ''' <summary>
        ''' The item quantities are Decimals and StartFINr is an Integer; OddEvenCd is free text
        ''' that is not checked here.
        ''' </summary>
        Public Property FullItemQt As Decimal
        Public Property ID As Guid
        Public Property MRx_ID As Guid
        Public Property OddEvenCd As String
        Public Property Partial1ItemQt As Decimal
        Public Property Partial2ItemQt As Decimal
        Public Property PCon_ID As Guid
        Public Property StartFINr As Integer
    End Class

    <Serializable()> _
    Public Class cMRxPPReadOnly
        Inherits cWICBusinessObject

        ''' <summary>
        ''' DefaultModelIn is a Boolean on each row, and nothing in the class limits how many rows
        ''' set it to True.
        ''' </summary>
        Public Property DefaultModelIn As Boolean
        Public Property ID As Guid
        Public Property MRx_ID As Guid
        Public Property PPro_ID As Guid
    End Class

    <Serializable()> _
    Public Class cMRxReadOnly
        Inherits cWICBusinessObject

        Public Property DisplaySeqNr As Integer
        Public Property EffectiveDt As Date
        Public Property EffectiveDtAsSaved As Date
        Public Property EffectiveDtDate As Date
        Public Property EndDt As Date
        Public Property EndDtAsSaved As Date
        Public Property EndDtDate As Date
        Public Property FullChecksNr As Integer
        Public Property FullFormulaChecksNr As Integer
        Public Property ID As Guid
        Public Property Name As String
        Public Property Partial1ChecksNr As Integer
        Public Property Partial1FormulaChecksNr As Integer
        Public Property Partial2ChecksNr As Integer
        Public Property Partial2FormulaChecksNr As Integer
        ''' <summary>
        ''' Each model holds its own list of these rows, created empty with the instance.
        ''' </summary>
        Public Property cMRxPPReadOnlyDeletedList As New ClientList(Of cMRxPPReadOnly)
        Public Property cMRxPPReadOnlyList As New ClientList(Of cMRxPPReadOnly)
    End Class

    <Serializable()> _
    Public Class cPProfileReadOnly
        Inherits cWICBusinessObject

        ''' <summary>
        ''' MinAgeMoNr and MaxAgeMoNr are Integers, and the class does not check that the minimum is
        ''' at or below the maximum.
        ''' </summary>
        Public Property BFLevelCd As String
        Public Property CombineAverageIn As Boolean
        Public Property FoodPackageSwitchIn As Boolean
        Public Property ID As Guid
        Public Property MaxAgeMoNr As Integer
        Public Property MinAgeMoNr As Integer
        Public Property MultiplesIn As Boolean
        Public Property ParticipantTypeCd As String
        Public Property SpecialDietIn As Boolean
        Public Property Status As String
        ''' <summary>
        ''' The profile carries three pairs of lists, all created empty per instance and all written
        ''' when the profile is serialized.
        ''' </summary>
        Public Property cFoodChangeDeletedList As New ClientList(Of cFoodChange)
        Public Property cFoodChangeList As New ClientList(Of cFoodChange)
        Public Property cFoodRuleForProfileDeletedList As New ClientList(Of cFoodRuleForProfile)
        Public Property cFoodRuleForProfileList As New ClientList(Of cFoodRuleForProfile)
        Public Property cModelForProfileDeletedList As New ClientList(Of cModelForProfile)
        Public Property cModelForProfileList As New ClientList(Of cModelForProfile)
    End Class

    <Serializable()> _
    Public Class cProdContainerReadOnly
        Inherits cWICBusinessObject

        ''' <summary>
        ''' ContainsActiveDetailProducts and ContainsDetailProducts are stored Booleans, not
        ''' computed from cDetailProductReadOnlyList or from each item's Status, so they can
        ''' disagree with the list if one is changed without the other.
        ''' </summary>
        Public Property AllowWithInfantIn As Boolean
        Public Property CombineAverageIn As Boolean
        Public Property ContainerSizeCd As String
        Public Property ContainsActiveDetailProducts As Boolean
        Public Property ContainsDetailProducts As Boolean
        Public Property DirectShipCandidateIn As Boolean
        Public Property EffectiveDt As Date
        Public Property EffectiveDtAsSaved As Date
        Public Property EffectiveDtDate As Date
        Public Property EndDt As Date
        Public Property EndDtAsSaved As Date
        Public Property EndDtDate As Date
        Public Property FIDc As String
        Public Property ID As Guid
        ''' <summary>
        ''' The two override prices are independent Decimals, and the class does not require the
        ''' minimum to stay at or below the maximum.
        ''' </summary>
        Public Property MaxOverridePriceAmt As Decimal
        Public Property MinOverridePriceAmt As Decimal
        Public Property OPCon_ID As Guid
        ''' <summary>
        ''' OPCon_ID is a Guid with no object reference, and OPCon_OptEquivalentRt is a Decimal that
        ''' may hold fractions.
        ''' </summary>
        Public Property OPCon_OptEquivalentRt As Decimal
        Public Property PreparedSizeNr As Integer
        Public Property PriceResendIn As Boolean
        Public Property Prod_ID As Guid
        Public Property Prorate1Pct As Decimal
        Public Property Prorate2Pct As Decimal
        Public Property ProrateToZeroIn As Boolean
        Public Property UnitsPerContainerNr As Integer
        ''' <summary>
        ''' These are the lists that cProductReadOnly.Upc searches, reached through the product's
        ''' cProdContainerReadOnlyList.
        ''' </summary>
        Public Property cDetailProductReadOnlyDeletedList As New ClientList(Of cDetailProductReadOnly)
        Public Property cDetailProductReadOnlyList As New ClientList(Of cDetailProductReadOnly)
        Public Property cFIRebateRateRODeletedList As New ClientList(Of cFIRebateRateRO)
        Public Property cFIRebateRateROList As New ClientList(Of cFIRebateRateRO)
        Public Property cMPContainerReadOnlyDeletedList As New ClientList(Of cMPContainerReadOnly)
        Public Property cMPContainerReadOnlyList As New ClientList(Of cMPContainerReadOnly)
    End Class

    <Serializable()> _
    Public Class cProductReadOnly
        Inherits cWICBusinessObject

        Public Property AutoSplitAcrossFIIn As Boolean
        Public Property BundlePreferenceNr As Integer
        Public Property DecimalBasedIssuanceCd As String
        Public Property EffectiveDt As Date
        Public Property EffectiveDtAsSaved As Date
        Public Property EffectiveDtDate As Date
        Public Property EndDt As Date
        Public Property EndDtAsSaved As Date
        Public Property EndDtDate As Date
        Public Property FC_ID As Guid
        Public Property FormulaTypeCd As String
        Public Property ID As Guid
        Public Property InfantFoodIn As Boolean
        Public Property Man_ID As Guid
        Public Property MinimumIssuanceNr As Integer
        Public Property MultiplierIssuanceNr As Integer
        Public Property Name As String
        Public Property ShortName As String
        Public Property SubCategoryNr As Integer
        Public Property UOMCd As String
        ''' <summary>
        ''' The UPC of the product's first detail product, in its containers; empty when it has none.
        ''' </summary>
        Public ReadOnly Property Upc As String
            Get
                ' SelectMany walks the containers in list order and yields each container's detail
                ' products, and FirstOrDefault stops at the first one; with containers A (no
                ' detail products) and B (d1, d2), the result is d1. The deleted lists are not
                ' searched. Because the walk stops early, a container whose detail-product list is
                ' Nothing throws only if it is reached before any detail product is found.
                Dim detailProduct As cDetailProductReadOnly = Me.cProdContainerReadOnlyList.SelectMany(Function(c) c.cDetailProductReadOnlyList).FirstOrDefault()
                ' No containers, or only empty ones, give String.Empty, but a first detail product
                ' whose UPC is Nothing gives Nothing. The value is recomputed on every read and is
                ' not stored when the object is serialized.
                Return If(detailProduct Is Nothing, String.Empty, detailProduct.UPC)
            End Get
        End Property
        Public Property cFRProdReadOnlyDeletedList As New ClientList(Of cFRProdReadOnly)
        Public Property cFRProdReadOnlyList As New ClientList(Of cFRProdReadOnly)
        Public Property cProdContainerReadOnlyDeletedList As New ClientList(Of cProdContainerReadOnly)
        ''' <summary>
        ''' Upc reads this list, so replacing it with Nothing makes the Upc read throw.
        ''' </summary>
        Public Property cProdContainerReadOnlyList As New ClientList(Of cProdContainerReadOnly)
    End Class

    <Serializable()> _
    Public Class cUPCRebateRateRO
        Inherits cWICBusinessObject

        Public Property DP_ID As Guid
        ''' <summary>
        ''' As on cFIRebateRateRO, these dates are nullable, so HasValue must be tested before Value
        ''' is read.
        ''' </summary>
        Public Property EffectiveDt As Date?
        Public Property EffectiveDtAsSaved As Date?
        Public Property EffectiveDtDate As Date
        Public Property EndDt As Date?
        Public Property EndDtAsSaved As Date?
        Public Property EndDtDate As Date
        Public Property ID As Guid
        ''' <summary>
        ''' RebateRt is a Decimal with no range check here.
        ''' </summary>
        Public Property RebateRt As Decimal
    End Class

    <Serializable()> _
    Public Class cWICFormulaLevelReadOnly
        Inherits cWICBusinessObject

        Public Property ID As Guid
        ''' <summary>
        ''' The age and ounce bounds are Integers, so fractional ounces cannot be held, and the
        ''' class does not check that each minimum is at or below its maximum.
        ''' </summary>
        Public Property MaxAgeMoNr As Integer
        Public Property MaxOunceNr As Integer
        Public Property MinAgeMoNr As Integer
        Public Property MinOunceNr As Integer
        ''' <summary>
        ''' Both codes are free Strings that are not validated here.
        ''' </summary>
        Public Property WICFormulaFormsCd As String
        Public Property WICFormulaLevelCd As String
    End Class

End Namespace
