' Maps a code's foreign-language description between the client business entity and the service
' BusinessObjects type. BusinessToService copies the change flags and every field into a new
' service object, passing the audit fields through as the client holds them. ServiceToBusiness
' copies each field back and records the loaded value under its property name in OriginalValues.
' It also derives local-time values and display strings from the insert and modify dates.
Imports TALMEBEX.CodeController.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects


Namespace EntityTranslators
    Public Class CodeForeignLanguageTranslator
        Inherits EntityMapperTranslator(Of cCodeForeignLanguage, CodeForeignLanguage)

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(stfpId As Guid, users As Dictionary(Of Guid, String))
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
                                                       value As cCodeForeignLanguage) As CodeForeignLanguage
            Dim newForeignLanguage As New CodeForeignLanguage
            ' The client's isNew and isChanged flags travel with the service object, so the
            ' receiving side sees the same edit state the user produced.
            newForeignLanguage.isNew = value.isNew
            newForeignLanguage.isChanged = value.isChanged

            newForeignLanguage.ID = value.ID
            newForeignLanguage.Code_ID = value.Code_ID
            newForeignLanguage.OutputLanguageCd = value.OutputLanguageCd
            newForeignLanguage.LongDC = value.LongDC
            newForeignLanguage.InsertStfpID = value.InsertStfpID
            newForeignLanguage.Insertdt = value.Insertdt

            ' Whether or not the entry is marked changed, ModifyStfpID and ModifyDt come from the
            ' client value; unlike CodeTranslator, no staff id or clock time is stamped here.
            If value.isChanged Then
                newForeignLanguage.ModifyStfpID = value.ModifyStfpID
            Else
                newForeignLanguage.ModifyStfpID = value.ModifyStfpID
            End If

            If value.isChanged Then
                newForeignLanguage.ModifyDt = value.ModifyDt
            Else
                newForeignLanguage.ModifyDt = value.ModifyDt
            End If

            Return newForeignLanguage
        End Function

        Protected Overrides Function ServiceToBusiness(service As IEntityTranslatorService,
                                                       value As CodeForeignLanguage) As cCodeForeignLanguage
            Dim rtnedFL As New cCodeForeignLanguage

            ' OriginalValues is emptied first so the snapshot holds only the entries added below,
            ' one per property, keyed by the property name.
            rtnedFL.OriginalValues.Clear()

            rtnedFL.ID = value.ID
            rtnedFL.OriginalValues.Add("ID", value.ID)

            rtnedFL.Code_ID = value.Code_ID
            rtnedFL.OriginalValues.Add("Code_ID", value.Code_ID)

            rtnedFL.OutputLanguageCd = value.OutputLanguageCd
            rtnedFL.OriginalValues.Add("OutputLanguageCd", value.OutputLanguageCd)

            rtnedFL.LongDC = value.LongDC
            rtnedFL.OriginalValues.Add("LongDC", value.LongDC)

            rtnedFL.InsertStfpID = value.InsertStfpID
            rtnedFL.OriginalValues.Add("InsertStfpID", value.InsertStfpID)

            rtnedFL.Insertdt = value.Insertdt
            rtnedFL.OriginalValues.Add("Insertdt", value.Insertdt)
            ' ToLocalTime converts with the machine's time zone; a value whose Kind is Unspecified
            ' is treated as UTC, and one already marked Local is returned unchanged.
            rtnedFL.LocalInsertDt = value.Insertdt.ToLocalTime

            rtnedFL.ModifyStfpID = value.ModifyStfpID
            rtnedFL.OriginalValues.Add("ModifyStfpID", value.ModifyStfpID)
            rtnedFL.ModifiedUserName = String.Empty

            rtnedFL.ModifyDt = value.ModifyDt
            rtnedFL.OriginalValues.Add("ModifyDt", value.ModifyDt)
            ' ModifiedDate formats the date as received, while LocalModifiedDate formats it after
            ' conversion to local time, so the two strings can differ by a day near midnight. Each
            ' "/" in the format is written as the current culture's date separator.
            rtnedFL.ModifiedDate = value.ModifyDt.ToString("MM/dd/yyyy")
            rtnedFL.LocalModifiedDt = value.ModifyDt.ToLocalTime
            rtnedFL.LocalModifiedDate = value.ModifyDt.ToLocalTime.ToString("MM/dd/yyyy")

            Return rtnedFL
        End Function
    End Class
End Namespace
