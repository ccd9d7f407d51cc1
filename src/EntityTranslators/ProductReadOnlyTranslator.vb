' Converts a product between its business form, cProductReadOnly, and its service form,
' ProductReadOnly, for the entity translator service. Loading copies the scalars and records each
' one in OriginalValues. It shows the two dates in local time while keeping the received values,
' and wraps the translated child arrays in ClientList objects. Saving copies the scalars back and
' returns an unedited date exactly as it was received. The product's container and FR prod lists,
' live and deleted, are translated through the service, so a product and its containers cross over
' together.
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Services.FoodManagement.BusinessObjects
Imports TALMEBEX.FoodRuleController.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services

Namespace EntityTranslators
    ''' <summary>
    ''' cProductReadOnly class to ProductReadOnly service ReadOnly entity translator
    ''' 
    ''' Remarks: This class has the methods for translating between cProductReadOnly and
    ''' ProductReadOnly objects.  The translator Is invoked by the Entity translator service.
    ''' 
    ''' </summary>
    Public Class ProductReadOnlyTranslator
        Inherits EntityMapperTranslator(Of cProductReadOnly, ProductReadOnly)

#Region "Properties"
        Public Sub New()

        End Sub
        ''' <summary>
        ''' Keeps the given id and user dictionary on this instance; the id is also exposed through
        ''' StfpID.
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
        ''' Builds the service entity. value and its four child lists must be non-null, because
        ''' ToArray is called on each list.
        ''' </summary>
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cProductReadOnly) As ProductReadOnly
            'Instantiate service entity
            Dim theProductReadOnly As New ProductReadOnly()

            'Copy property values from business entity to service entity
            theProductReadOnly.isNew = value.isNew
            ' isNew and isChanged are sent from the business side only; ServiceToBusiness leaves
            ' them as the new cProductReadOnly sets them.
            theProductReadOnly.isChanged = value.isChanged
            theProductReadOnly.ID = value.ID
            theProductReadOnly.FC_ID = value.FC_ID
            theProductReadOnly.Name = value.Name
            theProductReadOnly.SubCategoryNr = value.SubCategoryNr
            theProductReadOnly.UOMCd = value.UOMCd
            theProductReadOnly.FormulaTypeCd = value.FormulaTypeCd
            theProductReadOnly.InfantFoodIn = value.InfantFoodIn
            theProductReadOnly.AutoSplitAcrossFIIn = value.AutoSplitAcrossFIIn
            theProductReadOnly.Man_ID = value.Man_ID
            theProductReadOnly.MinimumIssuanceNr = value.MinimumIssuanceNr
            theProductReadOnly.MultiplierIssuanceNr = value.MultiplierIssuanceNr
            theProductReadOnly.DecimalBasedIssuanceCd = value.DecimalBasedIssuanceCd
            ' If EffectiveDt still equals the local form of the received value, the received value
            ' is sent back untouched. Example: a received 14:00 of Utc kind on a UTC+2 machine was
            ' shown as 16:00. An unedited 16:00 returns 14:00, while an edit to 17:00 sends 17:00.
            If value.EffectiveDtAsSaved.ToLocalTime.Equals(value.EffectiveDt) Then
                theProductReadOnly.EffectiveDt = value.EffectiveDtAsSaved
            Else
                theProductReadOnly.EffectiveDt = value.EffectiveDt
            End If
            ' EndDt uses the same comparison; DateTime equality looks at ticks only, not Kind.
            If value.EndDtAsSaved.ToLocalTime = value.EndDt Then
                theProductReadOnly.EndDt = value.EndDtAsSaved
            Else
                theProductReadOnly.EndDt = value.EndDt
            End If
            theProductReadOnly.ShortName = value.ShortName
            theProductReadOnly.BundlePreferenceNr = value.BundlePreferenceNr

            'Because the business and service entities can contain collections 
            ' of child entities, the EntityMapperTranslator provides the 
            ' automatic translation of the collections of child entities
            theProductReadOnly.ProdContainerReadOnlyList = service.Translate(Of ProdContainerReadOnly())(value.cProdContainerReadOnlyList.ToArray())
            ' ProdContainerReadOnly is the type pair that ProdContainerReadOnlyTranslator maps.
            ' When the service uses that translator, each container is converted inside this call,
            ' along with its own child and deleted lists.
            theProductReadOnly.ProdContainerReadOnlyDeletedList = service.Translate(Of ProdContainerReadOnly())(value.cProdContainerReadOnlyDeletedList.ToArray())
            theProductReadOnly.FRProdReadOnlyList = service.Translate(Of FRProdReadOnly())(value.cFRProdReadOnlyList.ToArray())
            theProductReadOnly.FRProdReadOnlyDeletedList = service.Translate(Of FRProdReadOnly())(value.cFRProdReadOnlyDeletedList.ToArray())

            Return theProductReadOnly
        End Function

        ''' <summary>
        ''' Builds the business entity, storing each copied field in OriginalValues under its
        ''' property name.
        ''' </summary>
        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As ProductReadOnly) As cProductReadOnly
            Dim thecProductReadOnly As New cProductReadOnly()

            'Copy property values from service entity to business entity
            thecProductReadOnly.OriginalValues.Clear()
            ' OriginalValues starts empty so it carries only the entries added here.
            thecProductReadOnly.ID = value.ID
            thecProductReadOnly.OriginalValues.Add("ID", value.ID)
            thecProductReadOnly.FC_ID = value.FC_ID
            thecProductReadOnly.OriginalValues.Add("FC_ID", value.FC_ID)
            thecProductReadOnly.Name = value.Name
            thecProductReadOnly.OriginalValues.Add("Name", value.Name)
            thecProductReadOnly.SubCategoryNr = value.SubCategoryNr
            thecProductReadOnly.OriginalValues.Add("SubCategoryNr", value.SubCategoryNr)
            thecProductReadOnly.UOMCd = value.UOMCd
            thecProductReadOnly.OriginalValues.Add("UOMCd", value.UOMCd)
            thecProductReadOnly.FormulaTypeCd = value.FormulaTypeCd
            thecProductReadOnly.OriginalValues.Add("FormulaTypeCd", value.FormulaTypeCd)
            thecProductReadOnly.InfantFoodIn = value.InfantFoodIn
            thecProductReadOnly.OriginalValues.Add("InfantFoodIn", value.InfantFoodIn)
            thecProductReadOnly.AutoSplitAcrossFIIn = value.AutoSplitAcrossFIIn
            thecProductReadOnly.OriginalValues.Add("AutoSplitAcrossFIIn", value.AutoSplitAcrossFIIn)
            thecProductReadOnly.Man_ID = value.Man_ID
            thecProductReadOnly.OriginalValues.Add("Man_ID", value.Man_ID)
            thecProductReadOnly.MinimumIssuanceNr = value.MinimumIssuanceNr
            thecProductReadOnly.OriginalValues.Add("MinimumIssuanceNr", value.MinimumIssuanceNr)
            thecProductReadOnly.MultiplierIssuanceNr = value.MultiplierIssuanceNr
            thecProductReadOnly.OriginalValues.Add("MultiplierIssuanceNr", value.MultiplierIssuanceNr)
            thecProductReadOnly.DecimalBasedIssuanceCd = value.DecimalBasedIssuanceCd
            thecProductReadOnly.OriginalValues.Add("DecimalBasedIssuanceCd", value.DecimalBasedIssuanceCd)
            ' EffectiveDt gets the local time, EffectiveDtAsSaved the value as received for a
            ' later round trip, and EffectiveDtDate the day of the received value.
            thecProductReadOnly.EffectiveDt = value.EffectiveDt.ToLocalTime()
            thecProductReadOnly.EffectiveDtAsSaved = value.EffectiveDt
            thecProductReadOnly.EffectiveDtDate = value.EffectiveDt.Date
            ' The local value is recorded, so the entry equals EffectiveDt while the date is left
            ' alone.
            thecProductReadOnly.OriginalValues.Add("EffectiveDt", thecProductReadOnly.EffectiveDt)
            ' EndDt is split the same way into local value, received value and day.
            thecProductReadOnly.EndDt = value.EndDt.ToLocalTime()
            thecProductReadOnly.EndDtAsSaved = value.EndDt
            thecProductReadOnly.EndDtDate = value.EndDt.Date
            thecProductReadOnly.OriginalValues.Add("EndDt", thecProductReadOnly.EndDt)

            thecProductReadOnly.ShortName = value.ShortName
            thecProductReadOnly.OriginalValues.Add("ShortName", value.ShortName)
            thecProductReadOnly.BundlePreferenceNr = value.BundlePreferenceNr
            thecProductReadOnly.OriginalValues.Add("BundlePreferenceNr", value.BundlePreferenceNr)

            'Because the business and service entities can contain collections 
            ' of child entities, the EntityMapperTranslator provides the 
            ' automatic translation of the collections of child entities
            Dim thecProdContainerReadOnlyList = service.Translate(Of cProdContainerReadOnly())(value.ProdContainerReadOnlyList)
            ' Translated arrays are wrapped in ClientList objects. The deleted lists are kept
            ' separate so removals are not lost when the entity is saved back.
            thecProductReadOnly.cProdContainerReadOnlyList = New ClientList(Of cProdContainerReadOnly)(thecProdContainerReadOnlyList)
            Dim thecProdContainerReadOnlyDeletedList = service.Translate(Of cProdContainerReadOnly())(value.ProdContainerReadOnlyDeletedList)
            thecProductReadOnly.cProdContainerReadOnlyDeletedList = New ClientList(Of cProdContainerReadOnly)(thecProdContainerReadOnlyDeletedList)
            Dim thecFRProdReadOnlyList = service.Translate(Of cFRProdReadOnly())(value.FRProdReadOnlyList)
            thecProductReadOnly.cFRProdReadOnlyList = New ClientList(Of cFRProdReadOnly)(thecFRProdReadOnlyList)
            Dim thecFRProdReadOnlyDeletedList = service.Translate(Of cFRProdReadOnly())(value.FRProdReadOnlyDeletedList)
            thecProductReadOnly.cFRProdReadOnlyDeletedList = New ClientList(Of cFRProdReadOnly)(thecFRProdReadOnlyDeletedList)

            Return thecProductReadOnly
        End Function

#End Region

    End Class

End Namespace
