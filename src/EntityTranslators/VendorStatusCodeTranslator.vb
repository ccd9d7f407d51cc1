' Converts a vendor status code together with its child status change codes in both directions
' between cVendorStatusCode and VendorStatusCode. BusinessToService copies the flat fields and
' sends both child lists, current and deleted, through service.Translate, where each child can be
' stamped with its own dates. Unlike the other record translators, it passes Nothing as the insert
' date to TranslationResultValid. ServiceToBusiness snapshots every scalar field into
' OriginalValues and wraps both translated child arrays in ClientList instances.
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.VendorManagementController.Interface.BusinessEntities
Imports System.Linq

Namespace EntityTranslators
  Public Class VendorStatusCodeTranslator

    Inherits EntityMapperTranslator(Of cVendorStatusCode, VendorStatusCode)

    ''' <summary>
    ''' Per-instance Guid, set by the second constructor or by the StfpID property. The users
    ''' dictionary passed to that constructor is not kept.
    ''' </summary>
    Private _stfpId As Guid

#Region " Properties "

    Public Sub New()

      MyBase.New()

    End Sub

    Public Sub New(ByVal stfpId As Guid, ByVal users As Dictionary(Of Guid, String))

      MyBase.New()

      Me._stfpId = stfpId

    End Sub

    Public Overridable Property StfpID() As Guid
      Get
        Return Me._stfpId
      End Get
      Set(ByVal Value As Guid)
        Me._stfpId = Value
      End Set
    End Property

#End Region

#Region " Methods "

    Protected Overrides Function BusinessToService(ByVal service As TALMEBEX.Infrastructure.Interface.Services.IEntityTranslatorService, ByVal value As cVendorStatusCode) As VendorStatusCode

      With New VendorStatusCode

        .isNew = value.isNew
        .isChanged = value.isChanged
        .ID = value.ID
        .VendorStatusCd = value.VendorStatusCd
        .StatusCodeDc = value.StatusCodeDc
        .SendToBankIn = value.SendToBankIn
        .DisplaySeqNr = value.DisplaySeqNr
        .Status = value.Status
        .VendorPayIn = value.VendorPayIn
        ' Each child list is turned into an array and translated by the service as a whole, so
        ' children marked deleted are sent along with the parent.
        .VendorStatusChangeCodeList = service.Translate(Of VendorStatusChangeCode())(value.cVendorStatusChangeCodeList.ToArray)
        .VendorStatusChangeCodeDeletedList = service.Translate(Of VendorStatusChangeCode())(value.cVendorStatusChangeCodeDeletedList.ToArray)

        ' The base class receives Nothing in place of an insert date. No insert stamp is set on
        ' the outgoing code here.
        Return Me.TranslationResultValid(.ID, value, Nothing, service)

      End With

    End Function

    Protected Overrides Function ServiceToBusiness(ByVal service As TALMEBEX.Infrastructure.Interface.Services.IEntityTranslatorService, ByVal value As VendorStatusCode) As cVendorStatusCode

      Dim result As New cVendorStatusCode

      With result

        ' The snapshot starts empty, and keys equal property names. The child lists below are not
        ' recorded in it.
        .OriginalValues.Clear()

        .ID = value.ID
        .OriginalValues.Add("ID", value.ID)

        .VendorStatusCd = value.VendorStatusCd
        .OriginalValues.Add("VendorStatusCd", value.VendorStatusCd)

        .StatusCodeDc = value.StatusCodeDc
        .OriginalValues.Add("StatusCodeDc", value.StatusCodeDc)

        .SendToBankIn = value.SendToBankIn
        .OriginalValues.Add("SendToBankIn", value.SendToBankIn)

        .DisplaySeqNr = value.DisplaySeqNr
        .OriginalValues.Add("DisplaySeqNr", value.DisplaySeqNr)

        .Status = value.Status
        .OriginalValues.Add("Status", value.Status)

        .InsertStfpID = value.InsertStfpID
        .OriginalValues.Add("InsertStfpID", value.InsertStfpID)
        .InsertDt = value.InsertDt
        .OriginalValues.Add("InsertDt", value.InsertDt)
        ' LocalInsertDt is derived for display only. It converts from UTC, so 14:00 stored shows
        ' as 09:00 at UTC-5.
        .LocalInsertDt = value.InsertDt.ToLocalTime()

        .VendorPayIn = value.VendorPayIn
        .OriginalValues.Add("VendorPayIn", value.VendorPayIn)

        ' The service translates the child codes back into client objects. Current and deleted
        ' children end up in separate ClientList instances, which keeps the two lists apart for
        ' the next save.
        Dim cVendorStatusChangeCodes = service.Translate(Of cVendorStatusChangeCode())(value.VendorStatusChangeCodeList)
        .cVendorStatusChangeCodeList = New ClientList(Of cVendorStatusChangeCode)(cVendorStatusChangeCodes)

        Dim cVendorStatusChangeCodesDeleted = service.Translate(Of cVendorStatusChangeCode())(value.VendorStatusChangeCodeDeletedList)
        .cVendorStatusChangeCodeDeletedList = New ClientList(Of cVendorStatusChangeCode)(cVendorStatusChangeCodesDeleted)

      End With

      Return result

    End Function

#End Region

  End Class
End Namespace
