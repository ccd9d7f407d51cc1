Namespace TALMEBEX.SystemAdminProxyService
    ''' <summary>
    ''' Proxy of the server's SystemAdmin calls that the cache service makes.
    ''' </summary>
    Public Interface ISystemAdminProxyService
        ''' <summary>
        ''' Declares the server calls as six interfaces split by server area, each call returning a
        ''' dataset entity from a BusinessObjects namespace. Many calls take suppressRelogin with no
        ''' default; the one exception is GetDetailProductsReadOnly, where it is Optional and False.
        ''' An implementing method must match each parameter list and return type for Implements to
        ''' bind. SaveCacheConfig is the only member that sends an entity, and IsMySessionGood is
        ''' the only one that returns a plain value.
        ''' </summary>
        Function GetAllStates() As TALMEBEX.Services.SystemAdministration.BusinessObjects.AdminUtilityDatasetEntity
        Function GetAllUsers() As TALMEBEX.Services.SystemAdministration.BusinessObjects.UserDatasetEntity
        ''' <summary>
        ''' Returns the same CacheConfigDatasetEntity type that SaveCacheConfig accepts, so a
        ''' fetched entity can be edited and passed straight back.
        ''' </summary>
        Function GetCacheConfigs() As TALMEBEX.Services.SystemAdministration.BusinessObjects.CacheConfigDatasetEntity
        ''' <summary>
        ''' GetPeerGroups and GetUIImages are the other members of this interface that take
        ''' suppressRelogin; the rest take no argument, except SaveCacheConfig.
        ''' </summary>
        Function GetEBTMessageTypesReadOnly(ByVal suppressRelogin As Boolean) As TALMEBEX.Services.SystemAdministration.BusinessObjects.EBTMessageTypeReadOnlyDatasetEntity
        Function GetErrorMessages() As TALMEBEX.Services.SystemAdministration.BusinessObjects.ErrorMessagesDatasetEntity
        Function GetListManagement() As TALMEBEX.Services.SystemAdministration.BusinessObjects.ListManagementDatasetEntity
        Function GetLocalAgencies() As TALMEBEX.Services.SystemAdministration.BusinessObjects.LocalAgenciesEntity
        Function GetPeerGroups(ByVal suppressRelogin As Boolean) As TALMEBEX.Services.SystemAdministration.BusinessObjects.PeerGroupReadOnlyDatasetEntity
        Function GetSystemParmeters() As TALMEBEX.Services.SystemAdministration.BusinessObjects.SystemParametersEntity
        Function GetUIImages(ByVal suppressRelogin As Boolean) As TALMEBEX.Services.SystemAdministration.BusinessObjects.UIImagesDatasetEntity
        Function IsMySessionGood() As Boolean
        ''' <summary>
        ''' Returns an entity of the type it is given, but whether it returns the same instance is
        ''' up to the implementation, so callers should keep the return value.
        ''' </summary>
        Function SaveCacheConfig(ByVal entity As TALMEBEX.Services.SystemAdministration.BusinessObjects.CacheConfigDatasetEntity) As TALMEBEX.Services.SystemAdministration.BusinessObjects.CacheConfigDatasetEntity
    End Interface
End Namespace

Namespace TALMEBEX.SystemAdminCSProxyService
    ''' <summary>
    ''' Proxy of the server's SystemAdminCS calls that the cache service makes.
    ''' </summary>
    Public Interface ISystemAdminClinicService
        ''' <summary>
        ''' Every member of this interface takes suppressRelogin, and GetClinicEducators also takes
        ''' userID first; GetNutritionEducationTitles alone takes no argument.
        ''' </summary>
        Function GetBFPCDocumentation(ByVal suppressRelogin As Boolean) As TALMEBEX.Services.SystemAdministration.BusinessObjects.BFPCDocumentationDatasetEntity
        Function GetBFPCs(ByVal suppressRelogin As Boolean) As TALMEBEX.Services.SystemAdministration.BusinessObjects.BFPCReadOnlyDatasetEntity
        Function GetBloodWorkRiskValues(ByVal suppressRelogin As Boolean) As TALMEBEX.Services.SystemAdministration.BusinessObjects.BloodWorkRiskValueDataSetEntity
        Function GetCardREaderTextsReadOnly(ByVal suppressRelogin As Boolean) As TALMEBEX.Services.SystemAdministration.BusinessObjects.CardReaderTextReadOnlyDatasetEntity
        ''' <summary>
        ''' The only call in these proxies scoped by a user; userID is passed as a String ahead of
        ''' suppressRelogin.
        ''' </summary>
        Function GetClinicEducators(ByVal userID As String, ByVal suppressRelogin As Boolean) As TALMEBEX.Services.SystemAdministration.BusinessObjects.ClinicEdudatorReadOnlyDatasetEntity
        Function GetFMGrowingSeasonReadonly(ByVal suppressRelogin As Boolean) As TALMEBEX.Services.SystemAdministration.BusinessObjects.FMGrowingSeasonReadonlyDatasetEntity
        Function GetGrowthData(ByVal suppressRelogin As Boolean) As TALMEBEX.Services.SystemAdministration.BusinessObjects.GrowthDataDatasetEntity
        Function GetHotCardReasons(ByVal suppressRelogin As Boolean) As TALMEBEX.Services.SystemAdministration.BusinessObjects.HotCardReasonDatasetEntity
        Function GetIncomeGuidelinesReadOnly(ByVal suppressRelogin As Boolean) As TALMEBEX.Services.SystemAdministration.BusinessObjects.IncomeGuidelinesReadOnlyDatasetEntity
        Function GetInterviewStarters(ByVal suppressRelogin As Boolean) As TALMEBEX.Services.SystemAdministration.BusinessObjects.InterviewStartersDatasetEntity
        Function GetNutritionEducationTitles() As TALMEBEX.Services.SystemAdministration.BusinessObjects.NutritionEducationTitlesDatasetEntity
        ''' <summary>
        ''' The result types of GetOrganizations, GetProgramParticipation and GetRisk share name
        ''' stems with cOrganizationReadOnlyDatasetEntity, cProgramParticipationDatasetEntity and
        ''' cRiskDatasetEntity, which are separate Serializable classes built on ClientList.
        ''' </summary>
        Function GetOrganizations(ByVal suppressRelogin As Boolean) As TALMEBEX.Services.SystemAdministration.BusinessObjects.OrganizationReadOnlyDatasetEntity
        Function GetProgramParticipation(ByVal suppressRelogin As Boolean) As TALMEBEX.Services.SystemAdministration.BusinessObjects.ProgramParticipationDatasetEntity
        Function GetReadonlyNutritionEducationTopics(ByVal suppressRelogin As Boolean) As TALMEBEX.Services.SystemAdministration.BusinessObjects.NutritionEducationTopicsDatasetEntity
        Function GetRisk(ByVal suppressRelogin As Boolean) As TALMEBEX.Services.SystemAdministration.BusinessObjects.RiskDatasetEntity
        Function GetSignaturePadPrompts(ByVal suppressRelogin As Boolean) As TALMEBEX.Services.SystemAdministration.BusinessObjects.SignaturePadPromptReadonlyDatasetEntity
        Function GetSurveys(ByVal suppressRelogin As Boolean) As TALMEBEX.Services.SystemAdministration.BusinessObjects.SurveyReadonlyDatasetEntity
        Function GetUIOutputTemplates(ByVal suppressRelogin As Boolean) As TALMEBEX.Services.SystemAdministration.BusinessObjects.UIOutputTemplateDatasetEntity
        Function GetWaitList(ByVal suppressRelogin As Boolean) As TALMEBEX.Services.SystemAdministration.BusinessObjects.WaitlistDatasetEntity
    End Interface
End Namespace

Namespace TALMEBEX.SystemAdminVMProxyService
    ''' <summary>
    ''' Proxy of the server's SystemAdminVM calls that the cache service makes.
    ''' </summary>
    Public Interface ISystemAdminVMProxyService
        ''' <summary>
        ''' No member of this interface takes an argument, so none of its calls can be asked to
        ''' suppress relogin; the scheduler proxy below is the same.
        ''' </summary>
        Function GetClaimErrorCodesReadonly() As TALMEBEX.Services.SystemAdministration.BusinessObjects.ClaimErrorCodeReadonlyDatasetEntity
        Function GetInstitutionsReadonly() As TALMEBEX.Services.SystemAdministration.BusinessObjects.InstitutionReadonlyDatasetEntity
        Function GetPeerGroupMinMax() As TALMEBEX.Services.SystemAdministration.BusinessObjects.PeergroupMinMaxDatasetEntity
        Function GetPeerGroupWeightFactors() As TALMEBEX.Services.SystemAdministration.BusinessObjects.PeergroupWeightFactorsDatasetEntity
        Function GetVendorStatusCode() As TALMEBEX.Services.SystemAdministration.BusinessObjects.VendorStatusCodeDatasetEntity
    End Interface
