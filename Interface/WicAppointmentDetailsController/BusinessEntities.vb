Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace TALMEBEX.WicAppointmentDetailsController.Interface.BusinessEntities

    ''' <summary>
    ''' Stores the expected duration for an appointment type at one clinic (Cln_ID).
    ''' ExpectedDurationCd is a string code, not a count of minutes, so any arithmetic needs a
    ''' conversion elsewhere.
    ''' </summary>
    <Serializable()> _
    Public Class cAppointmentDuration
        Inherits cWICBusinessObject

        Public Property AppointmentTypeCd As String
        Public Property Cln_ID As Guid
        Public Property ExpectedDurationCd As String
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property LocalInsertDt As Date
        Public Property LocalModifiedDt As Date
        Public Property ModifiedDate As String
        Public Property ModifiedUserName As String
        Public Property ModifyDt As Date
        Public Property ModifyStfpID As Guid
        Public Property ShortName As String
    End Class

    ''' <summary>
    ''' This container holds only the live and deleted duration lists and has no service message
    ''' list.
    ''' </summary>
    <Serializable()> _
    Public Class cWICAppointmentDetailsDataSetEntity
        Public Property cAppointmentDurationDeletedList As New ClientList(Of cAppointmentDuration)
        Public Property cAppointmentDurationList As New ClientList(Of cAppointmentDuration)
    End Class

End Namespace
