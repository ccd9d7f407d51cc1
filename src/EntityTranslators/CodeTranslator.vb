' Translates a code entry, together with its foreign-language descriptions, between the client
' business entity and the service BusinessObjects type. Outgoing, it copies the fields and change
' flags, stamps the modify audit fields when the client marks the code changed, and hands the
' current and deleted foreign-language lists to the IEntityTranslatorService for element
' conversion. Incoming, it copies each field, records the loaded value in OriginalValues under the
' property name, and wraps the translated child arrays in ClientList instances. The staff id from
' the constructor or StfpID property is used only as the modifier of changed codes.
Imports TALMEBEX.CodeController.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects


Namespace EntityTranslators
    Public Class CodeTranslator
        Inherits EntityMapperTranslator(Of cCode, Code)

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Pass the current staff member's id here, or set StfpID before translating, because
        ''' BusinessToService writes it into ModifyStfpID of every code marked changed.
        ''' </summary>
        Public Sub New(stfpId As Guid)
            MyBase.New()
            _stfpId = stfpId
        End Sub

        Private _stfpId As Guid
        Public Overridable Property StfpID As Guid
            Get
                Return _stfpId
            End Get
            Set(value As Guid)
                _stfpId = value
            End Set
        End Property

        Protected Overrides Function BusinessToService(service As IEntityTranslatorService,
                                                       value As cCode) As Code
            Dim newCode As New Code
            newCode.isNew = value.isNew
            newCode.isChanged = value.isChanged

            newCode.ID = value.ID
            newCode.CT_ID = value.CT_ID
            newCode.AssignedCd = value.AssignedCd
            newCode.DisplaySeqNr = value.DisplaySeqNr
            newCode.CanEditIn = value.CanEditIn
            newCode.LongDc = value.LongDc
            newCode.Status = value.Status
            newCode.InsertStfpID = value.InsertStfpID
            newCode.InsertDt = value.InsertDt

            ' For a changed code the modifier is this translator's StfpID, not the value held on
            ' the client; an unchanged code keeps the ModifyStfpID it was loaded with.
            If value.isChanged Then
                newCode.ModifyStfpID = Me.StfpID
            Else
                newCode.ModifyStfpID = value.ModifyStfpID
            End If

            ' When the client marks the code changed, ModifyDt is set to Date.UtcNow, the UTC clock
            ' at translation time, instead of the client's value. Otherwise the value read from
            ' the service is sent back unchanged.
            If value.isChanged Then
                newCode.ModifyDt = Date.UtcNow
            Else
                newCode.ModifyDt = value.ModifyDt
            End If

            ' Current and deleted foreign-language entries are translated as separate arrays, so
            ' the service receives removed entries apart from the ones still in use.
            newCode.CodeForeignLanguageList = service.Translate(Of CodeForeignLanguage())(value.cCodeForeignLanguageList.ToArray)
            newCode.CodeForeignLanguageDeletedList = service.Translate(Of CodeForeignLanguage())(value.cCodeForeignLanguageDeletedList.ToArray)

            Return newCode
        End Function

        Protected Overrides Function ServiceToBusiness(service As IEntityTranslatorService,
                                                       value As Code) As cCode
            Dim rtnedCode As New cCode

            ' The snapshot is emptied first and then filled with one entry per scalar property,
            ' keyed by the property name; the child lists are not recorded in it.
            rtnedCode.OriginalValues.Clear()

            rtnedCode.ID = value.ID
            rtnedCode.OriginalValues.Add("ID", value.ID)

            rtnedCode.CT_ID = value.CT_ID
            rtnedCode.OriginalValues.Add("CT_ID", value.CT_ID)

            rtnedCode.AssignedCd = value.AssignedCd
            rtnedCode.OriginalValues.Add("AssignedCd", value.AssignedCd)

            rtnedCode.DisplaySeqNr = value.DisplaySeqNr
            rtnedCode.OriginalValues.Add("DisplaySeqNr", value.DisplaySeqNr)

            rtnedCode.CanEditIn = value.CanEditIn
            rtnedCode.OriginalValues.Add("CanEditIn", value.CanEditIn)

            rtnedCode.LongDc = value.LongDc
            rtnedCode.OriginalValues.Add("LongDc", value.LongDc)

            rtnedCode.Status = value.Status
            rtnedCode.OriginalValues.Add("Status", value.Status)

            rtnedCode.InsertStfpID = value.InsertStfpID
            rtnedCode.OriginalValues.Add("InsertStfpID", value.InsertStfpID)

            rtnedCode.InsertDt = value.InsertDt
            rtnedCode.OriginalValues.Add("InsertDt", value.InsertDt)

            rtnedCode.ModifyStfpID = value.ModifyStfpID
            rtnedCode.OriginalValues.Add("ModifyStfpID", value.ModifyStfpID)
            ' ModifiedUserName is left blank; this method does not look up a name for
            ' ModifyStfpID.
            rtnedCode.ModifiedUserName = String.Empty

            rtnedCode.ModifyDt = value.ModifyDt
            rtnedCode.OriginalValues.Add("ModifyDt", value.ModifyDt)
            ' The display date comes from ModifyDt as received, without ToLocalTime, and its "/"
            ' separators follow the current culture.
            rtnedCode.ModifiedDate = value.ModifyDt.ToString("MM/dd/yyyy")

            Dim returnedFLList = service.Translate(Of cCodeForeignLanguage())(value.CodeForeignLanguageList)
            rtnedCode.cCodeForeignLanguageList = New ClientList(Of cCodeForeignLanguage)(returnedFLList)

            Dim returnedFLDeletedList = service.Translate(Of cCodeForeignLanguage())(value.CodeForeignLanguageDeletedList)
            rtnedCode.cCodeForeignLanguageDeletedList = New ClientList(Of cCodeForeignLanguage)(returnedFLDeletedList)

            Return rtnedCode
        End Function
    End Class
End Namespace
