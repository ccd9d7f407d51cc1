Imports TALMEBEX.FoodRuleController.Interface.BusinessEntities
Imports TALMEBEX.Services.FoodManagement.BusinessObjects
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators

Namespace EntityTranslators
    ''' <summary>
    ''' This class contains a business entity to/from transaction entity translator.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class DetailProductPeerGroupReadOnlyTranslator
        Inherits EntityMapperTranslator(Of cDetailProductPeerGroupReadOnly, DetailProductPeerGroupReadOnly)
        Private _stfpId As Guid
        Private _users As Dictionary(Of Guid, String)
        ''' <summary>
        ''' Default constructor. Here to allow instantiation from associations in factory.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal stfpId As Guid, ByVal users As Dictionary(Of Guid, String))
            _stfpId = stfpId
            _users = users
        End Sub
        Public Overridable Property StfpID() As Guid
            Get
                Return _stfpId
            End Get
            Set(ByVal Value As Guid)
                _stfpId = Value
            End Set
        End Property



        ''' <summary>
        ''' Translates an business to a transaction
        ''' </summary>
        ''' <param name="service">The service context needed to perform lookups within the other business' business capabilities.</param>
        ''' <param name="value">The actual business object being translated</param>
        ''' <returns>An object that represents the corresponding transaction object</returns>
        ''' <remarks></remarks>
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cDetailProductPeerGroupReadOnly) As DetailProductPeerGroupReadOnly
            'Create instance of service object.
            Dim obj As New DetailProductPeerGroupReadOnly

            ' *** CLASS IS IMMUTABLE, ENTITY VERSION ***
            obj.isNew = value.IsNew
            obj.IsChanged = value.IsChanged
            obj.ID = value.ID
            obj.DP_ID = value.DP_ID
            obj.PG_ID = value.PG_ID
            obj.SubCatLevelIn = value.SubCatLevelIn
            obj.PriceAmt = value.PriceAmt
            obj.StandardDeviation = value.StandardDeviation
            obj.Factor = value.Factor
            ' EffectiveDtAsSaved holds the value exactly as the service sent it, and EffectiveDt
            ' holds its local-time form. If the local value still matches the saved value
            ' converted to local time, the saved value is sent back untouched, so an unedited date
            ' goes back as it came. Otherwise the edited value is sent as it stands. For example,
            ' at an offset of -5 hours a saved 14:00 shows as 09:00; if the screen still holds
            ' 09:00, the saved 14:00 is returned.
            If value.EffectiveDtAsSaved.ToLocalTime.Equals(value.EffectiveDt) Then
                obj.EffectiveDt = value.EffectiveDtAsSaved
            Else
                obj.EffectiveDt = value.EffectiveDt
            End If
            obj.SentIn = value.SentIn
            ' The same rule applies when both sent times have values. If only one has a value, the
            ' current SentDtTm is sent, whether it was just set or just cleared. If neither has a
            ' value, the new object's SentDtTm is left at its default.
            If (value.SentDtTm.HasValue AndAlso value.SentDtTmAsSaved.HasValue) Then
                If value.SentDtTmAsSaved.Value.ToLocalTime.Equals(value.SentDtTm.Value) Then
                    obj.SentDtTm = value.SentDtTmAsSaved
                Else
                    obj.SentDtTm = value.SentDtTm
                End If
            ElseIf (value.SentDtTm.HasValue OrElse value.SentDtTmAsSaved.HasValue) Then
                obj.SentDtTm = value.SentDtTm
            End If

            ' A new row gets the current UTC time as its insert stamp. An existing row keeps the
            ' insert stamp it was read with.
            If value.IsNew Then
                obj.InsertDt = Date.UtcNow
            Else
                obj.InsertDt = value.InsertDt
            End If
            obj.InsertStfpID = value.InsertStfpID
            ' The modify stamp moves to the current UTC time for any new or changed row. An
            ' unchanged row keeps its stored stamp.
            If value.IsChanged Or value.IsNew Then
                obj.ModifyDt = Date.UtcNow
            Else
                obj.ModifyDt = value.ModifyDt
            End If
            obj.ModifyStfpID = value.ModifyStfpID

            'Return new service object to database tier.
            Return obj
        End Function

        ''' <summary>
        ''' Translates an transaction to a business 
        ''' </summary>
        ''' <param name="service">The service context needed to perform lookups within the other business' business capabilities.</param>
        ''' <param name="value">The actual transaction object being translated</param>
        ''' <returns>An object that represents the corresponding business object</returns>
        ''' <remarks></remarks>
        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As DetailProductPeerGroupReadOnly) As cDetailProductPeerGroupReadOnly
            'Create new instance of business object.
            Dim obj As New cDetailProductPeerGroupReadOnly

            ' *** CLASS IS IMMUTABLE, ENTITY VERSION ***
            'Store values for comparison to prevent change flags in parent being changed only by changes in child.
            obj.OriginalValues.Clear()

            obj.ID = value.ID
            obj.OriginalValues.Add("ID", value.ID)
            obj.DP_ID = value.DP_ID
            obj.OriginalValues.Add("DP_ID", value.DP_ID)
            obj.PG_ID = value.PG_ID
            obj.OriginalValues.Add("PG_ID", value.PG_ID)
            obj.SubCatLevelIn = value.SubCatLevelIn
            obj.OriginalValues.Add("SubCatLevelIn", value.SubCatLevelIn)
            obj.PriceAmt = value.PriceAmt
            obj.OriginalValues.Add("PriceAmt", value.PriceAmt)
            obj.StandardDeviation = value.StandardDeviation
            obj.OriginalValues.Add("StandardDeviation", value.StandardDeviation)
            obj.Factor = value.Factor
            obj.OriginalValues.Add("Factor", value.Factor)
            ' The screen value is local time while AsSaved keeps the raw value for the return
            ' trip. The Date part is cut from the raw value, not the local one. For example, at an
            ' offset of -5 hours a raw 02:00 on the 2nd shows as 21:00 on the 1st, yet
            ' EffectiveDtDate is the 2nd.
            obj.EffectiveDt = value.EffectiveDt.ToLocalTime
            obj.EffectiveDtAsSaved = value.EffectiveDt
            obj.EffectiveDtDate = value.EffectiveDt.Date
            ' The original is recorded in local form so it compares like for like with the edited
            ' local EffectiveDt.
            obj.OriginalValues.Add("EffectiveDt", obj.EffectiveDt)
            obj.SentIn = value.SentIn
            obj.OriginalValues.Add("SentIn", value.SentIn)
            ' When there is no sent time, all three sent fields stay empty, and the original
            ' recorded is Nothing.
            If value.SentDtTm.HasValue Then
                obj.SentDtTm = value.SentDtTm.Value.ToLocalTime
                obj.SentDtTmAsSaved = value.SentDtTm
                obj.SentDtTmDate = value.SentDtTm.Value.Date
            Else
                obj.SentDtTm = value.SentDtTm
                obj.SentDtTmAsSaved = value.SentDtTm
                obj.SentDtTmDate = Nothing
            End If
            obj.OriginalValues.Add("SentDtTm", obj.SentDtTm)
            obj.InsertDt = value.InsertDt
            obj.OriginalValues.Add("InsertDt", value.InsertDt)
            ' InsertDt keeps the raw value used on save, and LocalInsertDt is the local form.
            obj.LocalInsertDt = value.InsertDt.ToLocalTime
            obj.InsertStfpID = value.InsertStfpID
            obj.OriginalValues.Add("InsertStfpID", value.InsertStfpID)
            obj.ModifyDt = value.ModifyDt
            obj.OriginalValues.Add("ModifyDt", value.ModifyDt)
            ' ModifiedDate is formatted from the raw value and LocalModifiedDate from the local
            ' one, so the two can differ by a day. In a .NET format string "/" is the culture's
            ' date separator, so the output is not always slash-separated.
            obj.ModifiedDate = value.ModifyDt.ToString("MM/dd/yyyy")
            obj.LocalModifiedDt = value.ModifyDt.ToLocalTime
            obj.LocalModifiedDate = value.ModifyDt.ToLocalTime.ToString("MM/dd/yyyy")
            obj.ModifyStfpID = value.ModifyStfpID
            obj.OriginalValues.Add("ModifyStfpID", value.ModifyStfpID)
            obj.ModifiedUserName = String.Empty
            'Return new instance of business object
            Return obj
        End Function

    End Class

End Namespace
