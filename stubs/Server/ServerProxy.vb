' Stand-in for the server behind the six proxy interfaces: serves XML data files.

Imports System.IO
Imports System.Reflection
Imports System.Xml.Serialization
Imports TALMEBEX.FoodManagementProxyService
Imports TALMEBEX.Services.FoodManagement.BusinessObjects
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports TALMEBEX.SystemAdminCSProxyService
Imports TALMEBEX.SystemAdminOPProxyService
Imports TALMEBEX.SystemAdminProxyService
Imports TALMEBEX.SystemAdminSchedulerProxyService
Imports TALMEBEX.SystemAdminVMProxyService

Namespace TALMEBEX.Stubs

    ''' <summary>
    ''' Answers every proxy call with what the data file &lt;dataFolder&gt;/&lt;MethodName&gt;.xml holds
    ''' (XmlSerializer of the business object the call returns). A missing file gives an empty
    ''' object. No list in a returned object is Nothing, at any depth.
    ''' </summary>
    Public Class ServerProxy
        Implements ISystemAdminProxyService, ISystemAdminClinicService, ISystemAdminVMProxyService,
                   ISystemAdminOPProxyService, ISystemAdminSchedulerProxyService, IFoodManagementProxyService

#Region " Member Variables "
        Private ReadOnly _dataFolder As String
        ''' <summary>
        ''' Serializes the file reads and writes, so a save never overlaps a read of the same file.
        ''' </summary>
        Private ReadOnly _fileLock As New Object
#End Region

#Region " Constructors "
        Public Sub New(ByVal dataFolder As String)
            Me._dataFolder = dataFolder
        End Sub
#End Region

#Region " Files "
        ''' <summary>
        ''' The object the data file of methodName holds, or a new empty one when there is no file.
        ''' </summary>
        Private Function Load(Of T As New)(ByVal methodName As String) As T
            Dim result As T
            SyncLock Me._fileLock
                Dim path As String = Me.DataFile(methodName)
                If File.Exists(path) Then
                    Using stream As New FileStream(path, FileMode.Open, FileAccess.Read)
                        result = CType(New XmlSerializer(GetType(T)).Deserialize(stream), T)
                    End Using
                Else
                    result = New T
                End If
            End SyncLock
            ServerProxy.FillEmptyLists(result)
            Return result
        End Function

        Private Sub Save(Of T)(ByVal methodName As String, ByVal value As T)
            SyncLock Me._fileLock
                Using stream As New FileStream(Me.DataFile(methodName), FileMode.Create, FileAccess.Write)
                    Dim serializer As New XmlSerializer(GetType(T))
                    serializer.Serialize(stream, value)
                End Using
            End SyncLock
        End Sub

        Private Function DataFile(ByVal methodName As String) As String
            Return Path.Combine(Me._dataFolder, methodName & ".xml")
        End Function

        ''' <summary>
        ''' Sets every array property that is Nothing to an empty array, in value and in every
        ''' entity it holds. The translators call ToArray and New ClientList(...) on these lists.
        ''' </summary>
        Private Shared Sub FillEmptyLists(ByVal value As Object)
            If value Is Nothing Then
                Return
            End If
            For Each prop As PropertyInfo In value.GetType().GetProperties(BindingFlags.Public Or BindingFlags.Instance)
                If Not prop.CanRead OrElse Not prop.CanWrite OrElse prop.GetIndexParameters().Length > 0 Then
                    Continue For
                End If
                If prop.PropertyType.IsArray Then
                    Dim items As Array = CType(prop.GetValue(value, Nothing), Array)
                    If items Is Nothing Then
                        prop.SetValue(value, Array.CreateInstance(prop.PropertyType.GetElementType(), 0), Nothing)
                    ElseIf ServerProxy.IsEntity(prop.PropertyType.GetElementType()) Then
                        For Each item As Object In items
                            ServerProxy.FillEmptyLists(item)
                        Next
                    End If
                ElseIf ServerProxy.IsEntity(prop.PropertyType) Then
                    ServerProxy.FillEmptyLists(prop.GetValue(value, Nothing))
                End If
            Next
        End Sub

        ''' <summary>
        ''' True for the server's business object classes, the only types the walk goes into.
        ''' </summary>
        Private Shared Function IsEntity(ByVal type As Type) As Boolean
            Return type.IsClass AndAlso type.Namespace IsNot Nothing AndAlso type.Namespace.StartsWith("TALMEBEX.Services.")
        End Function
