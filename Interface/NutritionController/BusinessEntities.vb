Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace TALMEBEX.NutritionController.Interface.BusinessEntities

    ''' <summary>
    ''' These counseling points are the innermost level of the nesting: topics hold subtopics and
    ''' pamphlets, and subtopics hold these counseling points.
    ''' </summary>
    <Serializable()> _
    Public Class cNutritionEducationCounselingPointReadOnly
        Inherits cWICBusinessObject

        Public Property DisplaySeqNr As Integer
        Public Property ID As Guid
        Public Property Name As String
        ''' <summary>
        ''' NESubTop_ID is a plain Guid. Nothing here keeps it equal to the ID of the subtopic whose
        ''' list holds this item.
        ''' </summary>
        Public Property NESubTop_ID As Guid
        Public Property Status As String
    End Class

    <Serializable()> _
    Public Class cNutritionEducationPamphletReadOnly
        Inherits cWICBusinessObject

        Public Property ID As Guid
        Public Property LA_ID As Guid
        Public Property Name As String
        Public Property NETop_ID As Guid
        Public Property Status As String
        ''' <summary>
        ''' TopicAndPamphlet and TopicName are stored strings. This class does not derive them from
        ''' NETop_ID or Name.
        ''' </summary>
        Public Property TopicAndPamphlet As String
        Public Property TopicName As String
    End Class

    <Serializable()> _
    Public Class cNutritionEducationSubTopicReadOnly
        Inherits cWICBusinessObject

        Public Property DisplaySeqNr As Integer
        Public Property ID As Guid
        Public Property Name As String
        Public Property NETop_ID As Guid
        Public Property Status As String
        ''' <summary>
        ''' As in every entity here, each list is created with the object, so it is empty, not
        ''' Nothing, until it is filled.
        ''' </summary>
        Public Property cNutritionEducationCounselingPointReadOnlyDeletedList As New ClientList(Of cNutritionEducationCounselingPointReadOnly)
        Public Property cNutritionEducationCounselingPointReadOnlyList As New ClientList(Of cNutritionEducationCounselingPointReadOnly)
    End Class

    <Serializable()> _
    Public Class cNutritionEducationTopicReadOnly
        Inherits cWICBusinessObject

        ''' <summary>
        ''' The In flags are independent Booleans, and nothing here requires any of them to be set.
        ''' </summary>
        Public Property BreastfeedingIn As Boolean
        Public Property ChildIn As Boolean
        Public Property DisplaySeqNr As Integer
        Public Property ID As Guid
        Public Property InfantIn As Boolean
        Public Property Name As String
        Public Property NotBreastfeedingIn As Boolean
        Public Property PregnantIn As Boolean
        Public Property Status As String
        Public Property cNutritionEducationPamphletReadOnlyDeletedList As New ClientList(Of cNutritionEducationPamphletReadOnly)
        Public Property cNutritionEducationPamphletReadOnlyList As New ClientList(Of cNutritionEducationPamphletReadOnly)
        Public Property cNutritionEducationSubTopicReadOnlyDeletedList As New ClientList(Of cNutritionEducationSubTopicReadOnly)
        Public Property cNutritionEducationSubTopicReadOnlyList As New ClientList(Of cNutritionEducationSubTopicReadOnly)
    End Class

    ''' <summary>
    ''' Translating this dataset through TranslationResultValid descends level by level: topic to
    ''' subtopic to counseling point, and topic to pamphlet. A translator must therefore be
    ''' registered for each of those element types, or the service throws InvalidOperationException,
    ''' which reaches the caller wrapped in TargetInvocationException.
    ''' </summary>
    <Serializable()> _
    Public Class cNutritionEducationTopicsDatasetEntity
        Public Property cNutritionEducationTopicReadOnlyDeletedList As New ClientList(Of cNutritionEducationTopicReadOnly)
        Public Property cNutritionEducationTopicReadOnlyList As New ClientList(Of cNutritionEducationTopicReadOnly)
        Public Property cPamphletItemsReadOnlyDeletedList As New ClientList(Of cPamphletItemsReadOnly)
        Public Property cPamphletItemsReadOnlyList As New ClientList(Of cPamphletItemsReadOnly)
    End Class

    <Serializable()> _
    Public Class cPamphletItemsReadOnly
        Inherits cWICBusinessObject

        ''' <summary>
        ''' CategoryID and TypeID are Guids, so a FindFirstInTheList criterion must hold a Guid. The
        ''' same Guid written as a String never matches.
        ''' </summary>
        Public Property CategoryID As Guid
        Public Property Description As String
        Public Property DisplaySeqNr As Integer
        Public Property Name As String
        Public Property TypeID As Guid
    End Class

End Namespace
