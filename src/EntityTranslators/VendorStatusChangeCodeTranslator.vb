' Converts vendor status change codes in both directions between the client object
' cVendorStatusChangeCode and the service entity VendorStatusChangeCode. Both an insert stamp and
' a modify stamp travel with each code. When a code is sent to the service, new records get a
' fresh UTC insert time, and new or edited records get a fresh UTC modify time. When a code comes
' back, every stored field is snapshotted into OriginalValues, and the dates are also turned into
' local and text forms for display.
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.VendorManagementController.Interface.BusinessEntities

Namespace EntityTranslators
  Public Class VendorStatusChangeCodeTranslator

    Inherits EntityMapperTranslator(Of cVendorStatusChangeCode, VendorStatusChangeCode)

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

    Protected Overrides Function BusinessToService(ByVal service As TALMEBEX.Infrastructure.Interface.Services.IEntityTranslatorService, ByVal value As cVendorStatusChangeCode) As VendorStatusChangeCode

      With New VendorStatusChangeCode

        .isNew = value.isNew
        .isChanged = value.isChanged
        .ID = value.ID
        .VSC_ID = value.VSC_ID
        .ChangeStatusCd = value.ChangeStatusCd
        .ChangeStatusCodeDc = value.ChangeStatusCodeDc
        .DisplaySeqNr = value.DisplaySeqNr
        If value.isNew Then
          .InsertStfpID = value.InsertStfpID
        Else
          .InsertStfpID = value.InsertStfpID
        End If

        ' Only new records receive a new insert time. Edits never touch InsertDt.
        If value.isNew Then
          .InsertDt = Date.UtcNow
        Else
          .InsertDt = value.InsertDt
        End If

        .CanEditIn = value.CanEditIn
        .Status = value.Status
        If value.isChanged Or value.isNew Then
          .ModifyStfpID = value.ModifyStfpID
        Else
          .ModifyStfpID = value.ModifyStfpID
        End If

        ' The modify time is refreshed when the record is new or changed. For example, a new
        ' record gets UtcNow for both dates, and an unchanged existing record keeps both stored
        ' dates.
        If value.isChanged Or value.isNew Then
          .ModifyDt = Date.UtcNow
        Else
          .ModifyDt = value.ModifyDt
        End If

        ' Passes the insert date rather than the modify date to the base class, and returns its
        ' result.
        Return Me.TranslationResultValid(.ID, value, .InsertDt, service)
      End With

    End Function

    Protected Overrides Function ServiceToBusiness(ByVal service As TALMEBEX.Infrastructure.Interface.Services.IEntityTranslatorService, ByVal value As VendorStatusChangeCode) As cVendorStatusChangeCode

      Dim result As New cVendorStatusChangeCode

      With result

        ' Every key added below matches a property name.
        .OriginalValues.Clear()

        .ID = value.ID
        .OriginalValues.Add("ID", value.ID)

        .VSC_ID = value.VSC_ID
        .OriginalValues.Add("VSC_ID", value.VSC_ID)

        .ChangeStatusCd = value.ChangeStatusCd
        .OriginalValues.Add("ChangeStatusCd", value.ChangeStatusCd)

        .ChangeStatusCodeDc = value.ChangeStatusCodeDc
        .OriginalValues.Add("ChangeStatusCodeDc", value.ChangeStatusCodeDc)

        .DisplaySeqNr = value.DisplaySeqNr
        .OriginalValues.Add("DisplaySeqNr", value.DisplaySeqNr)

        .InsertStfpID = value.InsertStfpID
        .OriginalValues.Add("InsertStfpID", value.InsertStfpID)
        .InsertDt = value.InsertDt
        .OriginalValues.Add("InsertDt", value.InsertDt)
        .LocalInsertDt = value.InsertDt.ToLocalTime()

        .CanEditIn = value.CanEditIn
        .OriginalValues.Add("CanEditIn", value.CanEditIn)

        .Status = value.Status
        .OriginalValues.Add("Status", value.Status)

        .ModifyStfpID = value.ModifyStfpID
        .OriginalValues.Add("ModifyStfpID", value.ModifyStfpID)
        .ModifyDt = value.ModifyDt
        .OriginalValues.Add("ModifyDt", value.ModifyDt)
        ' ModifiedDate formats the UTC value, but LocalModifiedDate formats the local one, so the
        ' two can show different days. For example, 02:00 UTC is 21:00 of the previous day at
        ' UTC-5. The "/" in the format becomes the current culture's date separator.
        .ModifiedDate = value.ModifyDt.ToString("MM/dd/yyyy")
        .LocalModifiedDt = value.ModifyDt.ToLocalTime()
        .LocalModifiedDate = value.ModifyDt.ToLocalTime.ToString("MM/dd/yyyy")

      End With

      Return result

    End Function

#End Region

  End Class
End Namespace
