Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Services
Imports TALMEBEX.Services.Base.BusinessObjects
Imports TALMEBEX.Services.FoodManagement.BusinessObjects
Imports TALMEBEX.Services.SystemAdmin.BusinessObjects
Imports TALMEBEX.FoodRuleController.Interface.BusinessEntities

Imports TALMEBEX.Infrastructure.Library
Imports TALMEBEX.Infrastructure.Library.EntityTranslators

Namespace EntityTranslators
    ''' <summary>
    ''' Translator to convert FoodRulesReadOnlyDatasetEntity between Service BO and Business BO
    ''' </summary>
    Public Class FoodRulesReadOnlyDatasetTranslator
        Inherits EntityMapperTranslator(Of cFoodRulesReadOnlyDatasetEntity, TALMEBEX.Services.FoodManagement.BusinessObjects.FoodRulesReadOnlyDatasetEntity)

        ''' <summary>
        ''' Set only by the one-argument constructor or by SessionID.
        ''' </summary>
        Private _sessionId As Guid

        ''' <summary>
        ''' The parameterless constructor leaves _sessionId at the default Guid value until the
        ''' SessionID setter or the other constructor assigns it.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Stores the session ID as given.
        ''' </summary>
        Public Sub New(ByVal sessionId As Guid)

            ' Guid is a value type, so this stores a copy; later changes to the caller's variable
            ' do not reach this translator.
            _sessionId = sessionId

        End Sub

        ''' <summary>
        ''' The property is Overridable, so a subclass can change how the session ID is stored or
        ''' read. Neither BusinessToService nor ServiceToBusiness reads the property or _sessionId,
        ''' so the value held here does not change what either method produces.
        ''' </summary>
        Public Overridable Property SessionID() As Guid
            Get
                ' The getter returns the value last set by the constructor or the setter, with no
                ' check or conversion.
                Return _sessionId
            End Get
            Set(ByVal value As Guid)
                ' The setter overwrites any value the constructor stored. Each later read of
                ' SessionID sees only the latest assignment.
                _sessionId = value
            End Set
        End Property


        ''' <summary>
        ''' translates business logic entity to service business object
        ''' </summary>
        ''' <param name="value">Calling business logic entity (cFoodRulesReadOnlyDatasetEntity) instance</param>
        ''' <returns>BO Instance from setting the "To" properties (TALMEBEX.Services.FoodManagement.BusinessObjects.FoodRulesReadOnlyDatasetEntity)</returns>
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As TALMEBEX.FoodRuleController.Interface.BusinessEntities.cFoodRulesReadOnlyDatasetEntity) As TALMEBEX.Services.FoodManagement.BusinessObjects.FoodRulesReadOnlyDatasetEntity

            ' Every list on the entity must be non-null, because ToArray is called on each one.
            ' The outgoing SessionID is always Nothing, whatever this translator's SessionID
            ' holds. Service messages are not sent back.
            Return New TALMEBEX.Services.FoodManagement.BusinessObjects.FoodRulesReadOnlyDatasetEntity With _
            {
                .SessionID = Nothing,
                .MRxReadOnlyList = service.Translate(Of TALMEBEX.Services.FoodManagement.BusinessObjects.MRxReadOnly())(value.cMRxReadOnlyList.ToArray()),
                .MRxReadOnlyDeletedList = service.Translate(Of TALMEBEX.Services.FoodManagement.BusinessObjects.MRxReadOnly())(value.cMRxReadOnlyDeletedList.ToArray()),
                .PProfileReadOnlyList = service.Translate(Of TALMEBEX.Services.FoodManagement.BusinessObjects.PProfileReadOnly())(value.cPProfileReadOnlyList.ToArray()),
                .PProfileReadOnlyDeletedList = service.Translate(Of TALMEBEX.Services.FoodManagement.BusinessObjects.PProfileReadOnly())(value.cPProfileReadOnlyDeletedList.ToArray()),
                .ProductReadOnlyList = service.Translate(Of TALMEBEX.Services.FoodManagement.BusinessObjects.ProductReadOnly())(value.cProductReadOnlyList.ToArray()),
                .ProductReadOnlyDeletedList = service.Translate(Of TALMEBEX.Services.FoodManagement.BusinessObjects.ProductReadOnly())(value.cProductReadOnlyDeletedList.ToArray()),
                .FoodRuleReadOnlyList = service.Translate(Of TALMEBEX.Services.FoodManagement.BusinessObjects.FoodRuleReadOnly())(value.cFoodRuleReadOnlyList.ToArray()),
                .FoodRuleReadOnlyDeletedList = service.Translate(Of TALMEBEX.Services.FoodManagement.BusinessObjects.FoodRuleReadOnly())(value.cFoodRuleReadOnlyDeletedList.ToArray()),
                .FoodCategoryReadOnlyList = service.Translate(Of TALMEBEX.Services.FoodManagement.BusinessObjects.FoodCategoryReadOnly())(value.cFoodCategoryReadOnlyList.ToArray()),
                .FoodCategoryReadOnlyDeletedList = service.Translate(Of TALMEBEX.Services.FoodManagement.BusinessObjects.FoodCategoryReadOnly())(value.cFoodCategoryReadOnlyDeletedList.ToArray()),
                .WICFormulaLevelReadOnlyList = service.Translate(Of TALMEBEX.Services.FoodManagement.BusinessObjects.WICFormulaLevelReadOnly())(value.cWICFormulaLevelReadOnlyList.ToArray()),
                .WICFormulaLevelReadOnlyDeletedList = service.Translate(Of TALMEBEX.Services.FoodManagement.BusinessObjects.WICFormulaLevelReadOnly())(value.cWICFormulaLevelReadOnlyDeletedList.ToArray()),
                .InvalidDetailProductReadOnlyList = service.Translate(Of TALMEBEX.Services.FoodManagement.BusinessObjects.InvalidDetailProductReadOnly())(value.cInvalidDetailProductReadOnlyList.ToArray()),
                .InvalidDetailProductReadOnlyDeletedList = service.Translate(Of TALMEBEX.Services.FoodManagement.BusinessObjects.InvalidDetailProductReadOnly())(value.cInvalidDetailProductReadOnlyDeletedList.ToArray())
            }


        End Function

        ''' <summary>
        ''' translates service object to businesslogic entity
        ''' </summary>
        ''' <param name="value">calling BO instance (entity for sending data from back to business) (FoodRulesReadOnlyDatasetEntity)</param>
        ''' <returns>business logic entity instance</returns>
        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As TALMEBEX.Services.FoodManagement.BusinessObjects.FoodRulesReadOnlyDatasetEntity) As TALMEBEX.FoodRuleController.Interface.BusinessEntities.cFoodRulesReadOnlyDatasetEntity

            'To create business entity
            Dim to_cFoodRulesReadOnlyDatasetEntity As New TALMEBEX.FoodRuleController.Interface.BusinessEntities.cFoodRulesReadOnlyDatasetEntity

            'Service Message Translation
            to_cFoodRulesReadOnlyDatasetEntity.cServiceMessages = New Infrastructure.Interface.BusinessEntities.ClientList(Of String)(value.ServiceMessages)

            ' Service messages were copied above; the lists follow in pairs. Each current list and
            ' its deleted list are translated separately, so deleted items stay apart from current
            ' ones.
            Dim cMRxReadOnlyList() As FoodRuleController.Interface.BusinessEntities.cMRxReadOnly = service.Translate(Of FoodRuleController.Interface.BusinessEntities.cMRxReadOnly())(value.MRxReadOnlyList)
            ' ServiceToBusiness translates each list in two steps. First, service.Translate turns
            ' the service array into an array of business elements, leaving element conversion to
            ' whatever the service uses for that type. Then the typed array goes to the ClientList
            ' constructor and is stored on the new entity. If any Translate call throws, the
            ' method leaves before Return, so the caller never gets a half-filled entity.
            to_cFoodRulesReadOnlyDatasetEntity.cMRxReadOnlyList = New Infrastructure.Interface.BusinessEntities.ClientList(Of FoodRuleController.Interface.BusinessEntities.cMRxReadOnly)(cMRxReadOnlyList)

            ' The deleted MRx items come from MRxReadOnlyDeletedList and go into
            ' cMRxReadOnlyDeletedList, matching the pairing used in BusinessToService. For
            ' example, an entity with three current and one deleted MRx item goes out as arrays of
            ' length three and one, each in its own service property.
            Dim cMRxReadOnlyDeletedList() As FoodRuleController.Interface.BusinessEntities.cMRxReadOnly = service.Translate(Of FoodRuleController.Interface.BusinessEntities.cMRxReadOnly())(value.MRxReadOnlyDeletedList)
            ' The deleted list gets its own ClientList instance, separate from the current list
            ' built above, so the two collections on the entity stay distinct objects.
            to_cFoodRulesReadOnlyDatasetEntity.cMRxReadOnlyDeletedList = New Infrastructure.Interface.BusinessEntities.ClientList(Of FoodRuleController.Interface.BusinessEntities.cMRxReadOnly)(cMRxReadOnlyDeletedList)

            ' Same pattern for the profile lists: translate the elements through the service, then
            ' wrap them in a ClientList.
            Dim cPProfileReadOnlyList() As FoodRuleController.Interface.BusinessEntities.cPProfileReadOnly = service.Translate(Of FoodRuleController.Interface.BusinessEntities.cPProfileReadOnly())(value.PProfileReadOnlyList)
            ' The type argument given to Translate must match the declared array type. Because
            ' Translate(Of T) returns T, a mismatch would fail to compile rather than fail at run
            ' time.
            to_cFoodRulesReadOnlyDatasetEntity.cPProfileReadOnlyList = New Infrastructure.Interface.BusinessEntities.ClientList(Of FoodRuleController.Interface.BusinessEntities.cPProfileReadOnly)(cPProfileReadOnlyList)

            ' Profile items marked deleted are read from PProfileReadOnlyDeletedList. The current
            ' and deleted profile lists are translated by two independent calls, so neither one's
            ' result depends on the other.
            Dim cPProfileReadOnlyDeletedList() As FoodRuleController.Interface.BusinessEntities.cPProfileReadOnly = service.Translate(Of FoodRuleController.Interface.BusinessEntities.cPProfileReadOnly())(value.PProfileReadOnlyDeletedList)
            ' The translated deleted profiles are stored in cPProfileReadOnlyDeletedList, the
            ' property that BusinessToService reads back for PProfileReadOnlyDeletedList.
            to_cFoodRulesReadOnlyDatasetEntity.cPProfileReadOnlyDeletedList = New Infrastructure.Interface.BusinessEntities.ClientList(Of FoodRuleController.Interface.BusinessEntities.cPProfileReadOnly)(cPProfileReadOnlyDeletedList)

            ' Same pattern for the product lists.
            Dim cProductReadOnlyList() As FoodRuleController.Interface.BusinessEntities.cProductReadOnly = service.Translate(Of FoodRuleController.Interface.BusinessEntities.cProductReadOnly())(value.ProductReadOnlyList)
            ' Current products are wrapped and assigned to cProductReadOnlyList. BusinessToService
            ' later calls ToArray on this property, so it must hold a list rather than Nothing for
            ' a reverse translation to succeed.
            to_cFoodRulesReadOnlyDatasetEntity.cProductReadOnlyList = New Infrastructure.Interface.BusinessEntities.ClientList(Of FoodRuleController.Interface.BusinessEntities.cProductReadOnly)(cProductReadOnlyList)

            ' Deleted products come from ProductReadOnlyDeletedList. Each pair of calls uses the
            ' same element type for both its current and deleted arrays, here cProductReadOnly.
            Dim cProductReadOnlyDeletedList() As FoodRuleController.Interface.BusinessEntities.cProductReadOnly = service.Translate(Of FoodRuleController.Interface.BusinessEntities.cProductReadOnly())(value.ProductReadOnlyDeletedList)
            ' Deleted products are assigned to cProductReadOnlyDeletedList. This keeps a product
            ' removed on the service side out of the current product list.
            to_cFoodRulesReadOnlyDatasetEntity.cProductReadOnlyDeletedList = New Infrastructure.Interface.BusinessEntities.ClientList(Of FoodRuleController.Interface.BusinessEntities.cProductReadOnly)(cProductReadOnlyDeletedList)

            ' FoodRuleReadOnly elements go through the service's Translate, so their dates are
            ' converted by whichever translator handles that type, not here.
            Dim cFoodRuleReadOnlyList() As FoodRuleController.Interface.BusinessEntities.cFoodRuleReadOnly = service.Translate(Of FoodRuleController.Interface.BusinessEntities.cFoodRuleReadOnly())(value.FoodRuleReadOnlyList)
            ' Current food rules are wrapped and stored in cFoodRuleReadOnlyList, the property
            ' that BusinessToService sends back as FoodRuleReadOnlyList.
            to_cFoodRulesReadOnlyDatasetEntity.cFoodRuleReadOnlyList = New Infrastructure.Interface.BusinessEntities.ClientList(Of FoodRuleController.Interface.BusinessEntities.cFoodRuleReadOnly)(cFoodRuleReadOnlyList)

            ' Deleted food rules are read from FoodRuleReadOnlyDeletedList and converted with the
            ' same element type, cFoodRuleReadOnly, as the current rules.
            Dim cFoodRuleReadOnlyDeletedList() As FoodRuleController.Interface.BusinessEntities.cFoodRuleReadOnly = service.Translate(Of FoodRuleController.Interface.BusinessEntities.cFoodRuleReadOnly())(value.FoodRuleReadOnlyDeletedList)
            ' Deleted food rules are stored in cFoodRuleReadOnlyDeletedList, which keeps the
            ' pairing of property names used in both directions.
            to_cFoodRulesReadOnlyDatasetEntity.cFoodRuleReadOnlyDeletedList = New Infrastructure.Interface.BusinessEntities.ClientList(Of FoodRuleController.Interface.BusinessEntities.cFoodRuleReadOnly)(cFoodRuleReadOnlyDeletedList)

            ' Same pattern for the food category lists.
            Dim cFoodCategoryReadOnlyList() As FoodRuleController.Interface.BusinessEntities.cFoodCategoryReadOnly = service.Translate(Of FoodRuleController.Interface.BusinessEntities.cFoodCategoryReadOnly())(value.FoodCategoryReadOnlyList)
            ' Current food categories are stored in cFoodCategoryReadOnlyList. The pairs are
            ' assigned one after another with no shared state, so their order among themselves
            ' does not change the resulting entity.
            to_cFoodRulesReadOnlyDatasetEntity.cFoodCategoryReadOnlyList = New Infrastructure.Interface.BusinessEntities.ClientList(Of FoodRuleController.Interface.BusinessEntities.cFoodCategoryReadOnly)(cFoodCategoryReadOnlyList)

            ' Deleted food categories come from FoodCategoryReadOnlyDeletedList and go through the
            ' service with the cFoodCategoryReadOnly array type.
            Dim cFoodCategoryReadOnlyDeletedList() As FoodRuleController.Interface.BusinessEntities.cFoodCategoryReadOnly = service.Translate(Of FoodRuleController.Interface.BusinessEntities.cFoodCategoryReadOnly())(value.FoodCategoryReadOnlyDeletedList)
            ' Deleted categories are assigned to cFoodCategoryReadOnlyDeletedList, the property
            ' that BusinessToService reads back for FoodCategoryReadOnlyDeletedList.
            to_cFoodRulesReadOnlyDatasetEntity.cFoodCategoryReadOnlyDeletedList = New Infrastructure.Interface.BusinessEntities.ClientList(Of FoodRuleController.Interface.BusinessEntities.cFoodCategoryReadOnly)(cFoodCategoryReadOnlyDeletedList)

            ' Same pattern for the formula level lists.
            Dim cWICFormulaLevelReadOnlyList() As FoodRuleController.Interface.BusinessEntities.cWICFormulaLevelReadOnly = service.Translate(Of FoodRuleController.Interface.BusinessEntities.cWICFormulaLevelReadOnly())(value.WICFormulaLevelReadOnlyList)
            ' Current formula levels are wrapped and stored in cWICFormulaLevelReadOnlyList, using
            ' the cWICFormulaLevelReadOnly element type.
            to_cFoodRulesReadOnlyDatasetEntity.cWICFormulaLevelReadOnlyList = New Infrastructure.Interface.BusinessEntities.ClientList(Of FoodRuleController.Interface.BusinessEntities.cWICFormulaLevelReadOnly)(cWICFormulaLevelReadOnlyList)

            ' Deleted formula levels are read from WICFormulaLevelReadOnlyDeletedList. They are
            ' translated apart from the current ones so the two lists on the entity do not merge.
            Dim cWICFormulaLevelReadOnlyDeletedList() As FoodRuleController.Interface.BusinessEntities.cWICFormulaLevelReadOnly = service.Translate(Of FoodRuleController.Interface.BusinessEntities.cWICFormulaLevelReadOnly())(value.WICFormulaLevelReadOnlyDeletedList)
            ' Deleted formula levels are assigned to cWICFormulaLevelReadOnlyDeletedList, matching
            ' the name BusinessToService uses for WICFormulaLevelReadOnlyDeletedList.
            to_cFoodRulesReadOnlyDatasetEntity.cWICFormulaLevelReadOnlyDeletedList = New Infrastructure.Interface.BusinessEntities.ClientList(Of FoodRuleController.Interface.BusinessEntities.cWICFormulaLevelReadOnly)(cWICFormulaLevelReadOnlyDeletedList)

            ' Same pattern for the invalid detail product lists.
            Dim cInvalidDetailProductReadOnlyList() As FoodRuleController.Interface.BusinessEntities.cInvalidDetailProductReadOnly = service.Translate(Of FoodRuleController.Interface.BusinessEntities.cInvalidDetailProductReadOnly())(value.InvalidDetailProductReadOnlyList)
            ' Current invalid detail products are stored in cInvalidDetailProductReadOnlyList.
            ' This is the last current list the entity receives before it is returned.
            to_cFoodRulesReadOnlyDatasetEntity.cInvalidDetailProductReadOnlyList = New Infrastructure.Interface.BusinessEntities.ClientList(Of FoodRuleController.Interface.BusinessEntities.cInvalidDetailProductReadOnly)(cInvalidDetailProductReadOnlyList)

            ' Deleted invalid detail products come from InvalidDetailProductReadOnlyDeletedList,
            ' completing the seven pairs of current and deleted lists that BusinessToService also
            ' fills.
            Dim cInvalidDetailProductReadOnlyDeletedList() As FoodRuleController.Interface.BusinessEntities.cInvalidDetailProductReadOnly = service.Translate(Of FoodRuleController.Interface.BusinessEntities.cInvalidDetailProductReadOnly())(value.InvalidDetailProductReadOnlyDeletedList)
            ' This final assignment fills the last deleted list. After it, every list property set
            ' in this method holds a ClientList, and the entity is returned as built, with no
            ' session ID assigned to it here.
            to_cFoodRulesReadOnlyDatasetEntity.cInvalidDetailProductReadOnlyDeletedList = New Infrastructure.Interface.BusinessEntities.ClientList(Of FoodRuleController.Interface.BusinessEntities.cInvalidDetailProductReadOnly)(cInvalidDetailProductReadOnlyDeletedList)

            ' The entity has no OriginalValues set here; change tracking lives in the element
            ' translators.
            Return to_cFoodRulesReadOnlyDatasetEntity

        End Function

    End Class

End Namespace
