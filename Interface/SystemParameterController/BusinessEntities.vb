Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace TALMEBEX.SystemParameterController.Interface.BusinessEntities

    <Serializable()> _
    Public Class cSystemParameter
        Inherits cWICBusinessObject

        Public Property CanEditIn As Boolean
        Public Property CharacterValue As String
        Public Property DecimalValue As Decimal
        Public Property Description As String
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        ''' <summary>
        ''' IntegerValue, PairMax and PairMin are nullable, but DecimalValue is not. An unset
        ''' DecimalValue reads as 0 rather than Nothing, so zero and absent cannot be told apart.
        ''' </summary>
        Public Property IntegerValue As Integer?
        ''' <summary>
        ''' ModifiedDate is a String, separate from the Date-typed ModifyDt, and nothing here keeps
        ''' the two in step.
        ''' </summary>
        Public Property ModifiedDate As String
        Public Property ModifiedUserName As String
        Public Property ModifyDt As Date
        Public Property ModifyStfpID As Guid
        Public Property Name As String
        Public Property PairMax As Decimal?
        Public Property PairMin As Decimal?
        Public Property ParameterTypeCd As String
    End Class

    <Serializable()> _
    Public Class cSystemParametersEntity
        ''' <summary>
        ''' Serializing this entity also serializes any exception stored here, so the stored
        ''' exception's type must itself be serializable.
        ''' </summary>
        Public Property EntityException As Exception
        Public Property cSystemParameterDeletedList As New ClientList(Of cSystemParameter)
        Public Property cSystemParameterList As New ClientList(Of cSystemParameter)
    End Class

End Namespace
