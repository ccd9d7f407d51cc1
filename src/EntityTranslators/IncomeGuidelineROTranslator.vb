' Converts one income guideline row between the client entity cIncomeGuidelineRO and the service
' entity IncomeGuidelineRO. ServiceToBusiness copies the family size and amount fields and records
' each one in OriginalValues. It also turns EffectiveDt into local time while keeping the
' unconverted service value in EffectiveDtAsSaved. BusinessToService copies the same fields back,
' adds the isNew and isChanged flags, and uses that saved value to decide which effective date to
' send.
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface.Services
Imports CBO = TALMEBEX.IncomeGuidelineController.Interface.BusinessEntities
Imports BO = TALMEBEX.Services.SystemAdministration.BusinessObjects


Namespace EntityTranslators

''' <summary>
''' Represents a Income Guideline translator.
''' </summary>
Public Class IncomeGuidelineROTranslator
    Inherits EntityMapperTranslator(Of CBO.cIncomeGuidelineRO, BO.IncomeGuidelineRO)

#Region "Private and Public Region"

    Private _stfpId As Guid

    Private _users As Dictionary(Of Guid, String)

    

#End Region

#Region "Constructors"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal stfpId As Guid)
        MyBase.New()

        _stfpId = stfpId
    End Sub

#End Region

#Region "Public Properties"
    Public Overridable Property StfpID() As Guid
        Get
            Return _stfpId
        End Get
        Set(ByVal value As Guid)
            _stfpId = value
        End Set
    End Property 

#End Region

#Region "Protected Overridden Methods"

    Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As CBO.cIncomeGuidelineRO) As BO.IncomeGuidelineRO

        Dim result As New BO.IncomeGuidelineRO

        With result

            ' These two flags flow only toward the service; ServiceToBusiness never sets them.
            .isNew = value.isNew
            .isChanged = value.isChanged
            .ID = value.ID
            .FamilySizeQt = value.FamilySizeQt
            .AnnualAmt = value.AnnualAmt
            .MonthlyAmt = value.MonthlyAmt
            .TwiceMonthlyAmt = value.TwiceMonthlyAmt
            .BiWeeklyAmt = value.BiWeeklyAmt
            .WeeklyAmt = value.WeeklyAmt

            ' The saved value is the EffectiveDt exactly as the service sent it, so it is moved
            ' into local time before it is compared with the client's local value.
            Dim saved As DateTimeOffset = value.EffectiveDtAsSaved

            saved = saved.ToLocalTime()

            ' If the two are equal, the date counts as unedited and goes back exactly as loaded,
            ' keeping its original offset; otherwise the client's edited date is sent.
            If saved.Equals(value.EffectiveDt) Then
                .EffectiveDt = value.EffectiveDtAsSaved
            Else
                .EffectiveDt = value.EffectiveDt
            End If

        End With

        Return result

    End Function

    Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As BO.IncomeGuidelineRO) As CBO.cIncomeGuidelineRO

        Dim result As New CBO.cIncomeGuidelineRO

        With result

            ' Clearing first means the snapshot holds only the keys added below, one for each
            ' copied field.
            .OriginalValues.Clear()
            .ID = value.ID
            .OriginalValues.Add("ID", value.ID)
            .FamilySizeQt = value.FamilySizeQt
            .OriginalValues.Add("FamilySizeQt", value.FamilySizeQt)
            .AnnualAmt = value.AnnualAmt
            .OriginalValues.Add("AnnualAmt", value.AnnualAmt)
            .MonthlyAmt = value.MonthlyAmt
            .OriginalValues.Add("MonthlyAmt", value.MonthlyAmt)
            .TwiceMonthlyAmt = value.TwiceMonthlyAmt
            .OriginalValues.Add("TwiceMonthlyAmt", value.TwiceMonthlyAmt)
            .BiWeeklyAmt = value.BiWeeklyAmt
            .OriginalValues.Add("BiWeeklyAmt", value.BiWeeklyAmt)
            .WeeklyAmt = value.WeeklyAmt
            .OriginalValues.Add("WeeklyAmt", value.WeeklyAmt)

            ' EffectiveDt conversion to LocalTime
            .EffectiveDt = value.EffectiveDt.ToLocalTime()
            ' EffectiveDtAsSaved is the untouched service value, kept for the comparison in
            ' BusinessToService.
            .EffectiveDtAsSaved = value.EffectiveDt
            ' The Date part is taken from the service value in its own offset, not from the
            ' local-time value set above.
            .EffectiveDtDate = value.EffectiveDt.Date
            ' Unlike the other keys, which store the service values, EffectiveDt's original is the
            ' local-time value the client works with.
            .OriginalValues.Add("EffectiveDt", .EffectiveDt)

        End With

        Return result

    End Function

#End Region

End Class

End Namespace