#End Region

#Region " ISystemAdminProxyService "
        Public Function GetAllStates() As AdminUtilityDatasetEntity Implements ISystemAdminProxyService.GetAllStates
            Return Me.Load(Of AdminUtilityDatasetEntity)("GetAllStates")
        End Function

        Public Function GetAllUsers() As UserDatasetEntity Implements ISystemAdminProxyService.GetAllUsers
            Return Me.Load(Of UserDatasetEntity)("GetAllUsers")
        End Function

        Public Function GetCacheConfigs() As CacheConfigDatasetEntity Implements ISystemAdminProxyService.GetCacheConfigs
            Return Me.Load(Of CacheConfigDatasetEntity)("GetCacheConfigs")
        End Function

        Public Function GetEBTMessageTypesReadOnly(ByVal suppressRelogin As Boolean) As EBTMessageTypeReadOnlyDatasetEntity Implements ISystemAdminProxyService.GetEBTMessageTypesReadOnly
            Return Me.Load(Of EBTMessageTypeReadOnlyDatasetEntity)("GetEBTMessageTypesReadOnly")
        End Function

        Public Function GetErrorMessages() As ErrorMessagesDatasetEntity Implements ISystemAdminProxyService.GetErrorMessages
            Return Me.Load(Of ErrorMessagesDatasetEntity)("GetErrorMessages")
        End Function

        Public Function GetListManagement() As ListManagementDatasetEntity Implements ISystemAdminProxyService.GetListManagement
            Return Me.Load(Of ListManagementDatasetEntity)("GetListManagement")
        End Function

        Public Function GetLocalAgencies() As LocalAgenciesEntity Implements ISystemAdminProxyService.GetLocalAgencies
            Return Me.Load(Of LocalAgenciesEntity)("GetLocalAgencies")
        End Function

        Public Function GetPeerGroups(ByVal suppressRelogin As Boolean) As PeerGroupReadOnlyDatasetEntity Implements ISystemAdminProxyService.GetPeerGroups
            Return Me.Load(Of PeerGroupReadOnlyDatasetEntity)("GetPeerGroups")
        End Function

        Public Function GetSystemParmeters() As SystemParametersEntity Implements ISystemAdminProxyService.GetSystemParmeters
            Return Me.Load(Of SystemParametersEntity)("GetSystemParmeters")
        End Function

        Public Function GetUIImages(ByVal suppressRelogin As Boolean) As UIImagesDatasetEntity Implements ISystemAdminProxyService.GetUIImages
            Return Me.Load(Of UIImagesDatasetEntity)("GetUIImages")
        End Function

        ''' <summary>
        ''' The session never expires here.
        ''' </summary>
        Public Function IsMySessionGood() As Boolean Implements ISystemAdminProxyService.IsMySessionGood
            Return True
        End Function

        ''' <summary>
        ''' Writes each config of entity over the config with the same CacheKey in
        ''' GetCacheConfigs.xml (adding it when absent) and returns the saved configs.
        ''' </summary>
        Public Function SaveCacheConfig(ByVal entity As CacheConfigDatasetEntity) As CacheConfigDatasetEntity Implements ISystemAdminProxyService.SaveCacheConfig
            ServerProxy.FillEmptyLists(entity)
            SyncLock Me._fileLock
                Dim stored As CacheConfigDatasetEntity = Me.Load(Of CacheConfigDatasetEntity)("GetCacheConfigs")
                Dim configs As New List(Of CacheConfig)(stored.CacheConfigList)
                For Each config As CacheConfig In entity.CacheConfigList
                    Dim key As String = config.CacheKey
                    Dim index As Integer = configs.FindIndex(Function(c) c.CacheKey = key)
                    If index >= 0 Then
                        configs(index) = config
                    Else
                        configs.Add(config)
                    End If
                Next
                stored.CacheConfigList = configs.ToArray()
                Me.Save("GetCacheConfigs", stored)
            End SyncLock
            Return entity
        End Function
#End Region

#Region " ISystemAdminClinicService "
        Public Function GetBFPCDocumentation(ByVal suppressRelogin As Boolean) As BFPCDocumentationDatasetEntity Implements ISystemAdminClinicService.GetBFPCDocumentation
            Return Me.Load(Of BFPCDocumentationDatasetEntity)("GetBFPCDocumentation")
        End Function

        Public Function GetBFPCs(ByVal suppressRelogin As Boolean) As BFPCReadOnlyDatasetEntity Implements ISystemAdminClinicService.GetBFPCs
            Return Me.Load(Of BFPCReadOnlyDatasetEntity)("GetBFPCs")
        End Function

        Public Function GetBloodWorkRiskValues(ByVal suppressRelogin As Boolean) As BloodWorkRiskValueDataSetEntity Implements ISystemAdminClinicService.GetBloodWorkRiskValues
            Return Me.Load(Of BloodWorkRiskValueDataSetEntity)("GetBloodWorkRiskValues")
        End Function

        Public Function GetCardREaderTextsReadOnly(ByVal suppressRelogin As Boolean) As CardReaderTextReadOnlyDatasetEntity Implements ISystemAdminClinicService.GetCardREaderTextsReadOnly
            Return Me.Load(Of CardReaderTextReadOnlyDatasetEntity)("GetCardREaderTextsReadOnly")
        End Function

        Public Function GetClinicEducators(ByVal userID As String, ByVal suppressRelogin As Boolean) As ClinicEdudatorReadOnlyDatasetEntity Implements ISystemAdminClinicService.GetClinicEducators
            Return Me.Load(Of ClinicEdudatorReadOnlyDatasetEntity)("GetClinicEducators")
        End Function

        Public Function GetFMGrowingSeasonReadonly(ByVal suppressRelogin As Boolean) As FMGrowingSeasonReadonlyDatasetEntity Implements ISystemAdminClinicService.GetFMGrowingSeasonReadonly
            Return Me.Load(Of FMGrowingSeasonReadonlyDatasetEntity)("GetFMGrowingSeasonReadonly")
        End Function

        Public Function GetGrowthData(ByVal suppressRelogin As Boolean) As GrowthDataDatasetEntity Implements ISystemAdminClinicService.GetGrowthData
            Return Me.Load(Of GrowthDataDatasetEntity)("GetGrowthData")
        End Function

        Public Function GetHotCardReasons(ByVal suppressRelogin As Boolean) As HotCardReasonDatasetEntity Implements ISystemAdminClinicService.GetHotCardReasons
            Return Me.Load(Of HotCardReasonDatasetEntity)("GetHotCardReasons")
        End Function

        Public Function GetIncomeGuidelinesReadOnly(ByVal suppressRelogin As Boolean) As IncomeGuidelinesReadOnlyDatasetEntity Implements ISystemAdminClinicService.GetIncomeGuidelinesReadOnly
            Return Me.Load(Of IncomeGuidelinesReadOnlyDatasetEntity)("GetIncomeGuidelinesReadOnly")
        End Function

        Public Function GetInterviewStarters(ByVal suppressRelogin As Boolean) As InterviewStartersDatasetEntity Implements ISystemAdminClinicService.GetInterviewStarters
            Return Me.Load(Of InterviewStartersDatasetEntity)("GetInterviewStarters")
        End Function

        Public Function GetNutritionEducationTitles() As NutritionEducationTitlesDatasetEntity Implements ISystemAdminClinicService.GetNutritionEducationTitles
            Return Me.Load(Of NutritionEducationTitlesDatasetEntity)("GetNutritionEducationTitles")
        End Function

        Public Function GetOrganizations(ByVal suppressRelogin As Boolean) As OrganizationReadOnlyDatasetEntity Implements ISystemAdminClinicService.GetOrganizations
            Return Me.Load(Of OrganizationReadOnlyDatasetEntity)("GetOrganizations")
        End Function

        Public Function GetProgramParticipation(ByVal suppressRelogin As Boolean) As ProgramParticipationDatasetEntity Implements ISystemAdminClinicService.GetProgramParticipation
            Return Me.Load(Of ProgramParticipationDatasetEntity)("GetProgramParticipation")
        End Function

        Public Function GetReadonlyNutritionEducationTopics(ByVal suppressRelogin As Boolean) As NutritionEducationTopicsDatasetEntity Implements ISystemAdminClinicService.GetReadonlyNutritionEducationTopics
            Return Me.Load(Of NutritionEducationTopicsDatasetEntity)("GetReadonlyNutritionEducationTopics")
        End Function

        Public Function GetRisk(ByVal suppressRelogin As Boolean) As RiskDatasetEntity Implements ISystemAdminClinicService.GetRisk
            Return Me.Load(Of RiskDatasetEntity)("GetRisk")
        End Function

        Public Function GetSignaturePadPrompts(ByVal suppressRelogin As Boolean) As SignaturePadPromptReadonlyDatasetEntity Implements ISystemAdminClinicService.GetSignaturePadPrompts
            Return Me.Load(Of SignaturePadPromptReadonlyDatasetEntity)("GetSignaturePadPrompts")
        End Function

        Public Function GetSurveys(ByVal suppressRelogin As Boolean) As SurveyReadonlyDatasetEntity Implements ISystemAdminClinicService.GetSurveys
            Return Me.Load(Of SurveyReadonlyDatasetEntity)("GetSurveys")
        End Function

        Public Function GetUIOutputTemplates(ByVal suppressRelogin As Boolean) As UIOutputTemplateDatasetEntity Implements ISystemAdminClinicService.GetUIOutputTemplates
            Return Me.Load(Of UIOutputTemplateDatasetEntity)("GetUIOutputTemplates")
        End Function

        Public Function GetWaitList(ByVal suppressRelogin As Boolean) As WaitlistDatasetEntity Implements ISystemAdminClinicService.GetWaitList
            Return Me.Load(Of WaitlistDatasetEntity)("GetWaitList")
        End Function
#End Region

#Region " ISystemAdminVMProxyService "
        Public Function GetClaimErrorCodesReadonly() As ClaimErrorCodeReadonlyDatasetEntity Implements ISystemAdminVMProxyService.GetClaimErrorCodesReadonly
            Return Me.Load(Of ClaimErrorCodeReadonlyDatasetEntity)("GetClaimErrorCodesReadonly")
        End Function

        Public Function GetInstitutionsReadonly() As InstitutionReadonlyDatasetEntity Implements ISystemAdminVMProxyService.GetInstitutionsReadonly
            Return Me.Load(Of InstitutionReadonlyDatasetEntity)("GetInstitutionsReadonly")
        End Function

        Public Function GetPeerGroupMinMax() As PeergroupMinMaxDatasetEntity Implements ISystemAdminVMProxyService.GetPeerGroupMinMax
            Return Me.Load(Of PeergroupMinMaxDatasetEntity)("GetPeerGroupMinMax")
        End Function

        Public Function GetPeerGroupWeightFactors() As PeergroupWeightFactorsDatasetEntity Implements ISystemAdminVMProxyService.GetPeerGroupWeightFactors
            Return Me.Load(Of PeergroupWeightFactorsDatasetEntity)("GetPeerGroupWeightFactors")
        End Function

        Public Function GetVendorStatusCode() As VendorStatusCodeDatasetEntity Implements ISystemAdminVMProxyService.GetVendorStatusCode
            Return Me.Load(Of VendorStatusCodeDatasetEntity)("GetVendorStatusCode")
        End Function
#End Region

#Region " ISystemAdminOPProxyService "
        Public Function GetNonSerializedInventoryReadOnly(ByVal suppressRelogin As Boolean) As NonSerializedInvReadOnlyDatasetEntity Implements ISystemAdminOPProxyService.GetNonSerializedInventoryReadOnly
            Return Me.Load(Of NonSerializedInvReadOnlyDatasetEntity)("GetNonSerializedInventoryReadOnly")
        End Function

        Public Function GetSerializedInventoryItemReadOnly(ByVal suppressRelogin As Boolean) As SerializedInvReadOnlyDatasetEntity Implements ISystemAdminOPProxyService.GetSerializedInventoryItemReadOnly
            Return Me.Load(Of SerializedInvReadOnlyDatasetEntity)("GetSerializedInventoryItemReadOnly")
        End Function

        Public Function GetStaffSetup() As StaffSetupDatasetEntity Implements ISystemAdminOPProxyService.GetStaffSetup
            Return Me.Load(Of StaffSetupDatasetEntity)("GetStaffSetup")
        End Function

        Public Function GetTimeStudyActivityTypeReadOnly() As TimeStudyActivityTypeReadOnlyDatasetEntity Implements ISystemAdminOPProxyService.GetTimeStudyActivityTypeReadOnly
            Return Me.Load(Of TimeStudyActivityTypeReadOnlyDatasetEntity)("GetTimeStudyActivityTypeReadOnly")
        End Function

        Public Function GetTimeStudyReadOnly() As TimeStudyReadOnlyDatasetEntity Implements ISystemAdminOPProxyService.GetTimeStudyReadOnly
            Return Me.Load(Of TimeStudyReadOnlyDatasetEntity)("GetTimeStudyReadOnly")
        End Function
#End Region

#Region " ISystemAdminSchedulerProxyService "
        Public Function GetProcessingStandards() As ProcessingStandardsDataSetEntity Implements ISystemAdminSchedulerProxyService.GetProcessingStandards
            Return Me.Load(Of ProcessingStandardsDataSetEntity)("GetProcessingStandards")
        End Function

        Public Function GetWICAppointmentDetails() As WICAppointmentDetailsDataSetEntity Implements ISystemAdminSchedulerProxyService.GetWICAppointmentDetails
            Return Me.Load(Of WICAppointmentDetailsDataSetEntity)("GetWICAppointmentDetails")
        End Function
#End Region

#Region " IFoodManagementProxyService "
        Public Function GetDetailProductsReadOnly(ByVal fullset As Integer, Optional ByVal suppressRelogin As Boolean = False) As DetailProductReadOnlyDatasetEntity Implements IFoodManagementProxyService.GetDetailProductsReadOnly
            Return Me.Load(Of DetailProductReadOnlyDatasetEntity)("GetDetailProductsReadOnly")
        End Function

        Public Function GetFoodRulesReadOnly(ByVal suppressRelogin As Boolean) As FoodRulesReadOnlyDatasetEntity Implements IFoodManagementProxyService.GetFoodRulesReadOnly
            Return Me.Load(Of FoodRulesReadOnlyDatasetEntity)("GetFoodRulesReadOnly")
        End Function

        Public Function GetProfileFallbacks(ByVal suppressRelogin As Boolean) As ProfileFallbackReadOnlyDatasetEntity Implements IFoodManagementProxyService.GetProfileFallbacks
            Return Me.Load(Of ProfileFallbackReadOnlyDatasetEntity)("GetProfileFallbacks")
        End Function
#End Region

    End Class

End Namespace
