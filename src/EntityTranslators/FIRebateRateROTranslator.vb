' Converts a rebate rate record between the client-side cFIRebateRateRO entity and the service
' FIRebateRateRO object, in both directions. ServiceToBusiness fills the client entity, shows each
' date in local time, keeps the untouched service value in the matching AsSaved field and records
' starting values in OriginalValues. BusinessToService reads those pairs back, so a date whose
' local view still matches its saved value is sent as the saved value and only edited dates carry
' the local one.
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
    Public Class FIRebateRateROTranslator
        Inherits EntityMapperTranslator(Of cFIRebateRateRO, Foodmanagement.BusinessObjects.FIRebateRateRO)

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

        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cFIRebateRateRO) As Foodmanagement.BusinessObjects.FIRebateRateRO

            Dim target As New Foodmanagement.BusinessObjects.FIRebateRateRO()
            ' Tracking flags travel only toward the service; ServiceToBusiness never sets them, so
            ' a translated-back entity keeps the defaults of a new cFIRebateRateRO.
            target.isNew = value.isNew
            target.isChanged = value.isChanged

            'map simple properties
            target.ID = value.ID
            target.PCon_ID = value.PCon_ID
            target.RebateRt = value.RebateRt
            target.RebateInvoiceDc = value.RebateInvoiceDc
            ' AndAlso binds tighter than OrElse, so the saved value is sent when both dates exist
            ' and the saved one in local time has the same ticks as the current one, or when both
            ' are Nothing. Example at UTC+2: saved 08:00 UTC shows as 10:00; left at 10:00, the
            ' 08:00 value goes back, but edited to 11:00, the 11:00 local value is sent. A date
            ' only one side holds, cleared or newly set, takes the else branch.
            If value.EffectiveDt.HasValue AndAlso value.EffectiveDtAsSaved.HasValue AndAlso value.EffectiveDtAsSaved.Value.ToLocalTime.Equals(value.EffectiveDt.Value) OrElse (Not value.EffectiveDt.HasValue AndAlso Not value.EffectiveDtAsSaved.HasValue) Then
                target.EffectiveDt = value.EffectiveDtAsSaved
            Else
                target.EffectiveDt = value.EffectiveDt
            End If
            ' End date follows the same unchanged-or-edited rule as the effective date.
            If value.EndDt.HasValue AndAlso value.EndDtAsSaved.HasValue AndAlso value.EndDtAsSaved.Value.ToLocalTime.Equals(value.EndDt.Value) OrElse (Not value.EndDt.HasValue AndAlso Not value.EndDtAsSaved.HasValue) Then
                target.EndDt = value.EndDtAsSaved
            Else
                target.EndDt = value.EndDt
            End If

            Return target ' the service

        End Function

        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As Foodmanagement.BusinessObjects.FIRebateRateRO) As cFIRebateRateRO

            Dim target As New cFIRebateRateRO()
            ' Start from an empty OriginalValues so it holds just the keys added below.
            target.OriginalValues.Clear()

            'map simple properties
            target.ID = value.ID
            target.OriginalValues.Add("ID", value.ID)
            target.PCon_ID = value.PCon_ID
            target.OriginalValues.Add("PCon_ID", value.PCon_ID)
            target.RebateRt = value.RebateRt
            target.OriginalValues.Add("RebateRt", value.RebateRt)
            target.RebateInvoiceDc = value.RebateInvoiceDc
            target.OriginalValues.Add("RebateInvoiceDc", value.RebateInvoiceDc)
            ' EffectiveDt gets the local view for editing, EffectiveDtAsSaved keeps the raw value
            ' BusinessToService compares against, and EffectiveDtDate takes the date part of the
            ' raw value, not of the local one.
            If value.EffectiveDt.HasValue Then
                target.EffectiveDt = value.EffectiveDt.Value.ToLocalTime
                target.EffectiveDtAsSaved = value.EffectiveDt
                target.EffectiveDtDate = value.EffectiveDt.Value.Date
            Else
                target.EffectiveDt = value.EffectiveDt
                target.EffectiveDtAsSaved = value.EffectiveDt
                target.EffectiveDtDate = Nothing
            End If

            ' Records the local view the entity shows, not the raw service value.
            target.OriginalValues.Add("EffectiveDt", target.EffectiveDt)
            If value.EndDt.HasValue Then
                target.EndDt = value.EndDt.Value.ToLocalTime
                target.EndDtAsSaved = value.EndDt
                target.EndDtDate = value.EndDt.Value.Date
            Else
                target.EndDt = value.EndDt
                target.EndDtAsSaved = value.EndDt
                target.EndDtDate = Nothing
            End If

            ' As with the effective date, the local end date is what gets recorded.
            target.OriginalValues.Add("EndDt", target.EndDt)
            Return target ' the business entitiy

        End Function
    End Class
End Namespace
