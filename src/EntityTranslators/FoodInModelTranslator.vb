' Translates a food-in-model record, a wide set of category, container, issuance and proration
' fields, between the client cFoodInModel entity and the service FoodInModel object. Every field
' is copied one to one in both directions with no conversion and no date handling.
' ServiceToBusiness also records each field's starting value in OriginalValues under the property
' name, while BusinessToService passes along the entity's isNew and isChanged flags. Both
' functions list the fields in the same order, which keeps the two directions easy to compare when
' a field is added.
Imports System.Collections.Generic
Imports TALMEBEX.FoodRuleController.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Services
Imports Foodmanagement = TALMEBEX.Services.FoodManagement

Namespace EntityTranslators
  ''' <summary>
  ''' Overrides only the two direction-specific mapping functions of EntityMapperTranslator.
  ''' </summary>
  Public Class FoodInModelTranslator
    Inherits EntityMapperTranslator(Of cFoodInModel, Foodmanagement.BusinessObjects.FoodInModel)

#Region " Configuration Properties and Methods "

    ''' <summary>
    ''' Id exposed through StfpID, set by the two-argument constructor or the property setter.
    ''' </summary>
    Private _stfpId As Guid
    ''' <summary>
    ''' Guid-to-string map handed to the two-argument constructor; no property exposes it.
    ''' </summary>
    Private _users As Dictionary(Of Guid, String)

    'instead of configure
    Public Sub New()

      MyBase.New()

    End Sub

    Public Sub New(stfpId As Guid, users As Dictionary(Of Guid, String))

      MyBase.New()

      Me._stfpId = stfpId
      Me._users = users

    End Sub

    Public Overridable Property StfpID() As Guid
      Get
        Return Me._stfpId
      End Get
      Set(ByVal value As Guid)
        Me._stfpId = value
      End Set
    End Property

#End Region

    Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cFoodInModel) As Foodmanagement.BusinessObjects.FoodInModel

      Dim target As New Foodmanagement.BusinessObjects.FoodInModel()
      ' Tracking flags travel only toward the service; an entity built by ServiceToBusiness keeps
      ' the defaults of a new cFoodInModel.
      target.isNew = value.isNew
      target.isChanged = value.isChanged

      'map simple properties
      target.OddEvenCd = value.OddEvenCd
      target.FIDc = value.FIDc
      target.ContainerID = value.ContainerID
      target.FormulaTypeCd = value.FormulaTypeCd
      target.InfantFoodIn = value.InfantFoodIn
      target.AutoSplitAcrossFIIn = value.AutoSplitAcrossFIIn
      target.FC_ID = value.FC_ID
      target.SubCategoryNr = value.SubCategoryNr
      target.ModelRxID = value.ModelRxID
      target.ProductName = value.ProductName
      target.CategoryName = value.CategoryName
      ' CategoryNr and CategoryName are copied alongside CategoryID; nothing here checks that they
      ' agree with each other.
      target.CategoryNr = value.CategoryNr
      target.FormulaIn = value.FormulaIn
      target.ExemptInfantFormulaIn = value.ExemptInfantFormulaIn
      target.MedicalFoodIn = value.MedicalFoodIn
      target.UOMCd = value.UOMCd
      target.CategoryID = value.CategoryID
      target.DirectShipCandidateIn = value.DirectShipCandidateIn
      target.ContainerSizeCd = value.ContainerSizeCd
      target.CashValueVoucherIn = value.CashValueVoucherIn
      ' Issuance numbers are copied as is, with no range or consistency check, so whatever the
      ' client entity holds reaches the service.
      target.StartFINr = value.StartFINr
      target.MinimumIssuanceNr = value.MinimumIssuanceNr
      target.MultiplierIssuanceNr = value.MultiplierIssuanceNr
      target.CombineAverageIn = value.CombineAverageIn
      target.ProrateToZeroIn = value.ProrateToZeroIn
      ' Both proration percentages and the three item quantities pass unchanged; no arithmetic or
      ' rounding is applied in either direction.
      target.Prorate2Pct = value.Prorate2Pct
      target.Prorate1Pct = value.Prorate1Pct
      target.FullItemQt = value.FullItemQt
      target.Partial2ItemQt = value.Partial2ItemQt
      target.Partial1ItemQt = value.Partial1ItemQt
      target.DecimalBasedIssuanceCd = value.DecimalBasedIssuanceCd

      Return target ' the service

    End Function

    Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As Foodmanagement.BusinessObjects.FoodInModel) As cFoodInModel

      Dim target As New cFoodInModel()
      ' Cleared first so OriginalValues holds just the keys added below.
      target.OriginalValues.Clear()

      'map simple properties
      target.OddEvenCd = value.OddEvenCd
      ' Each property is set and then recorded under a key spelled like the property, so the
      ' recorded value always equals what the entity starts with.
      target.OriginalValues.Add("OddEvenCd", value.OddEvenCd)
      target.FIDc = value.FIDc
      target.OriginalValues.Add("FIDc", value.FIDc)
      target.ContainerID = value.ContainerID
      target.OriginalValues.Add("ContainerID", value.ContainerID)
      target.FormulaTypeCd = value.FormulaTypeCd
      target.OriginalValues.Add("FormulaTypeCd", value.FormulaTypeCd)
      target.InfantFoodIn = value.InfantFoodIn
      target.OriginalValues.Add("InfantFoodIn", value.InfantFoodIn)
      target.AutoSplitAcrossFIIn = value.AutoSplitAcrossFIIn
      target.OriginalValues.Add("AutoSplitAcrossFIIn", value.AutoSplitAcrossFIIn)
      target.FC_ID = value.FC_ID
      target.OriginalValues.Add("FC_ID", value.FC_ID)
      target.SubCategoryNr = value.SubCategoryNr
      target.OriginalValues.Add("SubCategoryNr", value.SubCategoryNr)
      target.ModelRxID = value.ModelRxID
      target.OriginalValues.Add("ModelRxID", value.ModelRxID)
      ' ProductName and CategoryName strings are stored as given, so Nothing stays Nothing in both
      ' the property and its OriginalValues entry.
      target.ProductName = value.ProductName
      target.OriginalValues.Add("ProductName", value.ProductName)
      target.CategoryName = value.CategoryName
      target.OriginalValues.Add("CategoryName", value.CategoryName)
      target.CategoryNr = value.CategoryNr
      target.OriginalValues.Add("CategoryNr", value.CategoryNr)
      target.FormulaIn = value.FormulaIn
      target.OriginalValues.Add("FormulaIn", value.FormulaIn)
      target.ExemptInfantFormulaIn = value.ExemptInfantFormulaIn
      target.OriginalValues.Add("ExemptInfantFormulaIn", value.ExemptInfantFormulaIn)
      target.MedicalFoodIn = value.MedicalFoodIn
      target.OriginalValues.Add("MedicalFoodIn", value.MedicalFoodIn)
      target.UOMCd = value.UOMCd
      target.OriginalValues.Add("UOMCd", value.UOMCd)
      target.CategoryID = value.CategoryID
      target.OriginalValues.Add("CategoryID", value.CategoryID)
      target.DirectShipCandidateIn = value.DirectShipCandidateIn
      target.OriginalValues.Add("DirectShipCandidateIn", value.DirectShipCandidateIn)
      target.ContainerSizeCd = value.ContainerSizeCd
      target.OriginalValues.Add("ContainerSizeCd", value.ContainerSizeCd)
      target.CashValueVoucherIn = value.CashValueVoucherIn
      target.OriginalValues.Add("CashValueVoucherIn", value.CashValueVoucherIn)
      ' Issuance numbers get their own keys, so a change to any one of them can be told apart from
      ' the others.
      target.StartFINr = value.StartFINr
      target.OriginalValues.Add("StartFINr", value.StartFINr)
      target.MinimumIssuanceNr = value.MinimumIssuanceNr
      target.OriginalValues.Add("MinimumIssuanceNr", value.MinimumIssuanceNr)
      target.MultiplierIssuanceNr = value.MultiplierIssuanceNr
      target.OriginalValues.Add("MultiplierIssuanceNr", value.MultiplierIssuanceNr)
      target.CombineAverageIn = value.CombineAverageIn
      target.OriginalValues.Add("CombineAverageIn", value.CombineAverageIn)
      target.ProrateToZeroIn = value.ProrateToZeroIn
      target.OriginalValues.Add("ProrateToZeroIn", value.ProrateToZeroIn)
      ' Prorate2Pct and Prorate1Pct are kept under separate keys rather than combined.
      target.Prorate2Pct = value.Prorate2Pct
      target.OriginalValues.Add("Prorate2Pct", value.Prorate2Pct)
      target.Prorate1Pct = value.Prorate1Pct
      target.OriginalValues.Add("Prorate1Pct", value.Prorate1Pct)
      target.FullItemQt = value.FullItemQt
      target.OriginalValues.Add("FullItemQt", value.FullItemQt)
      target.Partial2ItemQt = value.Partial2ItemQt
      target.OriginalValues.Add("Partial2ItemQt", value.Partial2ItemQt)
      target.Partial1ItemQt = value.Partial1ItemQt
      target.OriginalValues.Add("Partial1ItemQt", value.Partial1ItemQt)
      ' Last field in the list; a new field belongs both here and in BusinessToService, with a
      ' matching key.
      target.DecimalBasedIssuanceCd = value.DecimalBasedIssuanceCd
      target.OriginalValues.Add("DecimalBasedIssuanceCd", value.DecimalBasedIssuanceCd)

      ' Returned entity holds the current values and a matching OriginalValues entry for every
      ' mapped field.
      Return target ' the business entitiy

    End Function
  End Class
End Namespace
