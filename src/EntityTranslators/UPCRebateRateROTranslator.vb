' Converts a UPC rebate rate between cUPCRebateRateRO and UPCRebateRateRO for the entity
' translator service. It copies the id, DP_ID and rate, and has no child lists. Both dates may be
' Nothing. Loading keeps each date in local, as-received and day form, and saving returns the
' as-received value only when the date is present and unedited.
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Services.FoodManagement.BusinessObjects
Imports TALMEBEX.FoodRuleController.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services

Namespace EntityTranslators
    ''' <summary>
    ''' cUPCRebateRateRO class to UPCRebateRateRO service ReadOnly entity translator
    ''' 
    ''' Remarks: This class has the methods for translating between cUPCRebateRateRO and
    ''' UPCRebateRateRO objects.  The translator Is invoked by the Entity translator service.
    ''' 
    ''' </summary>
    Public Class UPCRebateRateROTranslator
        Inherits EntityMapperTranslator(Of cUPCRebateRateRO, UPCRebateRateRO)

#Region "Properties"
        Public Sub New()

        End Sub
        ''' <summary>
        ''' Keeps the given id and user dictionary on this instance; the id can later be read or set
        ''' through StfpID.
        ''' </summary>
        Public Sub New(ByVal stfpId As Guid, ByVal users As Dictionary(Of Guid, String))
            Me._stfpId = stfpId
            Me._users = users
        End Sub

        Private _stfpId As Guid
        Private _users As Dictionary(Of Guid, String)


        Public Overridable Property StfpID As Guid
            Get
                Return _stfpId
            End Get
            Set(value As Guid)
                _stfpId = value
            End Set
        End Property

        ''' <summary>
        ''' Builds the service entity from the business one. There are no child lists to translate,
        ''' so the service argument is not used here.
        ''' </summary>
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cUPCRebateRateRO) As UPCRebateRateRO
            'Instantiate service entity
            Dim theUPCRebateRateRO As New UPCRebateRateRO()

            'Copy property values from business entity to service entity
            theUPCRebateRateRO.isNew = value.isNew
            theUPCRebateRateRO.isChanged = value.isChanged
            theUPCRebateRateRO.ID = value.ID
            theUPCRebateRateRO.DP_ID = value.DP_ID
            theUPCRebateRateRO.RebateRt = value.RebateRt
            ' The received value goes back only when EffectiveDt and EffectiveDtAsSaved both have
            ' values and the local form of the saved one equals EffectiveDt. In every other case
            ' EffectiveDt itself is sent: a cleared date goes out as Nothing, and a date with no
            ' saved value goes out as edited.
            If value.EffectiveDt IsNot Nothing AndAlso value.EffectiveDtAsSaved IsNot Nothing AndAlso value.EffectiveDtAsSaved.Value.ToLocalTime.Equals(value.EffectiveDt.Value) Then
                theUPCRebateRateRO.EffectiveDt = value.EffectiveDtAsSaved
            Else
                theUPCRebateRateRO.EffectiveDt = value.EffectiveDt
            End If
            ' EndDt follows the same rule, with the same checks on both values being present.
            If value.EndDt IsNot Nothing AndAlso value.EndDtAsSaved IsNot Nothing AndAlso value.EndDtAsSaved.Value.ToLocalTime = value.EndDt.Value Then
                theUPCRebateRateRO.EndDt = value.EndDtAsSaved
            Else
                theUPCRebateRateRO.EndDt = value.EndDt
            End If
            Return theUPCRebateRateRO
        End Function

        ''' <summary>
        ''' Builds the business entity and records each field in OriginalValues under its property
        ''' name, starting from an empty collection.
        ''' </summary>
        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As UPCRebateRateRO) As cUPCRebateRateRO
            Dim thecUPCRebateRateRO As New cUPCRebateRateRO()

            'Copy property values from service entity to business entity
            thecUPCRebateRateRO.OriginalValues.Clear()
            thecUPCRebateRateRO.ID = value.ID
            thecUPCRebateRateRO.OriginalValues.Add("ID", value.ID)
            thecUPCRebateRateRO.DP_ID = value.DP_ID
            thecUPCRebateRateRO.OriginalValues.Add("DP_ID", value.DP_ID)
            thecUPCRebateRateRO.RebateRt = value.RebateRt
            thecUPCRebateRateRO.OriginalValues.Add("RebateRt", value.RebateRt)

            ' A present date is split into local value, received value and day, as in the other
            ' translators. A missing one leaves all three fields Nothing, and Nothing is then
            ' recorded in OriginalValues.
            If value.EffectiveDt IsNot Nothing Then
                thecUPCRebateRateRO.EffectiveDt = value.EffectiveDt.Value.ToLocalTime()
                thecUPCRebateRateRO.EffectiveDtAsSaved = value.EffectiveDt
                thecUPCRebateRateRO.EffectiveDtDate = value.EffectiveDt.Value.Date
            Else
                thecUPCRebateRateRO.EffectiveDt = value.EffectiveDt
                thecUPCRebateRateRO.EffectiveDtAsSaved = value.EffectiveDt
                thecUPCRebateRateRO.EffectiveDtDate = Nothing
            End If
            thecUPCRebateRateRO.OriginalValues.Add("EffectiveDt", thecUPCRebateRateRO.EffectiveDt)

            ' EndDt is handled the same way, so a missing end date stays Nothing in every field.
            If value.EndDt IsNot Nothing Then
                thecUPCRebateRateRO.EndDt = value.EndDt.Value.ToLocalTime()
                thecUPCRebateRateRO.EndDtAsSaved = value.EndDt
                thecUPCRebateRateRO.EndDtDate = value.EndDt.Value.Date
            Else
                thecUPCRebateRateRO.EndDt = value.EndDt
                thecUPCRebateRateRO.EndDtAsSaved = value.EndDt
                thecUPCRebateRateRO.EndDtDate = Nothing
            End If
            thecUPCRebateRateRO.OriginalValues.Add("EndDt", thecUPCRebateRateRO.EndDt)

            Return thecUPCRebateRateRO
        End Function

#End Region

    End Class

End Namespace
