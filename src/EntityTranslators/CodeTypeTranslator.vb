' Translates a code type and its child codes between the client business entity and the service
' BusinessObjects type, forming the middle level between the list-management dataset and
' individual codes. Each direction copies the scalar fields and passes the current and deleted
' code lists to the IEntityTranslatorService, which converts each code element. Only the insert
' audit fields are mapped at this level; no modify fields are copied or stamped.
Imports TALMEBEX.CodeController.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects


Namespace EntityTranslators
    Public Class CodeTypeTranslator
        Inherits EntityMapperTranslator(Of cCodeType, CodeType)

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
                                                       value As cCodeType) As CodeType
            Dim newCodeType As New CodeType
            ' The client's isNew and isChanged flags are copied as they are; this method stamps no
            ' audit values itself, so StfpID is not read here.
            newCodeType.isNew = value.isNew
            newCodeType.isChanged = value.isChanged

            newCodeType.ID = value.ID
            newCodeType.ShortDc = value.ShortDc
            newCodeType.LongDc = value.LongDc
            newCodeType.CanEditCd = value.CanEditCd
            newCodeType.InsertStfpID = value.InsertStfpID
            newCodeType.InsertDt = value.InsertDt

            ' Child codes are converted through the service rather than field by field here, so a
            ' change to how a single code is mapped belongs in the code's own translation, not in
            ' this method.
            newCodeType.CodeList = service.Translate(Of Code())(value.cCodeList.ToArray)
            newCodeType.CodeDeletedList = service.Translate(Of Code())(value.cCodeDeletedList.ToArray)

            Return newCodeType
        End Function

        Protected Overrides Function ServiceToBusiness(service As IEntityTranslatorService,
                                                       value As CodeType) As cCodeType
            Dim rtnedCT As New cCodeType

            ' OriginalValues is cleared and then given one entry per scalar property under the
            ' property name; the child code lists are not recorded in it.
            rtnedCT.OriginalValues.Clear()

            rtnedCT.ID = value.ID
            rtnedCT.OriginalValues.Add("ID", value.ID)

            rtnedCT.ShortDc = value.ShortDc
            rtnedCT.OriginalValues.Add("ShortDc", value.ShortDc)

            rtnedCT.LongDc = value.LongDc
            rtnedCT.OriginalValues.Add("LongDc", value.LongDc)

            rtnedCT.CanEditCd = value.CanEditCd
            rtnedCT.OriginalValues.Add("CanEditCd", value.CanEditCd)

            rtnedCT.InsertStfpID = value.InsertStfpID
            rtnedCT.OriginalValues.Add("InsertStfpID", value.InsertStfpID)

            rtnedCT.InsertDt = value.InsertDt
            rtnedCT.OriginalValues.Add("InsertDt", value.InsertDt)

            Dim returnedList = service.Translate(Of cCode())(value.CodeList)
            rtnedCT.cCodeList = New ClientList(Of cCode)(returnedList)

            ' Deleted codes come back in their own ClientList, kept apart from the current codes
            ' just as they were sent.
            Dim returnedDeletedList = service.Translate(Of cCode())(value.CodeDeletedList)
            rtnedCT.cCodeDeletedList = New ClientList(Of cCode)(returnedDeletedList)

            Return rtnedCT
        End Function
    End Class
End Namespace
