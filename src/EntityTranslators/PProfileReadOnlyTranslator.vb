' Converts a participant-profile read-only record in both directions between the client entity
' cPProfileReadOnly and the service object PProfileReadOnly. Going to the service,
' BusinessToService copies the change flags and every scalar field. It then turns each of the
' three client child lists and its deleted counterpart into arrays that the passed translator
' service maps element by element. Coming back, ServiceToBusiness copies the same scalars, records
' each one in OriginalValues under its property name, and wraps each translated child array in a
' new ClientList. Unlike the MRx translator, no date fields are involved, so every value passes
' through unchanged.
#Region " namespace "

Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.FoodRuleController.Interface.BusinessEntities

#End Region

Namespace EntityTranslators
    Public Class PProfileReadOnlyTranslator
        Inherits EntityMapperTranslator(Of cPProfileReadOnly, TALMEBEX.Services.FoodManagement.BusinessObjects.PProfileReadOnly)

#Region " Properties "

        ''' <summary>
        ''' Set only by the two-argument constructor or the StfpID property; the parameterless
        ''' constructor leaves it at its default.
        ''' </summary>
        Private _stfpId As Guid
        ''' <summary>
        ''' Lookup from Guid to string, assigned only through the two-argument constructor.
        ''' </summary>
        Private _users As Generic.Dictionary(Of Guid, String)


#End Region

#Region " Constructors "

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Both arguments are stored as given; the dictionary reference is kept, not copied.
        ''' </summary>
        Public Sub New(ByVal stfpId As Guid, ByVal users As Generic.Dictionary(Of Guid, String))
            _stfpId = stfpId
            _users = users
        End Sub

#End Region

#Region " Public Properties "

        ''' <summary>
        ''' Overridable and settable, so a caller that used the parameterless constructor can supply
        ''' the Guid afterwards.
        ''' </summary>
        Public Overridable Property StfpID() As Guid
            Get
                Return _stfpId
            End Get
            Set(ByVal value As Guid)
                _stfpId = value
            End Set
        End Property
#End Region

