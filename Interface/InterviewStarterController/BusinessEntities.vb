Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace TALMEBEX.InterviewStarterController.Interface.BusinessEntities

    ''' <summary>
    ''' ModifiedDate is a String, while ModifyDt, LocalModifiedDt and LocalInsertDt are Dates.
    ''' Nothing in the class keeps them in step, and a FindFirstInTheList criterion on ModifiedDate
    ''' must be a String to match.
    ''' </summary>
    <Serializable()> _
    Public Class cInterviewStarter
        Inherits cWICBusinessObject

        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property LocalInsertDt As Date
        Public Property LocalModifiedDt As Date
        Public Property ModifiedDate As String
        Public Property ModifiedUserName As String
        Public Property ModifyDt As Date
        Public Property ModifyStfpID As Guid
        Public Property PartTypeCd As String
        Public Property SectionCd As String
        Public Property StarterText As String
    End Class

    <Serializable()> _
    Public Class cInterviewStartersDatasetEntity
        ''' <summary>
        ''' Both lists start empty with the entity rather than as Nothing.
        ''' </summary>
        Public Property cInterviewStarterDeletedList As New ClientList(Of cInterviewStarter)
        Public Property cInterviewStarterList As New ClientList(Of cInterviewStarter)
    End Class

End Namespace
