Imports TALMEBEX.FoodRuleController.Interface.BusinessEntities
Imports TALMEBEX.Services.FoodManagement.BusinessObjects
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace EntityTranslators
    ''' <summary>
    ''' This class contains a business entity to/from transaction entity translator.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class DetailProductReadOnlyTranslator
        Inherits EntityMapperTranslator(Of cDetailProductReadOnly, DetailProductReadOnly)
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
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cDetailProductReadOnly) As DetailProductReadOnly
            'Create instance of service object.
            Dim obj As New DetailProductReadOnly

            ' *** CLASS IS IMMUTABLE, ENTITY VERSION ***
            obj.isNew = value.IsNew
            obj.IsChanged = value.IsChanged
            obj.ID = value.ID
            obj.PCon_ID = value.PCon_ID
            obj.Description = value.Description
            obj.UPC = value.UPC
            obj.UnitofMeasureCd = value.UnitofMeasureCd
            obj.PackageSize = value.PackageSize
            obj.BenefitQty = value.BenefitQty
            obj.BenefitDescription = value.BenefitDescription
            obj.Quantity = value.Quantity
            obj.ExcludeIn = value.ExcludeIn
            obj.GenericIn = value.GenericIn
            obj.ContainerSizeCd = value.ContainerSizeCd
            obj.StoredUPC = value.StoredUPC
            obj.TypeCd = value.TypeCd
            ' EffectiveDtAsSaved is the raw value from the service and EffectiveDt its local form.
            ' If the local form is unchanged, the raw value goes back untouched; otherwise the
            ' edited value is sent converted back to UTC. For example, at an offset of -5 hours a
            ' saved 14:00 shows as 09:00, and an unedited 09:00 sends 14:00 back.
            If value.EffectiveDtAsSaved.ToLocalTime.Equals(value.EffectiveDt) Then
                obj.EffectiveDt = value.EffectiveDtAsSaved
            Else
                obj.EffectiveDt = value.EffectiveDt.ToUniversalTime
            End If
            ' EndDt follows the same rule as EffectiveDt.
            If value.EndDtAsSaved.ToLocalTime.Equals(value.EndDt) Then
                obj.EndDt = value.EndDtAsSaved
            Else
                obj.EndDt = value.EndDt.ToUniversalTime
            End If
            obj.SentIn = value.SentIn
            ' When both sent times have values, the same rule applies. If only one has a value,
            ' the current SentDtTm is sent, so both setting and clearing reach the service. If
            ' neither has a value, the default is left.
            If (value.SentDtTm.HasValue AndAlso value.SentDtTmAsSaved.HasValue) Then
                If value.SentDtTmAsSaved.Value.ToLocalTime.Equals(value.SentDtTm.Value) Then
                    obj.SentDtTm = value.SentDtTmAsSaved
                Else
                    obj.SentDtTm = value.SentDtTm.Value.ToUniversalTime
                End If
            ElseIf (value.SentDtTm.HasValue OrElse value.SentDtTmAsSaved.HasValue) Then
                obj.SentDtTm = value.SentDtTm?.ToUniversalTime
            End If

            obj.Man_ID = value.Man_ID
            ' Child rows are translated through the service, so each child translator's own rules
            ' apply, such as the peer group translator's UTC insert and modify stamps. No child
            ' list may be Nothing, because ToArray is called on each. The deleted lists travel
            ' apart from the live ones.
            obj.UPCRebateRateROList = service.Translate(Of UPCRebateRateRO())(value.cUPCRebateRateROList.ToArray)
            obj.UPCRebateRateRODeletedList = service.Translate(Of UPCRebateRateRO())(value.cUPCRebateRateRODeletedList.ToArray)
            obj.DetailProductPeerGroupReadOnlyList = service.Translate(Of DetailProductPeerGroupReadOnly())(value.cDetailProductPeerGroupReadOnlyList.ToArray)
            obj.DetailProductPeerGroupReadOnlyDeletedList = service.Translate(Of DetailProductPeerGroupReadOnly())(value.cDetailProductPeerGroupReadOnlyDeletedList.ToArray)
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
        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As DetailProductReadOnly) As cDetailProductReadOnly
            'Create new instance of business object.
            Dim obj As New cDetailProductReadOnly

            ' *** CLASS IS IMMUTABLE, ENTITY VERSION ***
            'Store values for comparison to prevent change flags in parent being changed only by changes in child.
            obj.OriginalValues.Clear()

            obj.ID = value.ID
            obj.OriginalValues.Add("ID", value.ID)
            obj.PCon_ID = value.PCon_ID
            obj.OriginalValues.Add("PCon_ID", value.PCon_ID)
            obj.Description = value.Description
            obj.OriginalValues.Add("Description", value.Description)
            obj.UPC = value.UPC
            obj.OriginalValues.Add("UPC", value.UPC)
            obj.UnitofMeasureCd = value.UnitofMeasureCd
            obj.OriginalValues.Add("UnitofMeasureCd", value.UnitofMeasureCd)
            obj.PackageSize = value.PackageSize
            obj.OriginalValues.Add("PackageSize", value.PackageSize)
            obj.BenefitQty = value.BenefitQty
            obj.OriginalValues.Add("BenefitQty", value.BenefitQty)
            obj.BenefitDescription = value.BenefitDescription
            obj.OriginalValues.Add("BenefitDescription", value.BenefitDescription)
            obj.Quantity = value.Quantity
            obj.OriginalValues.Add("Quantity", value.Quantity)
            obj.ExcludeIn = value.ExcludeIn
            obj.OriginalValues.Add("ExcludeIn", value.ExcludeIn)
            obj.GenericIn = value.GenericIn
            obj.OriginalValues.Add("GenericIn", value.GenericIn)
            obj.ContainerSizeCd = value.ContainerSizeCd
            obj.OriginalValues.Add("ContainerSizeCd", value.ContainerSizeCd)
            obj.StoredUPC = value.StoredUPC
            obj.OriginalValues.Add("StoredUPC", value.StoredUPC)
            obj.TypeCd = value.TypeCd
            obj.OriginalValues.Add("TypeCd", value.TypeCd)
            ' The screen value is local while AsSaved keeps the raw value for the return trip.
            ' EffectiveDtDate comes from the raw value, so near midnight it can differ from the
            ' local date by a day.
            obj.EffectiveDt = value.EffectiveDt.ToLocalTime
            obj.EffectiveDtAsSaved = value.EffectiveDt
            obj.EffectiveDtDate = value.EffectiveDt.Date
            ' The original is recorded in local form to match the value the screen edits.
            obj.OriginalValues.Add("EffectiveDt", obj.EffectiveDt)
            ' EndDt is handled the same way as EffectiveDt: it is local on screen, kept raw in
            ' AsSaved, and its Date part is taken from the raw value.
            obj.EndDt = value.EndDt.ToLocalTime
            obj.EndDtAsSaved = value.EndDt
            obj.EndDtDate = value.EndDt.Date
            obj.OriginalValues.Add("EndDt", obj.EndDt)
            obj.SentIn = value.SentIn
            obj.OriginalValues.Add("SentIn", value.SentIn)
            ' When there is no sent time, the value, the saved copy and the date all stay empty,
            ' and the original recorded is Nothing.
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
            obj.Man_ID = value.Man_ID
            obj.OriginalValues.Add("Man_ID", value.Man_ID)
            ' Each translated child array is wrapped in a ClientList. Live and deleted rows stay
            ' in separate lists as they came from the service.
            obj.cUPCRebateRateROList = New ClientList(Of cUPCRebateRateRO)(service.Translate(Of cUPCRebateRateRO())(value.UPCRebateRateROList))
            obj.cUPCRebateRateRODeletedList = New ClientList(Of cUPCRebateRateRO)(service.Translate(Of cUPCRebateRateRO())(value.UPCRebateRateRODeletedList))
            obj.cDetailProductPeerGroupReadOnlyList = New ClientList(Of cDetailProductPeerGroupReadOnly)(service.Translate(Of cDetailProductPeerGroupReadOnly())(value.DetailProductPeerGroupReadOnlyList))
            obj.cDetailProductPeerGroupReadOnlyDeletedList = New ClientList(Of cDetailProductPeerGroupReadOnly)(service.Translate(Of cDetailProductPeerGroupReadOnly())(value.DetailProductPeerGroupReadOnlyDeletedList))
            'Return new instance of business object
            Return obj
        End Function

    End Class

End Namespace
