' Converts a product container between its business form, cProdContainerReadOnly, and its service
' form, ProdContainerReadOnly, in both directions for the entity translator service.
' ServiceToBusiness copies each scalar field and records it in OriginalValues. It turns the two
' dates to local time while keeping the received values in the AsSaved fields, and wraps the
' translated child arrays in ClientList objects. BusinessToService copies the scalars back. For
' each date left unedited since loading, it returns the received value rather than the local one,
' so an untouched date goes back exactly as it arrived. The MP container, detail product and FI
' rebate children, with their deleted lists, are passed to the service for translation in both
' directions.
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Services.FoodManagement.BusinessObjects
Imports TALMEBEX.FoodRuleController.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services

Namespace EntityTranslators
    ''' <summary>
    ''' cProdContainerReadOnly class to ProdContainerReadOnly service ReadOnly entity translator
    ''' 
    ''' Remarks: This class has the methods for translating between cProdContainerReadOnly and
    ''' ProdContainerReadOnly objects.  The translator Is invoked by the Entity translator service.
    ''' 
    ''' </summary>
    Public Class ProdContainerReadOnlyTranslator
        Inherits EntityMapperTranslator(Of cProdContainerReadOnly, ProdContainerReadOnly)

#Region "Properties"
        Public Sub New()

        End Sub
        ''' <summary>
        ''' Keeps the given id and user dictionary on this instance; the id can also be read or
        ''' replaced later through StfpID.
        ''' </summary>
        Public Sub New(ByVal stfpId As Guid, ByVal users As Dictionary(Of Guid, String))
            Me._stfpId = stfpId
            Me._users = users
        End Sub

        Private _stfpId As Guid
        Private _users As Dictionary(Of Guid, String)



        ''' <summary>
        ''' Overridable, so a derived translator may change how the id is kept or returned.
        ''' </summary>
        Public Overridable Property StfpID As Guid
            Get
                Return _stfpId
            End Get
            Set(value As Guid)
                _stfpId = value
            End Set
        End Property

        ''' <summary>
        ''' Builds a new service entity from the business entity. value and each of its six child
        ''' lists must be non-null, because every list is turned into an array with ToArray before
        ''' it is translated.
        ''' </summary>
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cProdContainerReadOnly) As ProdContainerReadOnly
            'Instantiate service entity
            Dim theProdContainerReadOnly As New ProdContainerReadOnly()

            'Copy property values from business entity to service entity
            theProdContainerReadOnly.isNew = value.isNew
            ' isNew and isChanged travel only in this direction. ServiceToBusiness does not assign
            ' them, so a loaded business entity keeps whatever state its constructor gives it.
            theProdContainerReadOnly.isChanged = value.isChanged
            theProdContainerReadOnly.ID = value.ID
            theProdContainerReadOnly.Prod_ID = value.Prod_ID
            theProdContainerReadOnly.UnitsPerContainerNr = value.UnitsPerContainerNr
            theProdContainerReadOnly.ContainerSizeCd = value.ContainerSizeCd
            theProdContainerReadOnly.FIDc = value.FIDc
            theProdContainerReadOnly.PreparedSizeNr = value.PreparedSizeNr
            theProdContainerReadOnly.OPCon_ID = value.OPCon_ID
            theProdContainerReadOnly.OPCon_OptEquivalentRt = value.OPCon_OptEquivalentRt
            theProdContainerReadOnly.MaxOverridePriceAmt = value.MaxOverridePriceAmt
            theProdContainerReadOnly.MinOverridePriceAmt = value.MinOverridePriceAmt
            theProdContainerReadOnly.DirectShipCandidateIn = value.DirectShipCandidateIn
            theProdContainerReadOnly.PriceResendIn = value.PriceResendIn
            theProdContainerReadOnly.CombineAverageIn = value.CombineAverageIn
            theProdContainerReadOnly.ProrateToZeroIn = value.ProrateToZeroIn
            theProdContainerReadOnly.Prorate2Pct = value.Prorate2Pct
            theProdContainerReadOnly.Prorate1Pct = value.Prorate1Pct
            ' Sends back EffectiveDtAsSaved when the local form of that received value still
            ' equals EffectiveDt, that is, when the date was not edited after loading. Example: a
            ' received 05:00 of Utc kind on a UTC-5 machine became 00:00 local. If EffectiveDt is
            ' still 00:00, the original 05:00 goes out; if it was edited to 01:00, 01:00 goes out
            ' as is. DateTime equality compares ticks only, so Kind plays no part in the test.
            If value.EffectiveDtAsSaved.ToLocalTime.Equals(value.EffectiveDt) Then
                theProdContainerReadOnly.EffectiveDt = value.EffectiveDtAsSaved
            Else
                theProdContainerReadOnly.EffectiveDt = value.EffectiveDt
            End If
            ' The same test for EndDt. Here = and Equals compare the two DateTime values in the
            ' same way.
            If value.EndDtAsSaved.ToLocalTime = value.EndDt Then
                theProdContainerReadOnly.EndDt = value.EndDtAsSaved
            Else
                theProdContainerReadOnly.EndDt = value.EndDt
            End If
            theProdContainerReadOnly.AllowWithInfantIn = value.AllowWithInfantIn

            'Because the business and service entities can contain collections 
            ' of child entities, the EntityMapperTranslator provides the 
            ' automatic translation of the collections of child entities
            theProdContainerReadOnly.MPContainerReadOnlyList = service.Translate(Of MPContainerReadOnly())(value.cMPContainerReadOnlyList.ToArray())
            ' Each child list, live and deleted, is translated by the service into an array of the
            ' matching service type, so removed children reach the service alongside the current
            ' ones.
            theProdContainerReadOnly.MPContainerReadOnlyDeletedList = service.Translate(Of MPContainerReadOnly())(value.cMPContainerReadOnlyDeletedList.ToArray())
            theProdContainerReadOnly.DetailProductReadOnlyList = service.Translate(Of DetailProductReadOnly())(value.cDetailProductReadOnlyList.ToArray())
            theProdContainerReadOnly.DetailProductReadOnlyDeletedList = service.Translate(Of DetailProductReadOnly())(value.cDetailProductReadOnlyDeletedList.ToArray())
            theProdContainerReadOnly.FIRebateRateROList = service.Translate(Of FIRebateRateRO())(value.cFIRebateRateROList.ToArray())
            theProdContainerReadOnly.FIRebateRateRODeletedList = service.Translate(Of FIRebateRateRO())(value.cFIRebateRateRODeletedList.ToArray())

            Return theProdContainerReadOnly
        End Function

        ''' <summary>
        ''' Builds a business entity from the service entity. Every copied field is also stored in
        ''' OriginalValues under the property's own name as key, giving a record of the values as
        ''' loaded.
        ''' </summary>
        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As ProdContainerReadOnly) As cProdContainerReadOnly
            Dim thecProdContainerReadOnly As New cProdContainerReadOnly()

            'Copy property values from service entity to business entity
            thecProdContainerReadOnly.OriginalValues.Clear()
            ' OriginalValues is emptied first, so it holds only the entries added below, one per
            ' copied field.
            thecProdContainerReadOnly.ID = value.ID
            thecProdContainerReadOnly.OriginalValues.Add("ID", value.ID)
            thecProdContainerReadOnly.Prod_ID = value.Prod_ID
            thecProdContainerReadOnly.OriginalValues.Add("Prod_ID", value.Prod_ID)
            thecProdContainerReadOnly.UnitsPerContainerNr = value.UnitsPerContainerNr
            thecProdContainerReadOnly.OriginalValues.Add("UnitsPerContainerNr", value.UnitsPerContainerNr)
            thecProdContainerReadOnly.ContainerSizeCd = value.ContainerSizeCd
            thecProdContainerReadOnly.OriginalValues.Add("ContainerSizeCd", value.ContainerSizeCd)
            thecProdContainerReadOnly.FIDc = value.FIDc
            thecProdContainerReadOnly.OriginalValues.Add("FIDc", value.FIDc)
            thecProdContainerReadOnly.PreparedSizeNr = value.PreparedSizeNr
            thecProdContainerReadOnly.OriginalValues.Add("PreparedSizeNr", value.PreparedSizeNr)
            thecProdContainerReadOnly.OPCon_ID = value.OPCon_ID
            thecProdContainerReadOnly.OriginalValues.Add("OPCon_ID", value.OPCon_ID)
            thecProdContainerReadOnly.OPCon_OptEquivalentRt = value.OPCon_OptEquivalentRt
            thecProdContainerReadOnly.OriginalValues.Add("OPCon_OptEquivalentRt", value.OPCon_OptEquivalentRt)
            thecProdContainerReadOnly.MaxOverridePriceAmt = value.MaxOverridePriceAmt
            thecProdContainerReadOnly.OriginalValues.Add("MaxOverridePriceAmt", value.MaxOverridePriceAmt)
            thecProdContainerReadOnly.MinOverridePriceAmt = value.MinOverridePriceAmt
            thecProdContainerReadOnly.OriginalValues.Add("MinOverridePriceAmt", value.MinOverridePriceAmt)
            thecProdContainerReadOnly.DirectShipCandidateIn = value.DirectShipCandidateIn
            thecProdContainerReadOnly.OriginalValues.Add("DirectShipCandidateIn", value.DirectShipCandidateIn)
            thecProdContainerReadOnly.PriceResendIn = value.PriceResendIn
            thecProdContainerReadOnly.OriginalValues.Add("PriceResendIn", value.PriceResendIn)
            thecProdContainerReadOnly.CombineAverageIn = value.CombineAverageIn
            thecProdContainerReadOnly.OriginalValues.Add("CombineAverageIn", value.CombineAverageIn)
            thecProdContainerReadOnly.ProrateToZeroIn = value.ProrateToZeroIn
            thecProdContainerReadOnly.OriginalValues.Add("ProrateToZeroIn", value.ProrateToZeroIn)
            thecProdContainerReadOnly.Prorate2Pct = value.Prorate2Pct
            thecProdContainerReadOnly.OriginalValues.Add("Prorate2Pct", value.Prorate2Pct)
            thecProdContainerReadOnly.Prorate1Pct = value.Prorate1Pct
            thecProdContainerReadOnly.OriginalValues.Add("Prorate1Pct", value.Prorate1Pct)

            ' The business entity shows the date in local time, while EffectiveDtAsSaved keeps the
            ' value as received so that BusinessToService can return it unchanged. ToLocalTime
            ' treats a value of Unspecified kind as UTC and leaves one of Local kind as it is.
            thecProdContainerReadOnly.EffectiveDt = value.EffectiveDt.ToLocalTime()
            thecProdContainerReadOnly.EffectiveDtAsSaved = value.EffectiveDt
            ' EffectiveDtDate takes its day from the received value, before the local conversion.
            thecProdContainerReadOnly.EffectiveDtDate = value.EffectiveDt.Date
            ' The local value is recorded here, not the received one, so the entry matches
            ' EffectiveDt for as long as the date is unedited.
            thecProdContainerReadOnly.OriginalValues.Add("EffectiveDt", thecProdContainerReadOnly.EffectiveDt)
            ' EndDt follows the same three-field pattern as EffectiveDt: local value, received
            ' value, and day of the received value.
            thecProdContainerReadOnly.EndDt = value.EndDt.ToLocalTime()
            thecProdContainerReadOnly.EndDtAsSaved = value.EndDt
            thecProdContainerReadOnly.EndDtDate = value.EndDt.Date
            thecProdContainerReadOnly.OriginalValues.Add("EndDt", thecProdContainerReadOnly.EndDt)

            thecProdContainerReadOnly.AllowWithInfantIn = value.AllowWithInfantIn
            thecProdContainerReadOnly.OriginalValues.Add("AllowWithInfantIn", value.AllowWithInfantIn)

            'Because the business and service entities can contain collections 
            ' of child entities, the EntityMapperTranslator provides the 
            ' automatic translation of the collections of child entities
            Dim thecMPContainerReadOnlyList = service.Translate(Of cMPContainerReadOnly())(value.MPContainerReadOnlyList)
            ' Each translated array is wrapped in a ClientList to give the business entity its
            ' list type. The deleted lists stay apart from the live ones, as they are on the
            ' service side.
            thecProdContainerReadOnly.cMPContainerReadOnlyList = New ClientList(Of cMPContainerReadOnly)(thecMPContainerReadOnlyList)
            Dim thecMPContainerReadOnlyDeletedList = service.Translate(Of cMPContainerReadOnly())(value.MPContainerReadOnlyDeletedList)
            thecProdContainerReadOnly.cMPContainerReadOnlyDeletedList = New ClientList(Of cMPContainerReadOnly)(thecMPContainerReadOnlyDeletedList)
            Dim thecDetailProductReadOnlyList = service.Translate(Of cDetailProductReadOnly())(value.DetailProductReadOnlyList)
            thecProdContainerReadOnly.cDetailProductReadOnlyList = New ClientList(Of cDetailProductReadOnly)(thecDetailProductReadOnlyList)
            Dim thecDetailProductReadOnlyDeletedList = service.Translate(Of cDetailProductReadOnly())(value.DetailProductReadOnlyDeletedList)
            thecProdContainerReadOnly.cDetailProductReadOnlyDeletedList = New ClientList(Of cDetailProductReadOnly)(thecDetailProductReadOnlyDeletedList)
            Dim thecFIRebateRateROList = service.Translate(Of cFIRebateRateRO())(value.FIRebateRateROList)
            thecProdContainerReadOnly.cFIRebateRateROList = New ClientList(Of cFIRebateRateRO)(thecFIRebateRateROList)
            Dim thecFIRebateRateRODeletedList = service.Translate(Of cFIRebateRateRO())(value.FIRebateRateRODeletedList)
            thecProdContainerReadOnly.cFIRebateRateRODeletedList = New ClientList(Of cFIRebateRateRO)(thecFIRebateRateRODeletedList)

            Return thecProdContainerReadOnly
        End Function

#End Region

    End Class

End Namespace
