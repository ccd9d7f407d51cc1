' Maps an EBT message type code between the client business entity and the service BusinessObjects
' type. BusinessToService copies the change flags and the seven data fields into a new service
' object. ServiceToBusiness copies the same fields back and records each loaded value in
' OriginalValues under its property name. No audit fields, child lists or translation service
' calls are involved, so neither method uses its service argument.
Imports TALMEBEX.EBTMessageTypeController.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects


Namespace EntityTranslators
    Public Class EBTMessageTypeCodeTranslator
        Inherits EntityMapperTranslator(Of cEBTMessageTypeCode, EBTMessageTypeCode)

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Keeps the staff id and a reference to the caller's users dictionary, keyed by Guid;
        ''' changes the caller later makes to that dictionary are visible through this field.
        ''' </summary>
        Public Sub New(stfpId As Guid, users As Dictionary(Of Guid, String))
            MyBase.New()
            _stfpId = stfpId
            _users = users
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

        Private _users As Dictionary(Of Guid, String)

        Protected Overrides Function BusinessToService(service As IEntityTranslatorService, value As cEBTMessageTypeCode) As EBTMessageTypeCode
            Dim newCode As New EBTMessageTypeCode
            ' The isNew and isChanged flags carry the client's edit state to the service object
            ' alongside the data fields.
            newCode.isNew = value.isNew
            newCode.isChanged = value.isChanged

            newCode.ID = value.ID
            newCode.EBTMessageTypeCd = value.EBTMessageTypeCd
            newCode.EBTMessageTypeDc = value.EBTMessageTypeDc
            newCode.MessageQueryIn = value.MessageQueryIn
            newCode.MessageResendIn = value.MessageResendIn
            newCode.DisplaySeqNr = value.DisplaySeqNr
            newCode.Status = value.Status

            Return newCode
        End Function

        Protected Overrides Function ServiceToBusiness(service As IEntityTranslatorService, value As EBTMessageTypeCode) As cEBTMessageTypeCode
            Dim rtnedCode As New cEBTMessageTypeCode

            ' The snapshot is emptied and refilled with seven entries, one per property, keyed by
            ' the property name exactly as spelled here.
            rtnedCode.OriginalValues.Clear()

            rtnedCode.ID = value.ID
            rtnedCode.OriginalValues.Add("ID", value.ID)

            rtnedCode.EBTMessageTypeCd = value.EBTMessageTypeCd
            rtnedCode.OriginalValues.Add("EBTMessageTypeCd", value.EBTMessageTypeCd)

            rtnedCode.EBTMessageTypeDc = value.EBTMessageTypeDc
            rtnedCode.OriginalValues.Add("EBTMessageTypeDc", value.EBTMessageTypeDc)

            rtnedCode.MessageQueryIn = value.MessageQueryIn
            rtnedCode.OriginalValues.Add("MessageQueryIn", value.MessageQueryIn)

            rtnedCode.MessageResendIn = value.MessageResendIn
            rtnedCode.OriginalValues.Add("MessageResendIn", value.MessageResendIn)

            rtnedCode.DisplaySeqNr = value.DisplaySeqNr
            rtnedCode.OriginalValues.Add("DisplaySeqNr", value.DisplaySeqNr)

            rtnedCode.Status = value.Status
            rtnedCode.OriginalValues.Add("Status", value.Status)

            Return rtnedCode
        End Function
    End Class

End Namespace
