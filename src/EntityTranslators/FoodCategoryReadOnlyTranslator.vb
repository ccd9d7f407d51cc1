' Maps a food category between the client cFoodCategoryReadOnly entity and the service
' FoodCategoryReadOnly object. Scalar fields copy straight across, and ServiceToBusiness also
' records each starting value in OriginalValues. Both dates are plain DateTime values here: the
' client entity holds a local view plus the raw AsSaved value, and BusinessToService sends the raw
' value back whenever the local view was left as it was.
Imports System.Collections.Generic
Imports TALMEBEX.FoodRuleController.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Services
Imports Foodmanagement = TALMEBEX.Services.FoodManagement

Namespace EntityTranslators
    Public Class FoodCategoryReadOnlyTranslator
        Inherits EntityMapperTranslator(Of cFoodCategoryReadOnly, Foodmanagement.BusinessObjects.FoodCategoryReadOnly)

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

        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cFoodCategoryReadOnly) As Foodmanagement.BusinessObjects.FoodCategoryReadOnly

            Dim target As New Foodmanagement.BusinessObjects.FoodCategoryReadOnly()
            ' Tracking flags go only toward the service; a category translated back keeps the
            ' defaults of a new cFoodCategoryReadOnly.
            target.isNew = value.isNew
            target.isChanged = value.isChanged

            'map simple properties
            target.ID = value.ID
            target.Name = value.Name
            target.CategoryNr = value.CategoryNr
            target.FormulaIn = value.FormulaIn
            target.ExemptInfantFormulaIn = value.ExemptInfantFormulaIn
            target.MedicalFoodIn = value.MedicalFoodIn
            target.CashValueVoucherIn = value.CashValueVoucherIn
            target.ShortName = value.ShortName
            ' DateTime.Equals compares ticks and ignores Kind, so the converted saved value
            ' matches the current value exactly when the user left it alone, and then the raw
            ' saved value is returned. Example at UTC+3: saved 22:00 UTC shows as 01:00 the next
            ' day; left unchanged, 22:00 UTC goes back.
            If value.EffectiveDtAsSaved.ToLocalTime.Equals(value.EffectiveDt) Then
                target.EffectiveDt = value.EffectiveDtAsSaved
            Else
                target.EffectiveDt = value.EffectiveDt
            End If
            ' End date uses the same unchanged-or-edited rule.
            If value.EndDtAsSaved.ToLocalTime.Equals(value.EndDt) Then
                target.EndDt = value.EndDtAsSaved
            Else
                target.EndDt = value.EndDt
            End If

            Return target ' the service

        End Function

        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As Foodmanagement.BusinessObjects.FoodCategoryReadOnly) As cFoodCategoryReadOnly

            Dim target As New cFoodCategoryReadOnly()
            ' Cleared first so only the keys added below are present.
            target.OriginalValues.Clear()

            'map simple properties
            target.ID = value.ID
            target.OriginalValues.Add("ID", value.ID)
            target.Name = value.Name
            target.OriginalValues.Add("Name", value.Name)
            target.CategoryNr = value.CategoryNr
            target.OriginalValues.Add("CategoryNr", value.CategoryNr)
            target.FormulaIn = value.FormulaIn
            target.OriginalValues.Add("FormulaIn", value.FormulaIn)
            target.ExemptInfantFormulaIn = value.ExemptInfantFormulaIn
            target.OriginalValues.Add("ExemptInfantFormulaIn", value.ExemptInfantFormulaIn)
            target.MedicalFoodIn = value.MedicalFoodIn
            target.OriginalValues.Add("MedicalFoodIn", value.MedicalFoodIn)
            target.CashValueVoucherIn = value.CashValueVoucherIn
            target.OriginalValues.Add("CashValueVoucherIn", value.CashValueVoucherIn)
            target.ShortName = value.ShortName
            target.OriginalValues.Add("ShortName", value.ShortName)
            ' No HasValue check because these dates are not nullable; ToLocalTime treats an
            ' Unspecified Kind as UTC and returns a Local Kind unchanged.
            target.EffectiveDt = value.EffectiveDt.ToLocalTime
            target.EffectiveDtAsSaved = value.EffectiveDt
            ' The date part comes from the raw value, so it can differ from the local view's date
            ' when the conversion crosses midnight, as in the 22:00 UTC example above.
            target.EffectiveDtDate = value.EffectiveDt.Date
            ' OriginalValues keeps the local view for dates, the value the entity displays.
            target.OriginalValues.Add("EffectiveDt", target.EffectiveDt)
            target.EndDt = value.EndDt.ToLocalTime
            target.EndDtAsSaved = value.EndDt
            target.EndDtDate = value.EndDt.Date
            ' The end date is recorded in its local form too.
            target.OriginalValues.Add("EndDt", target.EndDt)

            Return target ' the business entitiy

        End Function
    End Class
End Namespace
