Imports System.Collections.Concurrent
Imports TALMEBEX.CacheConfigController.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace TALMEBEX.CacheConfigController.Interface.Services
    ''' <summary>
    ''' Keeps the client's reference-data caches in step with the server.
    ''' </summary>
    Public Interface ICacheConfigService
        ''' <summary>
        ''' The two GetBFPCs overloads differ only in the collection type of configList. A
        ''' ConcurrentBag can be filled from several threads without locking but keeps no order, so
        ''' an implementation cannot rely on an entry's position. The versions map uses Short
        ''' values, which range from -32768 to 32767.
        ''' </summary>
        Function GetBFPCs(ByVal configList As ClientList(Of cCacheConfig), ByVal versions As ConcurrentDictionary(Of String, Short)) As Boolean
        Function GetBFPCs(ByVal configList As ConcurrentBag(Of cCacheConfig), ByVal versions As ConcurrentDictionary(Of String, Short)) As Boolean
        Function GetCacheConfigs() As ClientList(Of cCacheConfig)
        ''' <summary>
        ''' GetCardReaderTexts has the same pair of overloads, while GetProfileFallbacks and
        ''' GetStates accept only the ClientList form.
        ''' </summary>
        Function GetCardReaderTexts(ByVal configList As ClientList(Of cCacheConfig), ByVal versions As ConcurrentDictionary(Of String, Short)) As Boolean
        Function GetCardReaderTexts(ByVal configList As ConcurrentBag(Of cCacheConfig), ByVal versions As ConcurrentDictionary(Of String, Short)) As Boolean
        Sub GetCSCache()
        Sub GetFMCache()
        Sub GetOPCache()
        Function GetProfileFallbacks(ByVal configList As ClientList(Of cCacheConfig), ByVal versions As ConcurrentDictionary(Of String, Short)) As Boolean
        Sub GetSCCache()
        Function GetStates(ByVal configList As ClientList(Of cCacheConfig), ByVal versions As ConcurrentDictionary(Of String, Short)) As Boolean
        Sub GetSWCache()
        ''' <summary>
        ''' GetUserSettings returns a cUserSettings and UpdateUserSettings takes one, both keyed by
        ''' a string user id.
        ''' </summary>
        Function GetUserSettings(ByVal userId As String) As cUserSettings
        Sub GetVendorCache()
        Sub GetVMCache()
        Sub GetWICAppointmentCache()
        Function IsDataAvailable(ByVal callId As Short) As Boolean
        ''' <summary>
        ''' Handlers attach with AddHandler; an implementation raises the event with RaiseEvent, and
        ''' raising it with no handler attached does nothing.
        ''' </summary>
        Event NotifyDetailProductAvailable As EventHandler(Of EventArgs(Of Short))
        Sub ResetForwardFacingIDs()
        Sub UpdateAgencyClinic()
        ''' <summary>
        ''' UpdateBFPC and UpdateUser share the (sender, e) signature of an EventHandler, so
        ''' AddHandler with AddressOf can attach either one directly to an event; the other Update
        ''' methods take no arguments and cannot be attached that way.
        ''' </summary>
        Sub UpdateBFPC(ByVal sender As Object, ByVal e As System.EventArgs)
        Sub UpdateBFPCDoc()
        Sub UpdateCardReaderText()
        Sub UpdateChain()
        Sub UpdateClaimErrorCode()
        Sub UpdateClinicEducator()
        Sub UpdateCode()
        Sub UpdateCompetencyType()
        Sub UpdateFMGrowingSeason()
        Sub UpdateFoodRule()
        Sub UpdateIncomeGuideline()
        Sub UpdateInstitution()
        Sub UpdateInterviewStarter()
        Sub UpdateNutritionClassTitles()
        Sub UpdateNutritionTopic()
        Sub UpdateOperation()
        Sub UpdateOrganization()
        Sub UpdateOwner()
        Sub UpdatePeerGroup()
        Sub UpdatePeerGroupCalcRange()
        Sub UpdatePeerGroupWeight()
        Sub UpdatePeerGroupWeightGeography()
        Sub UpdateProcessingStandards()
        Sub UpdateProgramParticipation()
        Sub UpdateRisk()
        Sub UpdateSerializedInventoryItem()
        Sub UpdateSignature()
        Sub UpdateSurvey()
        Sub UpdateSystemParam()
        Sub UpdateTimeStudy()
        Sub UpdateTimeStudyActivityType()
        Sub UpdateUIOutputImages()
        Sub UpdateUser(ByVal sender As Object, ByVal e As System.EventArgs)
        Sub UpdateUserSettings(ByVal userId As String, ByVal appSettings As cUserSettings)
        Sub UpdateVendorHighRisk()
        Sub UpdateVendorStatusCode()
        Sub UpdateVendorViolation()
        Sub UpdateWaitlist()
        Sub UpdateWholeSaler()
    End Interface
End Namespace
