Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace TALMEBEX.CodeController.Interface.BusinessEntities

    <Serializable()> _
    Public Class cCode
        Inherits cWICBusinessObject

        Public Property AssignedCd As String
        Public Property CanEditIn As Boolean
        Public Property CT_ID As Guid
        Public Property DisplaySeqNr As Integer
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property LongDc As String
        ''' <summary>
        ''' ModifiedDate is a String while ModifyDt is a Date; this class does not keep them in
        ''' step, so setting one leaves the other unchanged.
        ''' </summary>
        Public Property ModifiedDate As String
        Public Property ModifiedUserName As String
        Public Property ModifyDt As Date
        Public Property ModifyStfpID As Guid
        Public Property Status As String
        ''' <summary>
        ''' Each code holds its own foreign-language lists, so a cCodeType, cCode,
        ''' cCodeForeignLanguage tree nests three levels, and serializing the parent writes all of
        ''' them.
        ''' </summary>
        Public Property cCodeForeignLanguageDeletedList As New ClientList(Of cCodeForeignLanguage)
        Public Property cCodeForeignLanguageList As New ClientList(Of cCodeForeignLanguage)
    End Class

    <Serializable()> _
    Public Class cCodeForeignLanguage
        Inherits cWICBusinessObject

        Public Property Code_ID As Guid
        Public Property ID As Guid
        ''' <summary>
        ''' VB names are case-insensitive, so code can refer to Insertdt as InsertDt, but
        ''' serialization stores the backing field under the spelling declared here.
        ''' </summary>
        Public Property Insertdt As Date
        Public Property InsertStfpID As Guid
        Public Property LocalInsertDt As Date
        Public Property LocalModifiedDate As String
        Public Property LocalModifiedDt As Date
        Public Property LongDC As String
        Public Property ModifiedDate As String
        Public Property ModifiedUserName As String
        Public Property ModifyDt As Date
        Public Property ModifyStfpID As Guid
        Public Property OutputLanguageCd As String
    End Class

    <Serializable()> _
    Public Class cCodeType
        Inherits cWICBusinessObject

        ''' <summary>
        ''' CanEditCd on the type is a String, while each cCode has its own Boolean CanEditIn; the
        ''' class does not tie the two together.
        ''' </summary>
        Public Property CanEditCd As String
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property LongDc As String
        Public Property ShortDc As String
        Public Property cCodeDeletedList As New ClientList(Of cCode)
        Public Property cCodeList As New ClientList(Of cCode)
    End Class

    <Serializable()> _
    Public Class cListManagementDatasetEntity
        ''' <summary>
        ''' The dataset's top-level list holds code types, and each type carries its own codes.
        ''' </summary>
        Public Property cCodeTypeDeletedList As New ClientList(Of cCodeType)
        Public Property cCodeTypeList As New ClientList(Of cCodeType)
        Public Property cServiceMessages As New ClientList(Of String)
    End Class

End Namespace
