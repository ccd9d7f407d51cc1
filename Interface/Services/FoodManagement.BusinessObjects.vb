Namespace TALMEBEX.Services.FoodManagement.BusinessObjects

    ''' <summary>
    ''' Holds food management data in the shape the FoodManagement proxy calls return: plain classes
    ''' joined into trees through arrays. None of them is marked Serializable, so binary
    ''' serialization of a graph that holds one fails. FoodRulesReadOnlyDatasetEntity is the widest
    ''' root, and DetailProductReadOnlyDatasetEntity and ProfileFallbackReadOnlyDatasetEntity are
    ''' smaller ones. Each record array comes with a matching DeletedList array. No array has an
    ''' initializer, so every one is Nothing on a new instance, and code that walks a tree must test
    ''' for Nothing before using For Each. Children hold no object reference to their parent.
    ''' </summary>
    Public Class DetailProductPeerGroupReadOnly
        Public Property DP_ID As Guid
        Public Property EffectiveDt As Date
        ''' <summary>
        ''' A Decimal, like PriceAmt and StandardDeviation, so base-10 values stay exact: 0.1D +
        ''' 0.2D equals 0.3D, which Double arithmetic would miss.
        ''' </summary>
        Public Property Factor As Decimal
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property IsChanged As Boolean
        Public Property isNew As Boolean
        Public Property ModifyDt As Date
        Public Property ModifyStfpID As Guid
        Public Property PG_ID As Guid
        Public Property PriceAmt As Decimal
        ''' <summary>
        ''' Nullable, unlike EffectiveDt and ModifyDt. When unset it is Nothing and HasValue is
        ''' False, whereas an unset Date reads Date.MinValue, 1/1/0001 00:00:00.
        ''' </summary>
        Public Property SentDtTm As Date?
        Public Property SentIn As Boolean
        Public Property StandardDeviation As Decimal
        Public Property SubCatLevelIn As Boolean
    End Class

    ''' <summary>
    ''' Used in two places: as the rows of DetailProductReadOnlyDatasetEntity and inside each
    ''' ProdContainerReadOnly, so a change to its members affects both results.
    ''' </summary>
    Public Class DetailProductReadOnly
        Public Property BenefitDescription As String
        Public Property BenefitQty As Decimal
        Public Property ContainerSizeCd As String
        Public Property Description As String
        Public Property EffectiveDt As Date
        ''' <summary>
        ''' Not nullable, unlike the end dates on FIRebateRateRO and UPCRebateRateRO, so every row
        ''' has some end date. An unset one reads Date.MinValue, which is earlier than any
        ''' EffectiveDt set to a real date.
        ''' </summary>
        Public Property EndDt As Date
        Public Property ExcludeIn As Boolean
        Public Property GenericIn As Boolean
        Public Property ID As Guid
        Public Property IsChanged As Boolean
        Public Property isNew As Boolean
        Public Property Man_ID As Guid
        Public Property PackageSize As String
        Public Property PCon_ID As Guid
        Public Property Quantity As Decimal
        Public Property SentDtTm As Date?
        Public Property SentIn As Boolean
        Public Property StoredUPC As String
        Public Property TypeCd As String
        Public Property UnitofMeasureCd As String
        Public Property UPC As String
        Public Property DetailProductPeerGroupReadOnlyDeletedList As DetailProductPeerGroupReadOnly()
        Public Property DetailProductPeerGroupReadOnlyList As DetailProductPeerGroupReadOnly()
        Public Property UPCRebateRateRODeletedList As UPCRebateRateRO()
        Public Property UPCRebateRateROList As UPCRebateRateRO()
    End Class

    Public Class DetailProductReadOnlyDatasetEntity
        ''' <summary>
        ''' A plain Guid that the class never generates; it holds only what is assigned to it.
        ''' </summary>
        Public Property SessionID As Guid
        Public Property DetailProductReadOnlyDeletedList As DetailProductReadOnly()
        Public Property DetailProductReadOnlyList As DetailProductReadOnly()
        Public Property ServiceMessages As String()
    End Class

    ''' <summary>
    ''' Both dates are nullable, so a rate may lack a start or an end. Comparing a date to an EndDt
    ''' that is Nothing with &lt; gives Nothing, which an If statement treats as False.
    ''' </summary>
    Public Class FIRebateRateRO
        Public Property EffectiveDt As Date?
        Public Property EndDt As Date?
        Public Property ID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property PCon_ID As Guid
        Public Property RebateInvoiceDc As String
        Public Property RebateRt As Decimal
    End Class

    ''' <summary>
    ''' The formula, exempt infant formula, medical food and cash value voucher flags reappear on
    ''' FoodInModel, which holds its own fields next to CategoryID rather than a reference to this
    ''' class.
    ''' </summary>
    Public Class FoodCategoryReadOnly
        Public Property CashValueVoucherIn As Boolean
        Public Property CategoryNr As Integer
        Public Property EffectiveDt As Date
        Public Property EndDt As Date
        Public Property ExemptInfantFormulaIn As Boolean
        Public Property FormulaIn As Boolean
        Public Property ID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property MedicalFoodIn As Boolean
        Public Property Name As String
        Public Property ShortName As String
    End Class

    ''' <summary>
    ''' ChangeQt is a Decimal and ChangeTypeCd a code string; the class fixes no sign or unit, so
    ''' what a change means is left to the code that reads it.
    ''' </summary>
    Public Class FoodChange
        Public Property ChangeQt As Decimal
        Public Property ChangeTypeCd As String
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property PCon_ID As Guid
        Public Property PPro_ID As Guid
    End Class

    ''' <summary>
    ''' UnitsPerContainer is a Decimal, while ProdContainerReadOnly keeps UnitsPerContainerNr as an
    ''' Integer. Converting the Decimal with CInt uses banker's rounding, so 2.5 becomes 2 and 3.5
    ''' becomes 4.
    ''' </summary>
    Public Class FoodInFoodRule
        Public Property ContainerID As Guid
        Public Property FoodRuleID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property UnitsPerContainer As Decimal
    End Class

    ''' <summary>
    ''' Flattens fields that elsewhere sit on separate classes: category data as on
    ''' FoodCategoryReadOnly, product data as on ProductReadOnly, and container quantities as on
    ''' MPContainerReadOnly and ProdContainerReadOnly. CategoryID, ContainerID, ModelRxID and FC_ID
    ''' are Guids, not object links.
    ''' </summary>
    Public Class FoodInModel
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
        Public Property FullItemQt As Decimal
        Public Property InfantFoodIn As Boolean
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property MedicalFoodIn As Boolean
        Public Property MinimumIssuanceNr As Integer
        Public Property ModelRxID As Guid
        Public Property MultiplierIssuanceNr As Integer
        Public Property OddEvenCd As String
        Public Property Partial1ItemQt As Decimal
        Public Property Partial2ItemQt As Decimal
        Public Property ProductName As String
        ''' <summary>
        ''' Prorate1Pct and Prorate2Pct are Decimals with no range or scale fixed by the type, so
        ''' the class accepts any value assigned to them.
        ''' </summary>
        Public Property Prorate1Pct As Decimal
        Public Property Prorate2Pct As Decimal
        Public Property ProrateToZeroIn As Boolean
        Public Property StartFINr As Integer
        Public Property SubCategoryNr As Integer
        Public Property UOMCd As String
    End Class

    ''' <summary>
    ''' Repeats FoodRuleReadOnly's constraint, name and date fields, adds FoodRuleID and ProfileID
    ''' as Guids, and holds the rule's FoodInFoodRule arrays itself.
    ''' </summary>
    Public Class FoodRuleForProfile
        Public Property EffectiveDt As Date
        Public Property EndDt As Date
        Public Property FoodRuleID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        ''' <summary>
        ''' The three constraint numbers are Integers that read 0 when unset, so a stored 0 cannot
        ''' be told apart from a missing value.
        ''' </summary>
        Public Property MaxConstraintNr As Integer
        Public Property Name As String
        Public Property Partial1ConstraintNr As Integer
        Public Property Partial2ConstraintNr As Integer
        Public Property ProfileID As Guid
        Public Property FoodInFoodRuleDeletedList As FoodInFoodRule()
        Public Property FoodInFoodRuleList As FoodInFoodRule()
    End Class

    ''' <summary>
    ''' Its child rows are FRPPReadOnly records that carry Guid fields and a Status; no profile
    ''' object is nested here.
    ''' </summary>
    Public Class FoodRuleReadOnly
        Public Property EffectiveDt As Date
        Public Property EndDt As Date
        Public Property ID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property MaxConstraintNr As Integer
        Public Property Name As String
        Public Property Partial1ConstraintNr As Integer
        Public Property Partial2ConstraintNr As Integer
        Public Property FRPPReadOnlyDeletedList As FRPPReadOnly()
        Public Property FRPPReadOnlyList As FRPPReadOnly()
    End Class

    ''' <summary>
    ''' Root of the food rules tree. Each of its seven record kinds has a current array and a
    ''' DeletedList array, so a root built with New has all fourteen arrays, and ServiceMessages,
    ''' set to Nothing.
    ''' </summary>
    Public Class FoodRulesReadOnlyDatasetEntity
        Public Property SessionID As Guid
        Public Property FoodCategoryReadOnlyDeletedList As FoodCategoryReadOnly()
        Public Property FoodCategoryReadOnlyList As FoodCategoryReadOnly()
        Public Property FoodRuleReadOnlyDeletedList As FoodRuleReadOnly()
        Public Property FoodRuleReadOnlyList As FoodRuleReadOnly()
        Public Property InvalidDetailProductReadOnlyDeletedList As InvalidDetailProductReadOnly()
        Public Property InvalidDetailProductReadOnlyList As InvalidDetailProductReadOnly()
        Public Property MRxReadOnlyDeletedList As MRxReadOnly()
        Public Property MRxReadOnlyList As MRxReadOnly()
        Public Property PProfileReadOnlyDeletedList As PProfileReadOnly()
        Public Property PProfileReadOnlyList As PProfileReadOnly()
        Public Property ProductReadOnlyDeletedList As ProductReadOnly()
        Public Property ProductReadOnlyList As ProductReadOnly()
        Public Property ServiceMessages As String()
        Public Property WICFormulaLevelReadOnlyDeletedList As WICFormulaLevelReadOnly()
        Public Property WICFormulaLevelReadOnlyList As WICFormulaLevelReadOnly()
    End Class

    Public Class FRPPReadOnly
        Public Property FDR_ID As Guid
        Public Property ID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property PPro_ID As Guid
        Public Property Status As String
    End Class

    Public Class FRProdReadOnly
        Public Property FDR_ID As Guid
        Public Property ID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property NutritionalEqNr As Integer
        Public Property Prod_ID As Guid
    End Class

    ''' <summary>
    ''' Holds only an ID and a UPCPLUNumber string, so matching a code against it is a string
    ''' comparison, which under the default Option Compare Binary is exact and case-sensitive.
    ''' </summary>
    Public Class InvalidDetailProductReadOnly
        Public Property ID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property UPCPLUNumber As String
    End Class

    ''' <summary>
    ''' Repeats MRxReadOnly's check counts, name and dates, adds ProfileID and DefaultModelIn, and
    ''' nests the model's foods as FoodInModel arrays.
    ''' </summary>
    Public Class ModelForProfile
        Public Property DefaultModelIn As Boolean
        Public Property DisplaySeqNr As Integer
        Public Property EffectiveDt As Date
        Public Property EndDt As Date
        Public Property FullChecksNr As Integer
        Public Property FullFormulaChecksNr As Integer
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property ModelRxID As Guid
        Public Property Name As String
        Public Property Partial1ChecksNr As Integer
        Public Property Partial1FormulaChecksNr As Integer
        Public Property Partial2ChecksNr As Integer
        Public Property Partial2FormulaChecksNr As Integer
        Public Property ProfileID As Guid
        Public Property FoodInModelDeletedList As FoodInModel()
        Public Property FoodInModelList As FoodInModel()
    End Class

    ''' <summary>
    ''' Its OddEvenCd, StartFINr and three item quantities reappear on FoodInModel with the same
    ''' names and types.
    ''' </summary>
    Public Class MPContainerReadOnly
        Public Property FullItemQt As Decimal
        Public Property ID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property MRx_ID As Guid
        Public Property OddEvenCd As String
        Public Property Partial1ItemQt As Decimal
        Public Property Partial2ItemQt As Decimal
        Public Property PCon_ID As Guid
        Public Property StartFINr As Integer
    End Class

    ''' <summary>
    ''' Holds two Guid fields and a DefaultModelIn flag; nothing here limits how many rows set that
    ''' flag to True.
    ''' </summary>
    Public Class MRxPPReadOnly
        Public Property DefaultModelIn As Boolean
        Public Property ID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property MRx_ID As Guid
        Public Property PPro_ID As Guid
    End Class

    Public Class MRxReadOnly
        Public Property DisplaySeqNr As Integer
        Public Property EffectiveDt As Date
        Public Property EndDt As Date
        Public Property FullChecksNr As Integer
        Public Property FullFormulaChecksNr As Integer
        Public Property ID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property Name As String
        Public Property Partial1ChecksNr As Integer
        Public Property Partial1FormulaChecksNr As Integer
        Public Property Partial2ChecksNr As Integer
        Public Property Partial2FormulaChecksNr As Integer
        Public Property MRxPPReadOnlyDeletedList As MRxPPReadOnly()
        Public Property MRxPPReadOnlyList As MRxPPReadOnly()
    End Class

    ''' <summary>
    ''' Carries three nested pairs of arrays, for food changes, rules and models, so a full profile
    ''' is a three-level tree that reaches down to FoodInFoodRule and FoodInModel.
    ''' </summary>
    Public Class PProfileReadOnly
        Public Property BFLevelCd As String
        Public Property CombineAverageIn As Boolean
        Public Property FoodPackageSwitchIn As Boolean
        Public Property ID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        ''' <summary>
        ''' MinAgeMoNr and MaxAgeMoNr are Integers with no order enforced between them, and this
        ''' class does not fix whether either end is inclusive.
        ''' </summary>
        Public Property MaxAgeMoNr As Integer
        Public Property MinAgeMoNr As Integer
        Public Property MultiplesIn As Boolean
        Public Property ParticipantTypeCd As String
        Public Property SpecialDietIn As Boolean
        Public Property Status As String
        Public Property FoodChangeDeletedList As FoodChange()
        Public Property FoodChangeList As FoodChange()
        Public Property FoodRuleForProfileDeletedList As FoodRuleForProfile()
        Public Property FoodRuleForProfileList As FoodRuleForProfile()
        Public Property ModelForProfileDeletedList As ModelForProfile()
        Public Property ModelForProfileList As ModelForProfile()
    End Class

    ''' <summary>
    ''' Sits between ProductReadOnly and DetailProductReadOnly in the tree and also holds the FI
    ''' rebate and MP container arrays, which makes it the widest branching point.
    ''' </summary>
    Public Class ProdContainerReadOnly
        Public Property AllowWithInfantIn As Boolean
        Public Property CombineAverageIn As Boolean
        Public Property ContainerSizeCd As String
        Public Property DirectShipCandidateIn As Boolean
        Public Property EffectiveDt As Date
        Public Property EndDt As Date
        Public Property FIDc As String
        Public Property ID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property MaxOverridePriceAmt As Decimal
        Public Property MinOverridePriceAmt As Decimal
        Public Property OPCon_ID As Guid
        Public Property OPCon_OptEquivalentRt As Decimal
        Public Property PreparedSizeNr As Integer
        Public Property PriceResendIn As Boolean
        Public Property Prod_ID As Guid
        Public Property Prorate1Pct As Decimal
        Public Property Prorate2Pct As Decimal
        Public Property ProrateToZeroIn As Boolean
        Public Property UnitsPerContainerNr As Integer
        Public Property DetailProductReadOnlyDeletedList As DetailProductReadOnly()
        Public Property DetailProductReadOnlyList As DetailProductReadOnly()
        Public Property FIRebateRateRODeletedList As FIRebateRateRO()
        Public Property FIRebateRateROList As FIRebateRateRO()
        Public Property MPContainerReadOnlyDeletedList As MPContainerReadOnly()
        Public Property MPContainerReadOnlyList As MPContainerReadOnly()
    End Class

    ''' <summary>
    ''' Top of the product branch: each product nests FRProd rows and its containers, which in turn
    ''' nest detail products, so a product reaches UPC rebate rates and peer group prices three
    ''' levels down.
    ''' </summary>
    Public Class ProductReadOnly
        Public Property AutoSplitAcrossFIIn As Boolean
        Public Property BundlePreferenceNr As Integer
        Public Property DecimalBasedIssuanceCd As String
        Public Property EffectiveDt As Date
        Public Property EndDt As Date
        Public Property FC_ID As Guid
        Public Property FormulaTypeCd As String
        Public Property ID As Guid
        Public Property InfantFoodIn As Boolean
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property Man_ID As Guid
        Public Property MinimumIssuanceNr As Integer
        Public Property MultiplierIssuanceNr As Integer
        Public Property Name As String
        Public Property ShortName As String
        Public Property SubCategoryNr As Integer
        Public Property UOMCd As String
        Public Property FRProdReadOnlyDeletedList As FRProdReadOnly()
        Public Property FRProdReadOnlyList As FRProdReadOnly()
        Public Property ProdContainerReadOnlyDeletedList As ProdContainerReadOnly()
        Public Property ProdContainerReadOnlyList As ProdContainerReadOnly()
    End Class

    ''' <summary>
    ''' Matches cProfileFallbackReadOnly field for field by name and type, and adds isChanged and
    ''' isNew, which that class does not declare itself.
    ''' </summary>
    Public Class ProfileFallbackReadOnly
        Public Property Fallback As String
        Public Property ID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property MaxAge As Integer
        Public Property MinAge As Integer
        Public Property Order As Integer
    End Class

    Public Class ProfileFallbackReadOnlyDatasetEntity
        Public Property SessionID As Guid
        Public Property ProfileFallbackReadOnlyDeletedList As ProfileFallbackReadOnly()
        Public Property ProfileFallbackReadOnlyList As ProfileFallbackReadOnly()
        Public Property ServiceMessages As String()
    End Class

    ''' <summary>
    ''' Both dates are nullable, as on FIRebateRateRO, but this class carries DP_ID where
    ''' FIRebateRateRO carries PCon_ID, and it has no RebateInvoiceDc.
    ''' </summary>
    Public Class UPCRebateRateRO
        Public Property DP_ID As Guid
        Public Property EffectiveDt As Date?
        Public Property EndDt As Date?
        Public Property ID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property RebateRt As Decimal
    End Class

    ''' <summary>
    ''' Holds two Integer min/max pairs. Nothing checks a minimum against its maximum, and a pair
    ''' left at 0 and 0 reads the same as one never set.
    ''' </summary>
    Public Class WICFormulaLevelReadOnly
        Public Property ID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property MaxAgeMoNr As Integer
        Public Property MaxOunceNr As Integer
        Public Property MinAgeMoNr As Integer
        Public Property MinOunceNr As Integer
        Public Property WICFormulaFormsCd As String
        Public Property WICFormulaLevelCd As String
    End Class

End Namespace