#Region " Mappings "

        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cPProfileReadOnly) As TALMEBEX.Services.FoodManagement.BusinessObjects.PProfileReadOnly
            Dim svcObj As New TALMEBEX.Services.FoodManagement.BusinessObjects.PProfileReadOnly()

            With svcObj
                ' The change flags flow only toward the service; ServiceToBusiness never sets
                ' them, so a freshly built client entity keeps whatever its own constructor gives.
                .isNew = value.isNew
                .isChanged = value.isChanged
                .ID = value.ID
                .ParticipantTypeCd = value.ParticipantTypeCd
                .SpecialDietIn = value.SpecialDietIn
                .MultiplesIn = value.MultiplesIn
                .MinAgeMoNr = value.MinAgeMoNr
                .MaxAgeMoNr = value.MaxAgeMoNr
                .FoodPackageSwitchIn = value.FoodPackageSwitchIn
                .Status = value.Status
                .BFLevelCd = value.BFLevelCd
                .CombineAverageIn = value.CombineAverageIn
                ' Each of the six client lists has ToArray called on it directly, so none may be
                ' null. Deleted items are translated separately from live ones, so the service
                ' receives both sets apart.
                .FoodRuleForProfileList = service.Translate(Of TALMEBEX.Services.FoodManagement.BusinessObjects.FoodRuleForProfile())(value.cFoodRuleForProfileList.ToArray())
                .FoodRuleForProfileDeletedList = service.Translate(Of TALMEBEX.Services.FoodManagement.BusinessObjects.FoodRuleForProfile())(value.cFoodRuleForProfileDeletedList.ToArray())
                .ModelForProfileList = service.Translate(Of TALMEBEX.Services.FoodManagement.BusinessObjects.ModelForProfile())(value.cModelForProfileList.ToArray())
                .ModelForProfileDeletedList = service.Translate(Of TALMEBEX.Services.FoodManagement.BusinessObjects.ModelForProfile())(value.cModelForProfileDeletedList.ToArray())
                .FoodChangeList = service.Translate(Of TALMEBEX.Services.FoodManagement.BusinessObjects.FoodChange())(value.cFoodChangeList.ToArray())
                .FoodChangeDeletedList = service.Translate(Of TALMEBEX.Services.FoodManagement.BusinessObjects.FoodChange())(value.cFoodChangeDeletedList.ToArray())
            End With

            Return svcObj

        End Function

        ''' <summary>
        ''' Scalars are copied one to one with no conversion, and each is added to OriginalValues
        ''' under the same name as its property, so the snapshot and the current values start out
        ''' equal.
        ''' </summary>
        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As TALMEBEX.Services.FoodManagement.BusinessObjects.PProfileReadOnly) As cPProfileReadOnly
            Dim clsObj As New cPProfileReadOnly()

            With clsObj
                ' Cleared before any Add so the snapshot reflects only this service object, not
                ' anything a constructor may have put there.
                .OriginalValues.Clear()
                .ID = value.ID
                .OriginalValues.Add("ID", value.ID)
                .ParticipantTypeCd = value.ParticipantTypeCd
                .OriginalValues.Add("ParticipantTypeCd", value.ParticipantTypeCd)
                .SpecialDietIn = value.SpecialDietIn
                .OriginalValues.Add("SpecialDietIn", value.SpecialDietIn)
                .MultiplesIn = value.MultiplesIn
                .OriginalValues.Add("MultiplesIn", value.MultiplesIn)
                .MinAgeMoNr = value.MinAgeMoNr
                .OriginalValues.Add("MinAgeMoNr", value.MinAgeMoNr)
                .MaxAgeMoNr = value.MaxAgeMoNr
                .OriginalValues.Add("MaxAgeMoNr", value.MaxAgeMoNr)
                .FoodPackageSwitchIn = value.FoodPackageSwitchIn
                .OriginalValues.Add("FoodPackageSwitchIn", value.FoodPackageSwitchIn)
                .Status = value.Status
                .OriginalValues.Add("Status", value.Status)
                .BFLevelCd = value.BFLevelCd
                .OriginalValues.Add("BFLevelCd", value.BFLevelCd)
                .CombineAverageIn = value.CombineAverageIn
                .OriginalValues.Add("CombineAverageIn", value.CombineAverageIn)
                ' Each service array is translated to the client element type and then wrapped in
                ' a new ClientList; live and deleted lists of food rules, models and food changes
                ' stay in separate collections, matching the pairs BusinessToService reads.
                Dim foodRuleForProfileList() As cFoodRuleForProfile = service.Translate(Of cFoodRuleForProfile())(value.FoodRuleForProfileList)
                .cFoodRuleForProfileList = New Infrastructure.Interface.BusinessEntities.ClientList(Of cFoodRuleForProfile)(foodRuleForProfileList)
                Dim foodRuleForProfileDeletedList() As cFoodRuleForProfile = service.Translate(Of cFoodRuleForProfile())(value.FoodRuleForProfileDeletedList)
                .cFoodRuleForProfileDeletedList = New Infrastructure.Interface.BusinessEntities.ClientList(Of cFoodRuleForProfile)(foodRuleForProfileDeletedList)
                Dim modelForProfileList() As cModelForProfile = service.Translate(Of cModelForProfile())(value.ModelForProfileList)
                .cModelForProfileList = New Infrastructure.Interface.BusinessEntities.ClientList(Of cModelForProfile)(modelForProfileList)
                Dim modelForProfileDeletedList() As cModelForProfile = service.Translate(Of cModelForProfile())(value.ModelForProfileDeletedList)
                .cModelForProfileDeletedList = New Infrastructure.Interface.BusinessEntities.ClientList(Of cModelForProfile)(modelForProfileDeletedList)
                Dim foodChangeList() As cFoodChange = service.Translate(Of cFoodChange())(value.FoodChangeList)
                .cFoodChangeList = New Infrastructure.Interface.BusinessEntities.ClientList(Of cFoodChange)(foodChangeList)
                Dim foodChangeDeletedList() As cFoodChange = service.Translate(Of cFoodChange())(value.FoodChangeDeletedList)
                .cFoodChangeDeletedList = New Infrastructure.Interface.BusinessEntities.ClientList(Of cFoodChange)(foodChangeDeletedList)
            End With

            Return clsObj

        End Function
#End Region

    End Class
End Namespace