End Namespace

Namespace TALMEBEX.SystemAdminOPProxyService
    ''' <summary>
    ''' Proxy of the server's SystemAdminOP calls that the cache service makes.
    ''' </summary>
    Public Interface ISystemAdminOPProxyService
        ''' <summary>
        ''' Only the two inventory calls here take suppressRelogin; the staff setup and time study
        ''' calls take none.
        ''' </summary>
        Function GetNonSerializedInventoryReadOnly(ByVal suppressRelogin As Boolean) As TALMEBEX.Services.SystemAdministration.BusinessObjects.NonSerializedInvReadOnlyDatasetEntity
        Function GetSerializedInventoryItemReadOnly(ByVal suppressRelogin As Boolean) As TALMEBEX.Services.SystemAdministration.BusinessObjects.SerializedInvReadOnlyDatasetEntity
        Function GetStaffSetup() As TALMEBEX.Services.SystemAdministration.BusinessObjects.StaffSetupDatasetEntity
        Function GetTimeStudyActivityTypeReadOnly() As TALMEBEX.Services.SystemAdministration.BusinessObjects.TimeStudyActivityTypeReadOnlyDatasetEntity
        Function GetTimeStudyReadOnly() As TALMEBEX.Services.SystemAdministration.BusinessObjects.TimeStudyReadOnlyDatasetEntity
    End Interface
End Namespace

Namespace TALMEBEX.SystemAdminSchedulerProxyService
    ''' <summary>
    ''' Proxy of the server's SystemAdminScheduler calls that the cache service makes.
    ''' </summary>
    Public Interface ISystemAdminSchedulerProxyService
        ''' <summary>
        ''' The client cProcessingStandardsDataSetEntity, which has the same name stem, nests
        ''' categories inside each standard and keeps service messages as a ClientList of String.
        ''' </summary>
        Function GetProcessingStandards() As TALMEBEX.Services.SystemAdministration.BusinessObjects.ProcessingStandardsDataSetEntity
        Function GetWICAppointmentDetails() As TALMEBEX.Services.SystemAdministration.BusinessObjects.WICAppointmentDetailsDataSetEntity
    End Interface
