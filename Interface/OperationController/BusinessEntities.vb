Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace TALMEBEX.OperationController.Interface.BusinessEntities

    ''' <summary>
    ''' InsertDt and LocalInsertDt are separate Dates, and the class fills neither. Like every
    ''' property here, they are plain auto-properties that set no isChanged flag.
    ''' </summary>
    <Serializable()> _
    Public Class cCompetencyType
        Inherits cWICBusinessObject

        Public Property Description As String
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property LocalInsertDt As Date
        ''' <summary>
        ''' StaffTypeCd and Status are strings matched case-sensitively by FindFirstInTheList, so
        ''' "a" and "A" count as different codes.
        ''' </summary>
        Public Property StaffTypeCd As String
        Public Property Status As String
        Public Property Title As String
    End Class

    ''' <summary>
    ''' Non-serialized inventory nests three levels deep: the dataset holds categories, categories
    ''' hold types, and types hold levels. Each list is created with its parent, so an empty level
    ''' is an empty list, not Nothing.
    ''' </summary>
    <Serializable()> _
    Public Class cNonSerializedInventoryCategoryReadonly
        Inherits cWICBusinessObject

        ''' <summary>
        ''' BFEquipmentIn is a Boolean, so a FindFirstInTheList criterion of the String "True" never
        ''' matches it; only the Boolean True does.
        ''' </summary>
        Public Property BFEquipmentIn As Boolean
        Public Property DisplaySeqNr As Integer
        Public Property ID As Guid
        Public Property Name As String
        Public Property Status As String
        Public Property cNonSerializedInventoryTypeReadonlyDeletedList As New ClientList(Of cNonSerializedInventoryTypeReadonly)
        Public Property cNonSerializedInventoryTypeReadonlyList As New ClientList(Of cNonSerializedInventoryTypeReadonly)
    End Class

    <Serializable()> _
    Public Class cNonSerializedInventoryLevelReadonly
        Inherits cWICBusinessObject

        ''' <summary>
        ''' Cln_ID, LA_ID and NSIT_ID are plain Guid values. Nothing here checks them against the ID
        ''' of the type whose list holds the level.
        ''' </summary>
        Public Property Cln_ID As Guid
        Public Property ID As Guid
        Public Property LA_ID As Guid
        Public Property NSIT_ID As Guid
    End Class

    <Serializable()> _
    Public Class cNonSerializedInventoryTypeReadonly
        Inherits cWICBusinessObject

        Public Property Description As String
        Public Property DisplaySeqNr As Integer
        Public Property ID As Guid
        ''' <summary>
        ''' NSIC_ID is a plain Guid that nothing here keeps in step with the ID of the parent
        ''' category.
        ''' </summary>
        Public Property NSIC_ID As Guid
        Public Property StateIn As Boolean
        Public Property Status As String
        Public Property cNonSerializedInventoryLevelReadonlyDeletedList As New ClientList(Of cNonSerializedInventoryLevelReadonly)
        Public Property cNonSerializedInventoryLevelReadonlyList As New ClientList(Of cNonSerializedInventoryLevelReadonly)
    End Class

    ''' <summary>
    ''' With TranslationResultValid, a service array property named
    ''' NonSerializedInventoryCategoryReadonlyList reads this list. The casing of Readonly must
    ''' match exactly, because GetProperty is case-sensitive.
    ''' </summary>
    <Serializable()> _
    Public Class cNonSerializedInvReadOnlyDatasetEntity
        Public Property cNonSerializedInventoryCategoryReadonlyDeletedList As New ClientList(Of cNonSerializedInventoryCategoryReadonly)
        Public Property cNonSerializedInventoryCategoryReadonlyList As New ClientList(Of cNonSerializedInventoryCategoryReadonly)
    End Class

    ''' <summary>
    ''' Unlike cSerializedInventoryCategoryReadOnly, this class carries insert and modify stamps.
    ''' ModifiedDate is a String beside the Date ModifyDt, and the class keeps none of these stamps
    ''' in step.
    ''' </summary>
    <Serializable()> _
    Public Class cSerializedInventoryCategory
        Inherits cWICBusinessObject

        Public Property BFEquipmentIn As Boolean
        Public Property DisplaySeqNr As Integer
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property LocalInsertDt As Date
        Public Property LocalModifiedDt As Date
        Public Property ModifiedDate As String
        Public Property ModifiedUserName As String
        Public Property ModifyDt As Date
        Public Property ModifyStfpID As Guid
        Public Property Name As String
        Public Property Status As String
        ''' <summary>
        ''' Types nest under the category, so translating a category also needs a translator for
        ''' cSerializedInventoryType.
        ''' </summary>
        Public Property cSerializedInventoryTypeDeletedList As New ClientList(Of cSerializedInventoryType)
        Public Property cSerializedInventoryTypeList As New ClientList(Of cSerializedInventoryType)
    End Class

    ''' <summary>
    ''' The read-only serialized inventory nests four levels deep: category, type, item and item
    ''' history. Translating the dataset needs a translator for each element type, and a missing one
    ''' stops the whole translation with an exception.
    ''' </summary>
    <Serializable()> _
    Public Class cSerializedInventoryCategoryReadOnly
        Inherits cWICBusinessObject

        Public Property BFEquipmentIn As Boolean
        Public Property DisplaySeqNr As Integer
        Public Property ID As Guid
        Public Property Name As String
        Public Property Status As String
        Public Property cSerializedInventoryTypeReadOnlyDeletedList As New ClientList(Of cSerializedInventoryTypeReadOnly)
        Public Property cSerializedInventoryTypeReadOnlyList As New ClientList(Of cSerializedInventoryTypeReadOnly)
    End Class

    ''' <summary>
    ''' This dataset holds only the category list pair. Types are reached through each category's
    ''' own lists.
    ''' </summary>
    <Serializable()> _
    Public Class cSerializedInventoryDatasetEntity
        Public Property cSerializedInventoryCategoryDeletedList As New ClientList(Of cSerializedInventoryCategory)
        Public Property cSerializedInventoryCategoryList As New ClientList(Of cSerializedInventoryCategory)
    End Class

    ''' <summary>
    ''' RecordedDt, RecordedDtAsSaved and RecordedDtDate are three separate Dates, and nothing here
    ''' derives one from another, so each must be set on its own.
    ''' </summary>
    <Serializable()> _
    Public Class cSerializedInventoryItemHistoryReadOnly
        Inherits cWICBusinessObject

        Public Property ID As Guid
        Public Property RecordedDt As Date
        Public Property RecordedDtAsSaved As Date
        Public Property RecordedDtDate As Date
        ''' <summary>
        ''' SII_ID is a plain Guid. Nothing here checks it against the item whose history list holds
        ''' this entry.
        ''' </summary>
        Public Property SII_ID As Guid
        Public Property TransactionTypeCd As String
    End Class

    <Serializable()> _
    Public Class cSerializedInventoryItemReadOnly
        Inherits cWICBusinessObject

        Public Property Cln_ID As Guid
        Public Property Description As String
        Public Property ID As Guid
        ''' <summary>
        ''' InventoryNr and ProductSerialNr are Integers, so a FindFirstInTheList criterion of 12
        ''' matches, but 12L or "12" does not.
        ''' </summary>
        Public Property InventoryNr As Integer
        Public Property LA_ID As Guid
        Public Property ProductSerialNr As Integer
        Public Property RecordedDt As Date
        Public Property RecordedDtAsSaved As Date
        Public Property RecordedDtDate As Date
        Public Property RentalCompany As String
        Public Property SIT_ID As Guid
        Public Property cSerializedInventoryItemHistoryReadOnlyDeletedList As New ClientList(Of cSerializedInventoryItemHistoryReadOnly)
        Public Property cSerializedInventoryItemHistoryReadOnlyList As New ClientList(Of cSerializedInventoryItemHistoryReadOnly)
    End Class

    <Serializable()> _
    Public Class cSerializedInventoryType
        Inherits cWICBusinessObject

        Public Property Description As String
        Public Property DisplaySeqNr As Integer
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property LocalInsertDt As Date
        Public Property LocalModifiedDt As Date
        Public Property ModifiedDate As String
        Public Property ModifiedUserName As String
        Public Property ModifyDt As Date
        Public Property ModifyStfpID As Guid
        ''' <summary>
        ''' SIC_ID is a plain Guid and is not checked against the ID of the category whose list
        ''' holds this type.
        ''' </summary>
        Public Property SIC_ID As Guid
        Public Property Status As String
    End Class

    <Serializable()> _
    Public Class cSerializedInventoryTypeReadOnly
        Inherits cWICBusinessObject

        Public Property Description As String
        Public Property DisplaySeqNr As Integer
        Public Property ID As Guid
        Public Property SIC_ID As Guid
        Public Property Status As String
        ''' <summary>
        ''' Items nest under the type, and history nests under each item. Each of these lists is
        ''' created empty with its parent.
        ''' </summary>
        Public Property cSerializedInventoryItemReadOnlyDeletedList As New ClientList(Of cSerializedInventoryItemReadOnly)
        Public Property cSerializedInventoryItemReadOnlyList As New ClientList(Of cSerializedInventoryItemReadOnly)
    End Class

    <Serializable()> _
    Public Class cSerializedInvReadOnlyDatasetEntity
        Public Property cSerializedInventoryCategoryReadOnlyDeletedList As New ClientList(Of cSerializedInventoryCategoryReadOnly)
        Public Property cSerializedInventoryCategoryReadOnlyList As New ClientList(Of cSerializedInventoryCategoryReadOnly)
        ''' <summary>
        ''' cServiceMessages translates unchanged into a service String array named ServiceMessages,
        ''' because each element is already a String. The category lists go through their registered
        ''' translators.
        ''' </summary>
        Public Property cServiceMessages As New ClientList(Of String)
    End Class

    ''' <summary>
    ''' This dataset holds two independent list pairs, competency types and time study activity
    ''' types, with no nesting between them.
    ''' </summary>
    <Serializable()> _
    Public Class cStaffSetupDatasetEntity
        Public Property cCompetencyTypeDeletedList As New ClientList(Of cCompetencyType)
        Public Property cCompetencyTypeList As New ClientList(Of cCompetencyType)
        Public Property cTimeStudyActivityTypeDeletedList As New ClientList(Of cTimeStudyActivityType)
        Public Property cTimeStudyActivityTypeList As New ClientList(Of cTimeStudyActivityType)
    End Class

    <Serializable()> _
    Public Class cTimeStudyActivityType
        Inherits cWICBusinessObject

        ''' <summary>
        ''' NonSchActIn is a Boolean. CostCategoryCd and StaffTypeCd are strings that
        ''' FindFirstInTheList compares case-sensitively.
        ''' </summary>
        Public Property CostCategoryCd As String
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property LocalInsertDt As Date
        Public Property LongDescription As String
        Public Property NonSchActIn As Boolean
        Public Property ShortDescription As String
        Public Property StaffTypeCd As String
        Public Property Status As String
    End Class

    ''' <summary>
    ''' This class has the same fields as cTimeStudyActivityType without the insert stamps. Neither
    ''' class inherits the other, so each needs its own translator and cannot stand in for the other
    ''' in a translation.
    ''' </summary>
    <Serializable()> _
    Public Class cTimeStudyActivityTypeReadOnly
        Inherits cWICBusinessObject

        Public Property CostCategoryCd As String
        Public Property ID As Guid
        Public Property LongDescription As String
        Public Property NonSchActIn As Boolean
        Public Property ShortDescription As String
        Public Property StaffTypeCd As String
        Public Property Status As String
    End Class

    <Serializable()> _
    Public Class cTimeStudyActivityTypeReadOnlyDatasetEntity
        Public Property cTimeStudyActivityTypeReadOnlyDeletedList As New ClientList(Of cTimeStudyActivityTypeReadOnly)
        Public Property cTimeStudyActivityTypeReadOnlyList As New ClientList(Of cTimeStudyActivityTypeReadOnly)
    End Class

    <Serializable()> _
    Public Class cTimeStudyReadOnly
        Inherits cWICBusinessObject

        ''' <summary>
        ''' StartDt, EndDt and SubmissionDeadlineDt are independent Dates, and nothing here requires
        ''' StartDt to come before EndDt.
        ''' </summary>
        Public Property EndDt As Date
        ''' <summary>
        ''' FTEDefinitionNr is an Integer, so only an Integer criterion matches it.
        ''' </summary>
        Public Property FTEDefinitionNr As Integer
        Public Property ID As Guid
        Public Property LA_ID As Guid
        Public Property StartDt As Date
        Public Property Status As String
        Public Property SubmissionDeadlineDt As Date
    End Class

    <Serializable()> _
    Public Class cTimeStudyReadOnlyDatasetEntity
        ''' <summary>
        ''' Both lists are created with the entity, so an empty result is an empty list, not
        ''' Nothing.
        ''' </summary>
        Public Property cTimeStudyReadOnlyDeletedList As New ClientList(Of cTimeStudyReadOnly)
        Public Property cTimeStudyReadOnlyList As New ClientList(Of cTimeStudyReadOnly)
    End Class

End Namespace
