Namespace TALMEBEX.Services.SystemAdministration.BusinessObjects

    ''' <summary>
    ''' Groups two arrays of StateReadOnly under one SessionID. Both are auto-properties that start
    ''' as Nothing, so readers must handle Nothing as well as an empty array. Nothing here stops an
    ''' item from appearing in both arrays, and the class has no logic that moves items between
    ''' them.
    ''' </summary>
    Public Class AdminUtilityDatasetEntity
        ''' <summary>
        ''' Guid is a value type, so this property always holds some value and can never be Nothing;
        ''' whether that value matches a live session is left to the code that fills it.
        ''' </summary>
        Public Property SessionID As Guid
        Public Property StateReadOnlyDeletedList As StateReadOnly()
        Public Property StateReadOnlyList As StateReadOnly()
    End Class

    ''' <summary>
    ''' A flat record with no behavior. isChanged and isNew are independent Booleans, so all four
    ''' combinations, including both True, can be stored; any meaning given to them lives in the
    ''' code that sets and reads them.
    ''' </summary>
    Public Class AnswerReadonly
        Public Property AnswerDc As String
        Public Property AnswerNr As Integer
        Public Property ID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        ''' <summary>
        ''' QuestionReadonly holds arrays of AnswerReadonly, but nothing here checks that this Guid
        ''' equals the ID of the question whose array holds the answer.
        ''' </summary>
        Public Property Qst_ID As Guid
        Public Property Status As String
    End Class

    ''' <summary>
    ''' Every property is an auto-property with no validation, so empty strings, Nothing strings or
    ''' unset dates pass through unchanged.
    ''' </summary>
    Public Class AppointmentDuration
        Public Property AppointmentTypeCd As String
        Public Property Cln_ID As Guid
        ''' <summary>
        ''' The expected duration is held as a code String, not a number, so this class does no time
        ''' arithmetic with it.
        ''' </summary>
        Public Property ExpectedDurationCd As String
        Public Property ID As Guid
        ''' <summary>
        ''' InsertDt and ModifyDt are non-nullable Date values, so an unset one reads as
        ''' Date.MinValue (1 January of year 1) rather than Nothing.
        ''' </summary>
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property ModifyDt As Date
        Public Property ModifyStfpID As Guid
        Public Property ShortName As String
    End Class

    ''' <summary>
    ''' Nine Integer level fields sit beside three code strings. The class does no lookup or
    ''' comparison, so no ordering among them is enforced, such as FirstTrimesterLevelNr being at or
    ''' below ThirdTrimesterLevelNr.
    ''' </summary>
    Public Class BloodRiskValue
        Public Property AltitudeCd As String
        Public Property BloodCd As String
        Public Property FirstTrimesterLevelNr As Integer
        Public Property ID As Guid
        Public Property InfantUnder1YearNr As Integer
        Public Property InfantUnder2YearNr As Integer
        Public Property InfantUnder5YearNr As Integer
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        ''' <summary>
        ''' Declared as IsChanged, while isNew keeps a lower-case start. VB treats any casing as the
        ''' same identifier, but name-based serializers such as XmlSerializer write the declared
        ''' spelling as the element name.
        ''' </summary>
        Public Property IsChanged As Boolean
        Public Property isNew As Boolean
        Public Property PPOver18LevelNr As Integer
        Public Property PPUnder15LevelNr As Integer
        Public Property PPUnder18LevelNr As Integer
        Public Property SecondTrimesterLevelNr As Integer
        Public Property SmokingCd As String
        Public Property ThirdTrimesterLevelNr As Integer
    End Class

    ''' <summary>
    ''' Wraps BloodRiskValue rows in the same current-array and deleted-array pair used across this
    ''' namespace; both arrays start as Nothing.
    ''' </summary>
    Public Class BloodWorkRiskValueDataSetEntity
        Public Property SessionID As Guid
        Public Property BloodRiskValueDeletedList As BloodRiskValue()
        Public Property BloodRiskValueList As BloodRiskValue()
    End Class

    ''' <summary>
    ''' Configuration row with no behavior; the two Booleans CheckOnStart and InMemory are
    ''' independent and both may be True or both False.
    ''' </summary>
    Public Class CacheConfig
        Public Property CacheKey As String
        Public Property CacheType As String
        ''' <summary>
        ''' Declared as Byte, so it holds only 0 through 255; under VB's default overflow checking,
        ''' assigning 256 from an Integer throws OverflowException instead of wrapping to 0.
        ''' </summary>
        Public Property CCVersionNr As Byte
        Public Property CheckOnStart As Boolean
        Public Property ID As Guid
        Public Property InMemory As Boolean
        Public Property IsChanged As Boolean
        Public Property isNew As Boolean
    End Class

    ''' <summary>
    ''' Holds CacheConfig rows in a current/deleted array pair keyed to one SessionID.
    ''' </summary>
    Public Class CacheConfigDatasetEntity
        Public Property SessionID As Guid
        Public Property CacheConfigDeletedList As CacheConfig()
        Public Property CacheConfigList As CacheConfig()
    End Class

    ''' <summary>
    ''' The four line texts are separate String properties, each of which may be Nothing. The class
    ''' imposes no length limit and no rule that the lines are filled in order.
    ''' </summary>
    Public Class CardReaderTextReadOnly
        Public Property ID As Guid
        Public Property IsChanged As Boolean
        Public Property isNew As Boolean
        Public Property LineFourText As String
        Public Property LineOneText As String
        Public Property LineThreeText As String
        Public Property LineTwoText As String
        Public Property OutputLanguageCd As String
        Public Property Type As String
    End Class

    ''' <summary>
    ''' Adds a ServiceMessages String array beside the two data arrays. Like them, it starts as
    ''' Nothing, so a reader should treat Nothing and a zero-length array the same way.
    ''' </summary>
    Public Class CardReaderTextReadOnlyDatasetEntity
        Public Property SessionID As Guid
        Public Property CardReaderTextReadOnlyDeletedList As CardReaderTextReadOnly()
        Public Property CardReaderTextReadOnlyList As CardReaderTextReadOnly()
        Public Property ServiceMessages As String()
    End Class

    ''' <summary>
    ''' POSErrorIn, VendorPerfIn and VendorPrePaymentIn are three independent Booleans; nothing here
    ''' makes them exclusive, so any mix of True and False can be stored.
    ''' </summary>
    Public Class ClaimErrorCodeReadonly
        Public Property ARFD5TypeCd As String
        Public Property CodeDesc As String
        Public Property CodeValue As String
        Public Property FileRecordTypeCd As String
        Public Property ID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property POSErrorIn As Boolean
        Public Property VendorPerfIn As Boolean
        Public Property VendorPrePaymentIn As Boolean
        Public Property X993VersionCd As String
    End Class

    ''' <summary>
    ''' Carries ClaimErrorCodeReadonly rows plus ServiceMessages; it has no logic of its own.
    ''' </summary>
    Public Class ClaimErrorCodeReadonlyDatasetEntity
        Public Property SessionID As Guid
        Public Property ClaimErrorCodeReadonlyDeletedList As ClaimErrorCodeReadonly()
        Public Property ClaimErrorCodeReadonlyList As ClaimErrorCodeReadonly()
        Public Property ServiceMessages As String()
    End Class

    ''' <summary>
    ''' Despite the ReadOnly suffix, every property has a public setter, and nothing in the class
    ''' prevents changes after it is filled.
    ''' </summary>
    Public Class ClinicEducatorReadOnly
        Public Property Cln_ID As Guid
        Public Property ID As Guid
        Public Property IsChanged As Boolean
        Public Property isNew As Boolean
        Public Property Name As String
        Public Property Status As String
    End Class

    ''' <summary>
    ''' Holds ClinicEducatorReadOnly rows in the current/deleted pair; the element type must be
    ''' named exactly as declared because it differs in spelling from the container's name.
    ''' </summary>
    Public Class ClinicEdudatorReadOnlyDatasetEntity
        Public Property SessionID As Guid
        Public Property ClinicEducatorReadOnlyDeletedList As ClinicEducatorReadOnly()
        Public Property ClinicEducatorReadOnlyList As ClinicEducatorReadOnly()
    End Class

    ''' <summary>
    ''' StatusEffectiveDt is a plain Date, while StatusEndDt is Date?, so the end can be absent
    ''' (Nothing) but the start always reads as some date, Date.MinValue if never set. No check
    ''' keeps the end after the start.
    ''' </summary>
    Public Class ClinicList
        Public Property AllowLogonIn As Boolean
        Public Property AltitudeCd As String
        Public Property AutoDialerIn As Boolean
        Public Property DisconnectedClinicIn As Boolean
        Public Property FFClinicID As Guid
        Public Property FFLocalAgencyID As Guid
        Public Property FiIssuedNr As Integer
        Public Property ID As Guid
        Public Property InventoryPointIn As Boolean
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property LA_ID As Guid
        Public Property LocalAgencyName As String
        Public Property Name As String
        Public Property NDTComputerNm As String
        Public Property NDTInstanceNm As String
        Public Property ScalesUsedCd As String
        ''' <summary>
        ''' A plain Integer with no range check, so zero or negative values are stored as given.
        ''' </summary>
        Public Property ScheduleIntervalNr As Integer
        Public Property SeparateSnapshotIn As Boolean
        Public Property StatusEffectiveDt As Date
        Public Property StatusEndDt As Date?
    End Class

    ''' <summary>
    ''' The middle level of the StaffPerson, ClinicStaff, ClinicStaffRole tree. It keeps its roles
    ''' in its own current/deleted arrays, and nothing checks ClinicStaffRole.ClnStfp_ID against
    ''' this object's ID.
    ''' </summary>
    Public Class ClinicStaff
        Public Property Cln_ID As Guid
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property StfP_ID As Guid
        ''' <summary>
        ''' Starts as Nothing like every array here. A ClinicStaff with no roles may therefore
        ''' arrive with Nothing or with a zero-length array.
        ''' </summary>
        Public Property ClinicStaffRoleDeletedList As ClinicStaffRole()
        Public Property ClinicStaffRoleList As ClinicStaffRole()
    End Class

    ''' <summary>
    ''' Role link row. Status is a free String and Role_ID is a Guid, and neither is validated here.
    ''' </summary>
    Public Class ClinicStaffRole
        Public Property ClnStfp_ID As Guid
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property ModifyDt As Date
        Public Property ModifyStfpID As Guid
        ''' <summary>
        ''' Duplicate Role_ID values in one ClinicStaff's arrays are not prevented by this class.
        ''' </summary>
        Public Property Role_ID As Guid
        Public Property Status As String
    End Class

    ''' <summary>
    ''' The third level of ListManagementDatasetEntity, CodeType, Code, CodeForeignLanguage. Each
    ''' level holds its children in its own current/deleted array pair.
    ''' </summary>
    Public Class Code
        Public Property AssignedCd As String
        ''' <summary>
        ''' Code stores its edit flag as the Boolean CanEditIn, while CodeType stores CanEditCd as a
        ''' String; the two are not linked or kept in step here.
        ''' </summary>
        Public Property CanEditIn As Boolean
        Public Property CT_ID As Guid
        ''' <summary>
        ''' Nothing sorts by this value or keeps it unique, so two codes in one array may share a
        ''' DisplaySeqNr.
        ''' </summary>
        Public Property DisplaySeqNr As Integer
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property LongDc As String
        Public Property ModifyDt As Date
        Public Property ModifyStfpID As Guid
        Public Property Status As String
        Public Property CodeForeignLanguageDeletedList As CodeForeignLanguage()
        Public Property CodeForeignLanguageList As CodeForeignLanguage()
    End Class

    ''' <summary>
    ''' The bottom level of the code-list tree. Nothing stops two entries with the same
    ''' OutputLanguageCd in one Code's arrays, and Code_ID is not checked against the owning Code's
    ''' ID.
    ''' </summary>
    Public Class CodeForeignLanguage
        Public Property Code_ID As Guid
        Public Property ID As Guid
        ''' <summary>
        ''' Declared with a lower-case d. VB treats Insertdt and InsertDt as one identifier, but
        ''' name-based serializers emit the declared spelling.
        ''' </summary>
        Public Property Insertdt As Date
        Public Property InsertStfpID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property LongDC As String
        Public Property ModifyDt As Date
        Public Property ModifyStfpID As Guid
        Public Property OutputLanguageCd As String
    End Class

    ''' <summary>
    ''' Top node under ListManagementDatasetEntity; it carries LongDc and ShortDc as independent
    ''' strings and nests Code rows in a current/deleted pair.
    ''' </summary>
    Public Class CodeType
        Public Property CanEditCd As String
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property LongDc As String
        Public Property ShortDc As String
        Public Property CodeDeletedList As Code()
        Public Property CodeList As Code()
    End Class

    ''' <summary>
    ''' Flat record; StaffTypeCd and Status are unchecked code strings, and Title and Description
    ''' may each be Nothing.
    ''' </summary>
    Public Class CompetencyType
        Public Property Description As String
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property StaffTypeCd As String
        Public Property Status As String
        Public Property Title As String
    End Class

    ''' <summary>
    ''' MessageQueryIn and MessageResendIn are independent Booleans. DisplaySeqNr is not kept unique
    ''' or ordered by this class.
    ''' </summary>
    Public Class EBTMessageTypeCode
        Public Property DisplaySeqNr As Integer
        Public Property EBTMessageTypeCd As String
        Public Property EBTMessageTypeDc As String
        Public Property ID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property MessageQueryIn As Boolean
        Public Property MessageResendIn As Boolean
        Public Property Status As String
    End Class

    ''' <summary>
    ''' Holds EBTMessageTypeCode rows plus a ServiceMessages array; all three arrays start as
    ''' Nothing.
    ''' </summary>
    Public Class EBTMessageTypeReadOnlyDatasetEntity
        Public Property SessionID As Guid
        Public Property EBTMessageTypeCodeDeletedList As EBTMessageTypeCode()
        Public Property EBTMessageTypeCodeList As EBTMessageTypeCode()
        Public Property ServiceMessages As String()
    End Class

    ''' <summary>
    ''' Message row with four independent strings; MessageBoxType is a free String, not an enum, so
    ''' no set of allowed values is enforced.
    ''' </summary>
    Public Class ErrorMessage
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property MessageBoxType As String
        Public Property PublicErrorCd As String
        Public Property PublicErrorDc As String
        Public Property Resolution As String
    End Class

    ''' <summary>
    ''' Holds ErrorMessage rows in a current/deleted pair and adds an EntityException slot for a
    ''' caught exception.
    ''' </summary>
    Public Class ErrorMessagesDatasetEntity
        ''' <summary>
        ''' XmlSerializer skips this property when writing and reading, so an exception can travel
        ''' with the object in memory but never appears in the XML. On a deserialized copy it is
        ''' Nothing.
        ''' </summary>
        <Xml.Serialization.XmlIgnore()> _
        Public Property EntityException As Exception
        Public Property SessionID As Guid
        Public Property ErrorMessageDeletedList As ErrorMessage()
        Public Property ErrorMessageList As ErrorMessage()
    End Class

    ''' <summary>
    ''' Holds a season's money and count figures as independent stored values. BudgetAmt,
    ''' EstimatedAmt, PricePerCheckAmt, BooksPerBoxNr and ChecksPerBookNr are never combined here,
    ''' so a product such as 10 books times 25 checks giving 250 checks per box is neither computed
    ''' nor checked.
    ''' </summary>
    Public Class FMGrowingSeasonReadonly
        Public Property BooksPerBoxNr As Integer
        Public Property BreastfeedingIn As Boolean
        Public Property BudgetAmt As Decimal
        Public Property ChecksPerBookNr As Integer
        ''' <summary>
        ''' The age-band and participant Booleans are all independent; any combination, including
        ''' all False, is stored without complaint.
        ''' </summary>
        Public Property Child_12to17In As Boolean
        Public Property Child_18to23In As Boolean
        Public Property Child_24to35In As Boolean
        Public Property Child_36to47In As Boolean
        Public Property Child_48to60In As Boolean
        ''' <summary>
        ''' A Decimal with no fixed scale, as is RedemptionPercent; the class does not settle
        ''' whether 5 percent is stored as 5 or 0.05.
        ''' </summary>
        Public Property DeclinePercent As Decimal
        Public Property EstimatedAmt As Decimal
        ''' <summary>
        ''' EstimatedDt and ProcessDt are Date? and can be Nothing, while SeasonStartDt and
        ''' SeasonEndDt are plain Date values that read as Date.MinValue when unset. No check keeps
        ''' the end after the start.
        ''' </summary>
        Public Property EstimatedDt As Date?
        Public Property EstimatedPartCount As Integer
        Public Property ID As Guid
        Public Property Infant_6to8In As Boolean
        Public Property Infant_9to11In As Boolean
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property NotBreastfeedingIn As Boolean
        Public Property PregnantIn As Boolean
        Public Property PricePerCheckAmt As Decimal
        Public Property ProcessDt As Date?
        Public Property ProcessIn As Boolean
        Public Property RedemptionPercent As Decimal
        Public Property SeasonEndDt As Date
        Public Property SeasonStartDt As Date
        Public Property Status As String
        ''' <summary>
        ''' Nests LAFMDetail rows; LAFMDetail.FMGS_ID is not checked against this season's ID.
        ''' </summary>
        Public Property LAFMDetailDeletedList As LAFMDetail()
        Public Property LAFMDetailList As LAFMDetail()
    End Class

    ''' <summary>
    ''' Holds FMGrowingSeasonReadonly rows, each of which nests LAFMDetail arrays, plus
    ''' ServiceMessages.
    ''' </summary>
    Public Class FMGrowingSeasonReadonlyDatasetEntity
        Public Property SessionID As Guid
        Public Property FMGrowingSeasonReadonlyDeletedList As FMGrowingSeasonReadonly()
        Public Property FMGrowingSeasonReadonlyList As FMGrowingSeasonReadonly()
        Public Property ServiceMessages As String()
    End Class

    ''' <summary>
    ''' LQt, MQt and SQt sit beside ten percentile columns, from Percentile03Qt through
    ''' Percentile97Qt. No value is derived from another here, and nothing forces the percentiles to
    ''' rise in order.
    ''' </summary>
    Public Class GrowthData
        Public Property ChartTypeCd As String
        ''' <summary>
        ''' A Decimal paired with ChartTypeCd and SexCd strings; the class does no lookup on the
        ''' three together, so duplicate combinations within one array are allowed.
        ''' </summary>
        Public Property ChartVariableQt As Decimal
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property LQt As Decimal
        Public Property MQt As Decimal
        Public Property Percentile03Qt As Decimal
        Public Property Percentile05Qt As Decimal
        Public Property Percentile10Qt As Decimal
        Public Property Percentile25Qt As Decimal
        Public Property Percentile50Qt As Decimal
        Public Property Percentile75Qt As Decimal
        Public Property Percentile85Qt As Decimal
        Public Property Percentile90Qt As Decimal
        Public Property Percentile95Qt As Decimal
        Public Property Percentile97Qt As Decimal
        Public Property SexCd As String
        Public Property SQt As Decimal
    End Class

    ''' <summary>
    ''' Holds GrowthData rows and an EntityException slot that stays out of the XML.
    ''' </summary>
    Public Class GrowthDataDatasetEntity
        ''' <summary>
        ''' Excluded from XmlSerializer output, so it is Nothing whenever the object is rebuilt from
        ''' XML.
        ''' </summary>
        <Xml.Serialization.XmlIgnore()> _
        Public Property EntityException As Exception
        Public Property SessionID As Guid
        Public Property GrowthDataDeletedList As GrowthData()
        Public Property GrowthDataList As GrowthData()
    End Class

    ''' <summary>
    ''' Current/deleted pair of HotCardReasonReadOnly rows with no ServiceMessages array.
    ''' </summary>
    Public Class HotCardReasonDatasetEntity
        Public Property SessionID As Guid
        Public Property HotCardReasonReadOnlyDeletedList As HotCardReasonReadOnly()
        Public Property HotCardReasonReadOnlyList As HotCardReasonReadOnly()
    End Class

    ''' <summary>
    ''' PermanentIn is a lone Boolean; HotCardReasonCd and Status are unchecked strings.
    ''' </summary>
    Public Class HotCardReasonReadOnly
        Public Property HotCardReasonCd As String
        Public Property ID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property Name As String
        Public Property PermanentIn As Boolean
        Public Property Status As String
    End Class

    ''' <summary>
    ''' AnnualAmt, MonthlyAmt, TwiceMonthlyAmt, BiWeeklyAmt and WeeklyAmt are five separate
    ''' Decimals, none derived from another. Changing AnnualAmt from 26,000 to 27,000 leaves the
    ''' other four as they were unless the caller sets them too.
    ''' </summary>
    Public Class IncomeGuidelineRO
        Public Property AnnualAmt As Decimal
        Public Property BiWeeklyAmt As Decimal
        Public Property EffectiveDt As Date
        ''' <summary>
        ''' Declared Decimal rather than Integer, so a fractional value such as 2.5 is stored and
        ''' not rejected.
        ''' </summary>
        Public Property FamilySizeQt As Decimal
        Public Property ID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property MonthlyAmt As Decimal
        Public Property TwiceMonthlyAmt As Decimal
        Public Property WeeklyAmt As Decimal
    End Class

    ''' <summary>
    ''' Holds IncomeGuidelineRO rows plus ServiceMessages. Nothing keeps one row per FamilySizeQt
    ''' and EffectiveDt.
    ''' </summary>
    Public Class IncomeGuidelinesReadOnlyDatasetEntity
        Public Property SessionID As Guid
        Public Property IncomeGuidelineRODeletedList As IncomeGuidelineRO()
        Public Property IncomeGuidelineROList As IncomeGuidelineRO()
        Public Property ServiceMessages As String()
    End Class

    ''' <summary>
    ''' InstitutionNr is an Integer, so a number with leading zeros, such as 007, comes back as 7.
    ''' </summary>
    Public Class InstitutionReadonly
        Public Property ID As Guid
        Public Property InstitutionNr As Integer
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property Name As String
        Public Property Status As String
    End Class

    ''' <summary>
    ''' Holds InstitutionReadonly rows plus ServiceMessages in the usual array trio.
    ''' </summary>
    Public Class InstitutionReadonlyDatasetEntity
        Public Property SessionID As Guid
        Public Property InstitutionReadonlyDeletedList As InstitutionReadonly()
        Public Property InstitutionReadonlyList As InstitutionReadonly()
        Public Property ServiceMessages As String()
    End Class

    ''' <summary>
    ''' Holds free text keyed alongside PartTypeCd and SectionCd strings; StarterText has no length
    ''' limit here.
    ''' </summary>
    Public Class InterviewStarter
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property ModifyDt As Date
        Public Property ModifyStfpID As Guid
        Public Property PartTypeCd As String
        Public Property SectionCd As String
        Public Property StarterText As String
    End Class

    ''' <summary>
    ''' Current/deleted pair of InterviewStarter rows for one SessionID.
    ''' </summary>
    Public Class InterviewStartersDatasetEntity
        Public Property SessionID As Guid
        Public Property InterviewStarterDeletedList As InterviewStarter()
        Public Property InterviewStarterList As InterviewStarter()
    End Class

    ''' <summary>
    ''' Unlike most classes here, it has no ID property. StartingCouponNr and EndingCouponNr are not
    ''' ordered by the code, so a start of 500 with an end of 100 is stored as is.
    ''' </summary>
    Public Class LAFMDetail
        Public Property EndingCouponNr As Integer
        Public Property FMGS_ID As Guid
        Public Property IsChanged As Boolean
        Public Property isNew As Boolean
        Public Property LA_ID As Guid
        Public Property StartingCouponNr As Integer
    End Class

    ''' <summary>
    ''' Top of the code-list tree: CodeType rows, each nesting Code, each nesting
    ''' CodeForeignLanguage, every level with its own deleted array.
    ''' </summary>
    Public Class ListManagementDatasetEntity
        Public Property SessionID As Guid
        Public Property CodeTypeDeletedList As CodeType()
        Public Property CodeTypeList As CodeType()
        Public Property ServiceMessages As String()
    End Class

    ''' <summary>
    ''' Holds LocalAgency rows, each nesting ClinicList arrays, plus ServiceMessages.
    ''' </summary>
    Public Class LocalAgenciesEntity
        Public Property SessionID As Guid
        Public Property LocalAgencyDeletedList As LocalAgency()
        Public Property LocalAgencyList As LocalAgency()
        Public Property ServiceMessages As String()
    End Class

    ''' <summary>
    ''' Its nested arrays list the current array before the deleted one, reversing the order most
    ''' classes here use; VB itself gives that order no meaning.
    ''' </summary>
    Public Class LocalAgency
        Public Property ID As Guid
        Public Property Name As String
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property ClinicListList As ClinicList()
        Public Property ClinicListDeletedList As ClinicList()
    End Class

    ''' <summary>
    ''' The top of the NonSerializedInvReadOnlyDatasetEntity tree: category, then
    ''' NonSerializedInventoryTypeReadonly, then NonSerializedInventoryLevelReadonly.
    ''' </summary>
    Public Class NonSerializedInventoryCategoryReadonly
        Public Property BFEquipmentIn As Boolean
        Public Property DisplaySeqNr As Integer
        Public Property ID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property Name As String
        Public Property Status As String
        Public Property NonSerializedInventoryTypeReadonlyDeletedList As NonSerializedInventoryTypeReadonly()
        Public Property NonSerializedInventoryTypeReadonlyList As NonSerializedInventoryTypeReadonly()
    End Class

    ''' <summary>
    ''' The bottom level of the non-serialized inventory tree. Cln_ID, LA_ID and NSIT_ID are plain
    ''' Guids with no check against any parent.
    ''' </summary>
    Public Class NonSerializedInventoryLevelReadonly
        Public Property Cln_ID As Guid
        Public Property ID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property LA_ID As Guid
        Public Property NSIT_ID As Guid
    End Class

    ''' <summary>
    ''' StateIn is a lone Boolean. NSIC_ID is not compared with the owning category's ID.
    ''' </summary>
    Public Class NonSerializedInventoryTypeReadonly
        Public Property Description As String
        Public Property DisplaySeqNr As Integer
        Public Property ID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property NSIC_ID As Guid
        Public Property StateIn As Boolean
        Public Property Status As String
        Public Property NonSerializedInventoryLevelReadonlyDeletedList As NonSerializedInventoryLevelReadonly()
        Public Property NonSerializedInventoryLevelReadonlyList As NonSerializedInventoryLevelReadonly()
    End Class

    ''' <summary>
    ''' Entry point for the non-serialized inventory tree; it holds only the category arrays and a
    ''' SessionID.
    ''' </summary>
    Public Class NonSerializedInvReadOnlyDatasetEntity
        Public Property SessionID As Guid
        Public Property NonSerializedInventoryCategoryReadonlyDeletedList As NonSerializedInventoryCategoryReadonly()
        Public Property NonSerializedInventoryCategoryReadonlyList As NonSerializedInventoryCategoryReadonly()
    End Class

    ''' <summary>
    ''' Flat record with insert and modify audit fields; LA_ID is a plain Guid and Name may be
    ''' Nothing.
    ''' </summary>
    Public Class NutritionEdClass
        Public Property DisplaySeqNr As Integer
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property LA_ID As Guid
        Public Property ModifyDt As Date
        Public Property ModifyStfpID As Guid
        Public Property Name As String
        Public Property Status As String
    End Class

    ''' <summary>
    ''' The bottom level under NutritionEducationSubTopicReadOnly; NESubTop_ID is not checked
    ''' against the owner.
    ''' </summary>
    Public Class NutritionEducationCounselingPointReadOnly
        Public Property DisplaySeqNr As Integer
        Public Property ID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property Name As String
        Public Property NESubTop_ID As Guid
        Public Property Status As String
    End Class

    ''' <summary>
    ''' Pamphlet row hung under NutritionEducationTopicReadOnly; NETop_ID and LA_ID are unchecked
    ''' Guids.
    ''' </summary>
    Public Class NutritionEducationPamphletReadOnly
        Public Property ID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property LA_ID As Guid
        Public Property Name As String
        Public Property NETop_ID As Guid
        Public Property Status As String
    End Class

    ''' <summary>
    ''' The middle level between topic and counseling point; DisplaySeqNr is neither kept unique nor
    ''' used for sorting here.
    ''' </summary>
    Public Class NutritionEducationSubTopicReadOnly
        Public Property DisplaySeqNr As Integer
        Public Property ID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property Name As String
        Public Property NETop_ID As Guid
        Public Property Status As String
        ''' <summary>
        ''' Counseling points for this subtopic, held in the same current/deleted pair as the other
        ''' nested arrays.
        ''' </summary>
        Public Property NutritionEducationCounselingPointReadOnlyDeletedList As NutritionEducationCounselingPointReadOnly()
        Public Property NutritionEducationCounselingPointReadOnlyList As NutritionEducationCounselingPointReadOnly()
    End Class

    ''' <summary>
    ''' Holds NutritionEdClass rows; it has no ServiceMessages array.
    ''' </summary>
    Public Class NutritionEducationTitlesDatasetEntity
        Public Property SessionID As Guid
        Public Property NutritionEdClassDeletedList As NutritionEdClass()
        Public Property NutritionEdClassList As NutritionEdClass()
    End Class

    ''' <summary>
    ''' The five participant Booleans are independent, so a topic can be flagged for any mix. The
    ''' topic carries two separate child collections, pamphlets and subtopics.
    ''' </summary>
    Public Class NutritionEducationTopicReadOnly
        Public Property BreastfeedingIn As Boolean
        Public Property ChildIn As Boolean
        Public Property DisplaySeqNr As Integer
        Public Property ID As Guid
        Public Property InfantIn As Boolean
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property Name As String
        Public Property NotBreastfeedingIn As Boolean
        Public Property PregnantIn As Boolean
        Public Property Status As String
        Public Property NutritionEducationPamphletReadOnlyDeletedList As NutritionEducationPamphletReadOnly()
        Public Property NutritionEducationPamphletReadOnlyList As NutritionEducationPamphletReadOnly()
        Public Property NutritionEducationSubTopicReadOnlyDeletedList As NutritionEducationSubTopicReadOnly()
        Public Property NutritionEducationSubTopicReadOnlyList As NutritionEducationSubTopicReadOnly()
    End Class

    ''' <summary>
    ''' Holds two unrelated array pairs side by side, topics and PamphletItemsReadOnly rows. Nothing
    ''' links a pamphlet item to a topic here.
    ''' </summary>
    Public Class NutritionEducationTopicsDatasetEntity
        Public Property SessionID As Guid
        Public Property NutritionEducationTopicReadOnlyDeletedList As NutritionEducationTopicReadOnly()
        Public Property NutritionEducationTopicReadOnlyList As NutritionEducationTopicReadOnly()
        Public Property PamphletItemsReadOnlyDeletedList As PamphletItemsReadOnly()
        Public Property PamphletItemsReadOnlyList As PamphletItemsReadOnly()
    End Class

    ''' <summary>
    ''' OrganizationTypeCd and WICUseCd are unchecked code strings; Cln_ID is a plain Guid.
    ''' </summary>
    Public Class OrganizationReadOnly
        Public Property Cln_ID As Guid
        Public Property ID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property Name As String
        Public Property OrganizationTypeCd As String
        Public Property Status As String
        Public Property WICUseCd As String
    End Class

    ''' <summary>
    ''' Current/deleted pair of OrganizationReadOnly rows.
    ''' </summary>
    Public Class OrganizationReadOnlyDatasetEntity
        Public Property SessionID As Guid
        Public Property OrganizationReadOnlyDeletedList As OrganizationReadOnly()
        Public Property OrganizationReadOnlyList As OrganizationReadOnly()
    End Class

    ''' <summary>
    ''' Has no ID property. Rows carry CategoryID and TypeID Guids instead, and nothing here keeps
    ''' the CategoryID and TypeID pair unique.
    ''' </summary>
    Public Class PamphletItemsReadOnly
        Public Property CategoryID As Guid
        Public Property Description As String
        Public Property DisplaySeqNr As Integer
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property Name As String
        Public Property TypeID As Guid
    End Class

    ''' <summary>
    ''' Parent of ParticipantRiskCodePriority rows. CanEditIn is a lone Boolean that this class does
    ''' not enforce against its own setters.
    ''' </summary>
    Public Class ParticipantRiskCode
        Public Property CanEditIn As Boolean
        Public Property DisplaySeqNr As Integer
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property ModifyDt As Date
        Public Property ModifyStfpID As Guid
        Public Property Name As String
        Public Property ParticipantRiskCd As String
        Public Property Status As String
        ''' <summary>
        ''' Nothing keeps one priority row per ParticipantTypeCd within this array.
        ''' </summary>
        Public Property ParticipantRiskCodePriorityDeletedList As ParticipantRiskCodePriority()
        Public Property ParticipantRiskCodePriorityList As ParticipantRiskCodePriority()
    End Class

    ''' <summary>
    ''' RiskPrtyNr is an unrestricted Integer, and HighRiskIn is set independently of it, so no
    ''' threshold ties the two together.
    ''' </summary>
    Public Class ParticipantRiskCodePriority
        Public Property HighRiskIn As Boolean
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property ParticipantTypeCd As String
        Public Property PRC_ID As Guid
        Public Property RiskPrtyNr As Integer
        Public Property Status As String
    End Class

    ''' <summary>
    ''' PeerGroupNumber is an Integer with no uniqueness or range check.
    ''' </summary>
    Public Class PeerGroup
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property ModifyDt As Date
        Public Property ModifyStfpID As Guid
        Public Property PeerGroupNumber As Integer
        Public Property Status As String
    End Class

    ''' <summary>
    ''' Holds VendorPeerGroupCalcRange rows only; no PeerGroup rows travel with them.
    ''' </summary>
    Public Class PeergroupMinMaxDatasetEntity
        Public Property SessionID As Guid
        Public Property VendorPeerGroupCalcRangeDeletedList As VendorPeerGroupCalcRange()
        Public Property VendorPeerGroupCalcRangeList As VendorPeerGroupCalcRange()
    End Class

    ''' <summary>
    ''' Current/deleted pair of PeerGroup rows.
    ''' </summary>
    Public Class PeerGroupReadOnlyDatasetEntity
        Public Property SessionID As Guid
        Public Property PeerGroupDeletedList As PeerGroup()
        Public Property PeerGroupList As PeerGroup()
    End Class

    ''' <summary>
    ''' Carries two independent array pairs, geography rows and weight rows, under one SessionID;
    ''' nothing relates an item in one to an item in the other.
    ''' </summary>
    Public Class PeergroupWeightFactorsDatasetEntity
        Public Property SessionID As Guid
        Public Property VendorPeerGroupGeographyDeletedList As VendorPeerGroupGeography()
        Public Property VendorPeerGroupGeographyList As VendorPeerGroupGeography()
        Public Property VendorPeerGroupWeightDeletedList As VendorPeerGroupWeight()
        Public Property VendorPeerGroupWeightList As VendorPeerGroupWeight()
    End Class

    ''' <summary>
    ''' EffectiveDt is required, being a plain Date, while EndDt is Date? and may be Nothing. No
    ''' check keeps EndDt after EffectiveDt, and RecordedDt is a third independent date.
    ''' </summary>
    Public Class ProcessingStandard
        Public Property EffectiveDt As Date
        Public Property EndDt As Date?
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property ModifyDt As Date
        Public Property ModifyStfpID As Guid
        Public Property RecordedDt As Date
        Public Property ProcessingStandardCategoryDeletedList As ProcessingStandardCategory()
        Public Property ProcessingStandardCategoryList As ProcessingStandardCategory()
    End Class

    ''' <summary>
    ''' The age bounds and day allowances are code Strings, so no numeric range check happens here;
    ''' if code compares BeginningAgeCd with EndingAgeCd, it compares strings.
    ''' </summary>
    Public Class ProcessingStandardCategory
        Public Property BeginningAgeCd As String
        Public Property CPS_ID As Guid
        ''' <summary>
        ''' The CD suffix is upper-case here, unlike the Cd used elsewhere. VB ignores the
        ''' difference, but name-based serializers do not.
        ''' </summary>
        Public Property DaysAllowedCD As String
        Public Property DaysAllowedExtendedCD As String
        Public Property EndingAgeCd As String
        Public Property HomelessMigrantCd As String
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property ModifyDt As Date
        Public Property ModifyStfpID As Guid
        Public Property ParticipantTypeCd As String
        Public Property WalkInCd As String
    End Class

    ''' <summary>
    ''' Holds ProcessingStandard rows, each nesting its categories, plus ServiceMessages.
    ''' </summary>
    Public Class ProcessingStandardsDataSetEntity
        Public Property SessionID As Guid
        Public Property ProcessingStandardDeletedList As ProcessingStandard()
        Public Property ProcessingStandardList As ProcessingStandard()
        Public Property ServiceMessages As String()
    End Class

    ''' <summary>
    ''' Current/deleted pair of ProgramType rows.
    ''' </summary>
    Public Class ProgramParticipationDatasetEntity
        Public Property SessionID As Guid
        Public Property ProgramTypeDeletedList As ProgramType()
        Public Property ProgramTypeList As ProgramType()
    End Class

    ''' <summary>
    ''' NutritionIn is a lone Boolean; Name and Status are unchecked strings.
    ''' </summary>
    Public Class ProgramType
        Public Property DisplaySeqNr As Integer
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property ModifyDt As Date
        Public Property ModifyStfpID As Guid
        Public Property Name As String
        Public Property NutritionIn As Boolean
        Public Property Status As String
    End Class

    ''' <summary>
    ''' SingleAnsIn is only a flag. Nothing here limits the answer arrays to one item when it is
    ''' True.
    ''' </summary>
    Public Class QuestionReadonly
        Public Property Description As String
        Public Property ID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property QuestionNr As Integer
        Public Property SingleAnsIn As Boolean
        Public Property Status As String
        Public Property Sur_ID As Guid
        Public Property AnswerReadonlyDeletedList As AnswerReadonly()
        Public Property AnswerReadonlyList As AnswerReadonly()
    End Class

    ''' <summary>
    ''' Holds ParticipantRiskCode rows, each nesting its priority rows.
    ''' </summary>
    Public Class RiskDatasetEntity
        Public Property SessionID As Guid
        Public Property ParticipantRiskCodeDeletedList As ParticipantRiskCode()
        Public Property ParticipantRiskCodeList As ParticipantRiskCode()
    End Class

    ''' <summary>
    ''' The editable counterpart of SerializedInventoryCategoryReadOnly. It has the same data fields
    ''' plus the insert and modify audit fields, and it nests SerializedInventoryType instead of the
    ''' read-only type; this code has no conversion between the two.
    ''' </summary>
    Public Class SerializedInventoryCategory
        Public Property BFEquipmentIn As Boolean
        Public Property DisplaySeqNr As Integer
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property ModifyDt As Date
        Public Property ModifyStfpID As Guid
        Public Property Name As String
        Public Property Status As String
        Public Property SerializedInventoryTypeDeletedList As SerializedInventoryType()
        Public Property SerializedInventoryTypeList As SerializedInventoryType()
    End Class

    ''' <summary>
    ''' Same data fields as SerializedInventoryCategory without the audit fields. Its children go
    ''' one level deeper, through types and items to item history.
    ''' </summary>
    Public Class SerializedInventoryCategoryReadOnly
        Public Property BFEquipmentIn As Boolean
        Public Property DisplaySeqNr As Integer
        Public Property ID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property Name As String
        Public Property Status As String
        Public Property SerializedInventoryTypeReadOnlyDeletedList As SerializedInventoryTypeReadOnly()
        Public Property SerializedInventoryTypeReadOnlyList As SerializedInventoryTypeReadOnly()
    End Class

    ''' <summary>
    ''' Entry point for the editable serialized-inventory tree: categories, then types.
    ''' </summary>
    Public Class SerializedInventoryDatasetEntity
        Public Property SessionID As Guid
        Public Property SerializedInventoryCategoryDeletedList As SerializedInventoryCategory()
        Public Property SerializedInventoryCategoryList As SerializedInventoryCategory()
    End Class

    ''' <summary>
    ''' The bottom level of the read-only serialized tree. RecordedDt is a plain Date, and SII_ID is
    ''' not checked against the owning item.
    ''' </summary>
    Public Class SerializedInventoryItemHistoryReadOnly
        Public Property ID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property RecordedDt As Date
        Public Property SII_ID As Guid
        Public Property TransactionTypeCd As String
    End Class

    ''' <summary>
    ''' InventoryNr and ProductSerialNr are Integer, so leading zeros and letters cannot be kept and
    ''' values above 2,147,483,647 do not fit.
    ''' </summary>
    Public Class SerializedInventoryItemReadOnly
        Public Property Cln_ID As Guid
        Public Property Description As String
        Public Property ID As Guid
        Public Property InventoryNr As Integer
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property LA_ID As Guid
        Public Property ProductSerialNr As Integer
        Public Property RecordedDt As Date
        ''' <summary>
        ''' A free String, distinct from the Guid fields around it; it may be Nothing.
        ''' </summary>
        Public Property RentalCompany As String
        Public Property SIT_ID As Guid
        Public Property SerializedInventoryItemHistoryReadOnlyDeletedList As SerializedInventoryItemHistoryReadOnly()
        Public Property SerializedInventoryItemHistoryReadOnlyList As SerializedInventoryItemHistoryReadOnly()
    End Class

    ''' <summary>
    ''' Editable type row with audit fields; SIC_ID is a plain Guid with no link check.
    ''' </summary>
    Public Class SerializedInventoryType
        Public Property Description As String
        Public Property DisplaySeqNr As Integer
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property ModifyDt As Date
        Public Property ModifyStfpID As Guid
        Public Property SIC_ID As Guid
        Public Property Status As String
    End Class

    ''' <summary>
    ''' The middle level of the read-only serialized tree; it nests SerializedInventoryItemReadOnly
    ''' rows.
    ''' </summary>
    Public Class SerializedInventoryTypeReadOnly
        Public Property Description As String
        Public Property DisplaySeqNr As Integer
        Public Property ID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property SIC_ID As Guid
        Public Property Status As String
        Public Property SerializedInventoryItemReadOnlyDeletedList As SerializedInventoryItemReadOnly()
        Public Property SerializedInventoryItemReadOnlyList As SerializedInventoryItemReadOnly()
    End Class

    ''' <summary>
    ''' Entry point for the four-level read-only serialized tree, plus ServiceMessages.
    ''' </summary>
    Public Class SerializedInvReadOnlyDatasetEntity
        Public Property SessionID As Guid
        Public Property SerializedInventoryCategoryReadOnlyDeletedList As SerializedInventoryCategoryReadOnly()
        Public Property SerializedInventoryCategoryReadOnlyList As SerializedInventoryCategoryReadOnly()
        Public Property ServiceMessages As String()
    End Class

    ''' <summary>
    ''' EffectiveDt and RecordedDt are plain Dates, while EndDt may be Nothing. Overlapping prompts
    ''' for the same SignatureTypeCd and OutputLanguageCd are not prevented here.
    ''' </summary>
    Public Class SignaturePadPromptReadonly
        Public Property DisplayText As String
        Public Property EffectiveDt As Date
        Public Property EndDt As Date?
        Public Property ID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property OutputLanguageCd As String
        Public Property RecordedDt As Date
        Public Property SignatureTypeCd As String
    End Class

    ''' <summary>
    ''' Lists ServiceMessages first and then the row arrays; the order carries no meaning in VB.
    ''' </summary>
    Public Class SignaturePadPromptReadonlyDatasetEntity
        Public Property SessionID As Guid
        Public Property ServiceMessages As String()
        Public Property SignaturePadPromptReadonlyDeletedList As SignaturePadPromptReadonly()
        Public Property SignaturePadPromptReadonlyList As SignaturePadPromptReadonly()
    End Class

    ''' <summary>
    ''' The top of the UserDatasetEntity tree. It nests ClinicStaff rows, which in turn nest roles,
    ''' and separately nests UserClinics rows; the two collections are not cross-checked.
    ''' </summary>
    Public Class StaffPerson
        Public Property CacheNr As Integer
        Public Property EmailAddress As String
        Public Property EncrAppPassword As String
        Public Property FirstName As String
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property JobTitleCd As String
        ''' <summary>
        ''' LastLogonDt and PWExpirationDt are plain Dates, while LastPWChgDt and UpdateDt are Date?
        ''' and may be Nothing.
        ''' </summary>
        Public Property LastLogonDt As Date
        Public Property LastName As String
        Public Property LastNameSuffix As String
        Public Property LastPWChgDt As Date?
        ''' <summary>
        ''' A plain Integer with no bound, so this class neither caps it nor changes PWLockedIn when
        ''' it grows.
        ''' </summary>
        Public Property LogonAttemptsNr As Integer
        Public Property MiddleInitial As String
        Public Property ModifyDt As Date
        Public Property ModifyStfpID As Guid
        ''' <summary>
        ''' Three separate String slots rather than an array, so shifting values between them is
        ''' left to the caller.
        ''' </summary>
        Public Property PrevPassword1 As String
        Public Property PrevPassword2 As String
        Public Property PrevPassword3 As String
        Public Property PWExpirationDt As Date
        Public Property PWLockedIn As Boolean
        Public Property PWResetIn As Boolean
        Public Property StaffTypeCd As String
        Public Property Status As String
        Public Property UpdateDt As Date?
        Public Property UpdateStfpId As Guid
        Public Property UserID As String
        Public Property ClinicStaffDeletedList As ClinicStaff()
        Public Property ClinicStaffList As ClinicStaff()
        Public Property UserClinicsDeletedList As UserClinics()
        Public Property UserClinicsList As UserClinics()
    End Class

    ''' <summary>
    ''' Holds two unrelated array pairs, CompetencyType rows and TimeStudyActivityType rows, under
    ''' one SessionID.
    ''' </summary>
    Public Class StaffSetupDatasetEntity
        Public Property SessionID As Guid
        Public Property CompetencyTypeDeletedList As CompetencyType()
        Public Property CompetencyTypeList As CompetencyType()
        Public Property TimeStudyActivityTypeDeletedList As TimeStudyActivityType()
        Public Property TimeStudyActivityTypeList As TimeStudyActivityType()
    End Class

    ''' <summary>
    ''' StateAbbreviation is an unchecked String, with no length limit or casing rule.
    ''' </summary>
    Public Class StateReadOnly
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property Name As String
        Public Property StateAbbreviation As String
        Public Property Status As String
    End Class

    ''' <summary>
    ''' BeginDt and EndDt are both Date? and either may be Nothing. Nothing keeps BeginDt before
    ''' EndDt.
    ''' </summary>
    Public Class SurveyReadonly
        Public Property BeginDt As Date?
        Public Property Cln_ID As Guid
        Public Property EndDt As Date?
        Public Property ID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property LA_ID As Guid
        Public Property Status As String
        Public Property TitleDc As String
        Public Property QuestionReadonlyDeletedList As QuestionReadonly()
        Public Property QuestionReadonlyList As QuestionReadonly()
    End Class

    ''' <summary>
    ''' Holds SurveyReadonly rows, each nesting questions and answers, plus ServiceMessages.
    ''' </summary>
    Public Class SurveyReadonlyDatasetEntity
        Public Property SessionID As Guid
        Public Property ServiceMessages As String()
        Public Property SurveyReadonlyDeletedList As SurveyReadonly()
        Public Property SurveyReadonlyList As SurveyReadonly()
    End Class

    ''' <summary>
    ''' Holds a value in several typed slots beside ParameterTypeCd: CharacterValue, DecimalValue,
    ''' IntegerValue and the PairMin/PairMax pair. The class neither picks a slot nor clears the
    ''' others, so more than one can be set at once.
    ''' </summary>
    Public Class SystemParameter
        Public Property CanEditIn As Boolean
        Public Property CharacterValue As String
        ''' <summary>
        ''' Non-nullable, so an unset DecimalValue reads as 0, unlike IntegerValue, PairMax and
        ''' PairMin, which read as Nothing.
        ''' </summary>
        Public Property DecimalValue As Decimal
        Public Property Description As String
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property IntegerValue As Integer?
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property ModifyDt As Date
        Public Property ModifyStfpID As Guid
        Public Property Name As String
        ''' <summary>
        ''' Nothing checks that PairMin is at or below PairMax; a pair of 10 and 5 is stored as
        ''' given.
        ''' </summary>
        Public Property PairMax As Decimal?
        Public Property PairMin As Decimal?
        Public Property ParameterTypeCd As String
    End Class

    ''' <summary>
    ''' Holds SystemParameter rows and an EntityException slot that XmlSerializer leaves out.
    ''' </summary>
    Public Class SystemParametersEntity
        ''' <summary>
        ''' Ignored by XmlSerializer, so the exception exists only on the in-memory object.
        ''' </summary>
        <Xml.Serialization.XmlIgnore()> _
        Public Property EntityException As Exception
        Public Property SessionID As Guid
        Public Property SystemParameterDeletedList As SystemParameter()
        Public Property SystemParameterList As SystemParameter()
    End Class

    ''' <summary>
    ''' The editable row carries InsertDt and InsertStfpID; TimeStudyActivityTypeReadOnly repeats
    ''' the other fields without these two.
    ''' </summary>
    Public Class TimeStudyActivityType
        Public Property CostCategoryCd As String
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property LongDescription As String
        ''' <summary>
        ''' A lone Boolean; StaffTypeCd and CostCategoryCd are unchecked strings.
        ''' </summary>
        Public Property NonSchActIn As Boolean
        Public Property ShortDescription As String
        Public Property StaffTypeCd As String
        Public Property Status As String
    End Class

    ''' <summary>
    ''' Same fields as TimeStudyActivityType minus the insert audit fields; this code has no
    ''' conversion between the two.
    ''' </summary>
    Public Class TimeStudyActivityTypeReadOnly
        Public Property CostCategoryCd As String
        Public Property ID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property LongDescription As String
        Public Property NonSchActIn As Boolean
        Public Property ShortDescription As String
        Public Property StaffTypeCd As String
        Public Property Status As String
    End Class

    ''' <summary>
    ''' Current/deleted pair of TimeStudyActivityTypeReadOnly rows.
    ''' </summary>
    Public Class TimeStudyActivityTypeReadOnlyDatasetEntity
        Public Property SessionID As Guid
        Public Property TimeStudyActivityTypeReadOnlyDeletedList As TimeStudyActivityTypeReadOnly()
        Public Property TimeStudyActivityTypeReadOnlyList As TimeStudyActivityTypeReadOnly()
    End Class

    ''' <summary>
    ''' StartDt, EndDt and SubmissionDeadlineDt are all plain Dates with no ordering check, so a
    ''' deadline before the start is stored as given.
    ''' </summary>
    Public Class TimeStudyReadOnly
        Public Property EndDt As Date
        Public Property FTEDefinitionNr As Integer
        Public Property ID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property LA_ID As Guid
        Public Property StartDt As Date
        Public Property Status As String
        Public Property SubmissionDeadlineDt As Date
    End Class

    ''' <summary>
    ''' Current/deleted pair of TimeStudyReadOnly rows.
    ''' </summary>
    Public Class TimeStudyReadOnlyDatasetEntity
        Public Property SessionID As Guid
        Public Property TimeStudyReadOnlyDeletedList As TimeStudyReadOnly()
        Public Property TimeStudyReadOnlyList As TimeStudyReadOnly()
    End Class

    ''' <summary>
    ''' Holds UIOutputImage rows, whose byte payloads travel inside the arrays.
    ''' </summary>
    Public Class UIImagesDatasetEntity
        Public Property SessionID As Guid
        Public Property UIOutputImageDeletedList As UIOutputImage()
        Public Property UIOutputImageList As UIOutputImage()
    End Class

    ''' <summary>
    ''' InsertStfpId ends in a lower-case d, unlike InsertStfpID elsewhere; VB ignores the
    ''' difference, but name-based serializers do not.
    ''' </summary>
    Public Class UIOutputImage
        Public Property ID As Guid
        Public Property ImageTypeCd As String
        Public Property InsertDt As Date
        Public Property InsertStfpId As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        ''' <summary>
        ''' XmlSerializer writes a Byte array as base64 text, so the encoded form is about a third
        ''' larger than the raw bytes. A Nothing array and a zero-length array are distinct values.
        ''' </summary>
        Public Property OutputImage As Byte()
    End Class

    ''' <summary>
    ''' Current/deleted pair of UIOutputTemplateReadOnly rows.
    ''' </summary>
    Public Class UIOutputTemplateDatasetEntity
        Public Property SessionID As Guid
        Public Property UIOutputTemplateReadOnlyDeletedList As UIOutputTemplateReadOnly()
        Public Property UIOutputTemplateReadOnlyList As UIOutputTemplateReadOnly()
    End Class

    ''' <summary>
    ''' Has no ID property. Rows carry only Name and CSListingCd, and nothing keeps Name unique
    ''' within an array.
    ''' </summary>
    Public Class UIOutputTemplateReadOnly
        Public Property CSListingCd As String
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property Name As String
    End Class

    ''' <summary>
    ''' Repeats several ClinicList fields, including the effective and end dates, in a separate
    ''' type; changes to one do not reach the other. StfP_ID is not checked against the owning
    ''' StaffPerson.
    ''' </summary>
    Public Class UserClinics
        Public Property FFClinicID As Guid
        Public Property FFLocalAgencyID As Guid
        Public Property ID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property LA_ID As Guid
        Public Property Name As String
        Public Property StatusEffectiveDt As Date
        ''' <summary>
        ''' May be Nothing, while StatusEffectiveDt always holds a date.
        ''' </summary>
        Public Property StatusEndDt As Date?
        Public Property StfP_ID As Guid
    End Class

    ''' <summary>
    ''' Entry point for the staff tree: StaffPerson rows, then ClinicStaff and UserClinics under
    ''' each, then ClinicStaffRole under ClinicStaff.
    ''' </summary>
    Public Class UserDatasetEntity
        Public Property SessionID As Guid
        Public Property ServiceMessages As String()
        Public Property StaffPersonDeletedList As StaffPerson()
        Public Property StaffPersonList As StaffPerson()
    End Class

    ''' <summary>
    ''' MinValue and MaxValue are unordered Decimals, so a range of 50 to 10 is accepted. PG_ID is
    ''' not checked against any PeerGroup.
    ''' </summary>
    Public Class VendorPeerGroupCalcRange
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property MaxValue As Decimal
        Public Property MinValue As Decimal
        Public Property ModifyDt As Date
        Public Property ModifyStfpID As Guid
        Public Property PG_ID As Guid
        Public Property PGStoreTypeCd As String
        Public Property RangeTypeCd As String
        Public Property Status As String
        Public Property StoreStructureCd As String
    End Class

    ''' <summary>
    ''' CalcValueCd is a code String, whereas VendorPeerGroupWeight holds its value as the Integer
    ''' CalcValueNr.
    ''' </summary>
    Public Class VendorPeerGroupGeography
        Public Property CalcValueCd As String
        Public Property GeographyTypeCd As String
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property PG_ID As Guid
        Public Property Status As String
    End Class

    ''' <summary>
    ''' Has no PG_ID, unlike the geography and range rows, so its tie to a peer group, if any, is
    ''' not held here.
    ''' </summary>
    Public Class VendorPeerGroupWeight
        Public Property CalcTypeCd As String
        Public Property CalcValueNr As Integer
        Public Property GeographyTypeCd As String
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property Status As String
    End Class

    ''' <summary>
    ''' VSC_ID is not checked against the owning VendorStatusCode's ID; DisplaySeqNr is neither kept
    ''' unique nor used for sorting.
    ''' </summary>
    Public Class VendorStatusChangeCode
        Public Property CanEditIn As Boolean
        Public Property ChangeStatusCd As String
        Public Property ChangeStatusCodeDc As String
        Public Property DisplaySeqNr As Integer
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property ModifyDt As Date
        Public Property ModifyStfpID As Guid
        Public Property Status As String
        Public Property VSC_ID As Guid
    End Class

    ''' <summary>
    ''' SendToBankIn and VendorPayIn are independent Booleans. The class nests its change codes in a
    ''' current/deleted pair.
    ''' </summary>
    Public Class VendorStatusCode
        Public Property DisplaySeqNr As Integer
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property SendToBankIn As Boolean
        Public Property Status As String
        Public Property StatusCodeDc As String
        Public Property VendorPayIn As Boolean
        Public Property VendorStatusCd As String
        Public Property VendorStatusChangeCodeDeletedList As VendorStatusChangeCode()
        Public Property VendorStatusChangeCodeList As VendorStatusChangeCode()
    End Class

    ''' <summary>
    ''' Holds VendorStatusCode rows, each nesting change codes, plus ServiceMessages.
    ''' </summary>
    Public Class VendorStatusCodeDatasetEntity
        Public Property SessionID As Guid
        Public Property ServiceMessages As String()
        Public Property VendorStatusCodeDeletedList As VendorStatusCode()
        Public Property VendorStatusCodeList As VendorStatusCode()
    End Class

    ''' <summary>
    ''' The seven priority flags and five participant flags are all independent Booleans, so any
    ''' mix, including none, is stored. EndDt may be Nothing while EffectiveDt and RecordedDt always
    ''' hold a date.
    ''' </summary>
    Public Class WaitListCriteria
        Public Property BreastfeedingIn As Boolean
        Public Property ChildAgeCd As String
        Public Property ChildIn As Boolean
        Public Property EffectiveDt As Date
        Public Property EndDt As Date?
        Public Property ID As Guid
        ''' <summary>
        ''' An Integer with no range check; zero or negative values pass through.
        ''' </summary>
        Public Property IncomeLevelNr As Integer
        Public Property InfantIn As Boolean
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
        Public Property LA_ID As Guid
        Public Property ModifyDt As Date
        Public Property ModifyStfpID As Guid
        Public Property NotBreastfeedingIn As Boolean
        Public Property PregnantIn As Boolean
        Public Property Priority1In As Boolean
        Public Property Priority2In As Boolean
        Public Property Priority3In As Boolean
        Public Property Priority4In As Boolean
        Public Property Priority5In As Boolean
        Public Property Priority6In As Boolean
        Public Property Priority7In As Boolean
        Public Property RecordedDt As Date
    End Class

    ''' <summary>
    ''' Holds WaitListCriteria rows plus ServiceMessages; overlapping date ranges for one LA_ID are
    ''' not prevented.
    ''' </summary>
    Public Class WaitlistDatasetEntity
        Public Property SessionID As Guid
        Public Property ServiceMessages As String()
        Public Property WaitListCriteriaDeletedList As WaitListCriteria()
        Public Property WaitListCriteriaList As WaitListCriteria()
    End Class

    ''' <summary>
    ''' Current/deleted pair of AppointmentDuration rows.
    ''' </summary>
    Public Class WICAppointmentDetailsDataSetEntity
        Public Property SessionID As Guid
        Public Property AppointmentDurationDeletedList As AppointmentDuration()
        Public Property AppointmentDurationList As AppointmentDuration()
    End Class

    ''' <summary>
    ''' Minimal row with only an ID, a Name and the two change flags.
    ''' </summary>
    Public Class BFPCReadonly
        Public Property ID As Guid
        Public Property Name As String
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
    End Class

    ''' <summary>
    ''' Declares the current array before the deleted one; the two remain independent arrays of the
    ''' same type.
    ''' </summary>
    Public Class BFPCReadOnlyDatasetEntity
        Public Property SessionID As Guid
        Public Property BFPCReadonlyList As BFPCReadonly()
        Public Property BFPCReadonlyDeletedList As BFPCReadonly()
    End Class

    ''' <summary>
    ''' Minimal row; Description may be Nothing and is not checked for uniqueness.
    ''' </summary>
    Public Class BFPCDocType
        Public Property ID As Guid
        Public Property Description As String
        Public Property isChanged As Boolean
        Public Property isNew As Boolean
    End Class

    ''' <summary>
    ''' Current/deleted pair of BFPCDocType rows under one SessionID.
    ''' </summary>
    Public Class BFPCDocumentationDatasetEntity
        Public Property SessionID As Guid
        Public Property BFPCDocTypeList As BFPCDocType()
        Public Property BFPCDocTypeDeletedList As BFPCDocType()
    End Class

End Namespace