End Namespace

Namespace TALMEBEX.FoodManagementProxyService
    ''' <summary>
    ''' Proxy of the server's FoodManagement calls that the cache service makes.
    ''' </summary>
    Public Interface IFoodManagementProxyService
        ''' <summary>
        ''' fullset is a required Integer. suppressRelogin may be left out, in which case a call
        ''' through this interface passes False. Each DetailProductReadOnly in the result carries
        ''' its own peer group and rebate arrays.
        ''' </summary>
        Function GetDetailProductsReadOnly(ByVal fullset As Integer, Optional ByVal suppressRelogin As Boolean = False) As TALMEBEX.Services.FoodManagement.BusinessObjects.DetailProductReadOnlyDatasetEntity
        ''' <summary>
        ''' The returned entity is the root of the food rule tree, reaching categories, rules,
        ''' profiles and products, with each record array paired with a deleted array, plus a
        ''' SessionID and service messages.
        ''' </summary>
        Function GetFoodRulesReadOnly(ByVal suppressRelogin As Boolean) As TALMEBEX.Services.FoodManagement.BusinessObjects.FoodRulesReadOnlyDatasetEntity
        ''' <summary>
        ''' The result holds ProfileFallbackReadOnly arrays whose Fallback, ID, MaxAge, MinAge and
        ''' Order match cProfileFallbackReadOnly by name and type. Filling the client entity means
        ''' moving each array into a ClientList, and an array left Nothing has no rows to move.
        ''' </summary>
        Function GetProfileFallbacks(ByVal suppressRelogin As Boolean) As TALMEBEX.Services.FoodManagement.BusinessObjects.ProfileFallbackReadOnlyDatasetEntity
    End Interface
End Namespace
