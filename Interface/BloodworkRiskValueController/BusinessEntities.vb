Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace TALMEBEX.BloodworkRiskValueController.Interface.BusinessEntities

    ''' <summary>
    ''' BinaryFormatter stores each auto-property's hidden backing field by name, so renaming a
    ''' property here stops data written in the older shape from being read back.
    ''' </summary>
    <Serializable()> _
    Public Class cBloodRiskValue
        Inherits cWICBusinessObject

        Public Property AltitudeCd As String
        Public Property BloodCd As String
        ''' <summary>
        ''' The level and count properties are plain Integers, so an unset value reads as 0 rather
        ''' than Nothing.
        ''' </summary>
        Public Property FirstTrimesterLevelNr As Integer
        Public Property ID As Guid
        Public Property InfantUnder1YearNr As Integer
        Public Property InfantUnder2YearNr As Integer
        Public Property InfantUnder5YearNr As Integer
        ''' <summary>
        ''' InsertDt and LocalInsertDt are non-nullable Dates; either one holds Date.MinValue until
        ''' it is set.
        ''' </summary>
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property LocalInsertDt As Date
        Public Property PPOver18LevelNr As Integer
        Public Property PPUnder15LevelNr As Integer
        Public Property PPUnder18LevelNr As Integer
        Public Property SecondTrimesterLevelNr As Integer
        Public Property SmokingCd As String
        Public Property ThirdTrimesterLevelNr As Integer
    End Class

    <Serializable()> _
    Public Class cBloodWorkRiskValueDataSetEntity
        ''' <summary>
        ''' Each instance starts with its own two empty lists.
        ''' </summary>
        Public Property cBloodRiskValueDeletedList As New ClientList(Of cBloodRiskValue)
        Public Property cBloodRiskValueList As New ClientList(Of cBloodRiskValue)
    End Class

End Namespace
