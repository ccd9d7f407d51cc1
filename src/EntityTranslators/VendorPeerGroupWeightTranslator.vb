' Converts vendor peer-group weight records in both directions between the client object
' cVendorPeerGroupWeight and the service entity VendorPeerGroupWeight. BusinessToService copies
' the geography type, the calculation type and the numeric calculation value outward, stamps new
' records with the current UTC time, and returns the base class's TranslationResultValid result.
' ServiceToBusiness fills a new client object and snapshots each incoming field into
' OriginalValues, which gives later change detection a baseline.
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.VendorManagementController.Interface.BusinessEntities

Namespace EntityTranslators
  Public Class VendorPeerGroupWeightTranslator

    Inherits EntityMapperTranslator(Of cVendorPeerGroupWeight, VendorPeerGroupWeight)

    ''' <summary>
    ''' Per-instance Guid, set by the second constructor or by the StfpID property.
    ''' </summary>
    Private _stfpId As Guid

#Region " Properties "

    Public Sub New()

      MyBase.New()

    End Sub

    Public Sub New(ByVal stfpId As Guid)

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

    Protected Overrides Function BusinessToService(ByVal service As TALMEBEX.Infrastructure.Interface.Services.IEntityTranslatorService, ByVal value As cVendorPeerGroupWeight) As VendorPeerGroupWeight

      With New VendorPeerGroupWeight

        .isNew = value.isNew
        .isChanged = value.isChanged
        .ID = value.ID
        .GeographyTypeCd = value.GeographyTypeCd
        .CalcTypeCd = value.CalcTypeCd
        .CalcValueNr = value.CalcValueNr
        .Status = value.Status

        If value.isNew Then
          .InsertStfpID = value.InsertStfpID
        Else
          .InsertStfpID = value.InsertStfpID
        End If

        ' The insert time is chosen only by isNew. An unsaved record receives the current UTC
        ' time, and a stored record carries its existing InsertDt through unchanged.
        If value.isNew Then
          .InsertDt = Date.UtcNow
        Else
          .InsertDt = value.InsertDt
        End If

        ' The result comes from the base class, which is given the ID, the source, the chosen
        ' insert date and the service.
        Return Me.TranslationResultValid(.ID, value, .InsertDt, service)

      End With

    End Function

    Protected Overrides Function ServiceToBusiness(ByVal service As TALMEBEX.Infrastructure.Interface.Services.IEntityTranslatorService, ByVal value As VendorPeerGroupWeight) As cVendorPeerGroupWeight

      Dim result As New cVendorPeerGroupWeight

      With result

        ' Each Add below uses the property name as its key, so the snapshot starts empty.
        .OriginalValues.Clear()

        .ID = value.ID
        .OriginalValues.Add("ID", value.ID)

        .GeographyTypeCd = value.GeographyTypeCd
        .OriginalValues.Add("GeographyTypeCd", value.GeographyTypeCd)

        .CalcTypeCd = value.CalcTypeCd
        .OriginalValues.Add("CalcTypeCd", value.CalcTypeCd)

        .CalcValueNr = value.CalcValueNr
        .OriginalValues.Add("CalcValueNr", value.CalcValueNr)

        .Status = value.Status
        .OriginalValues.Add("Status", value.Status)

        .InsertStfpID = value.InsertStfpID
        .OriginalValues.Add("InsertStfpID", value.InsertStfpID)
        .InsertDt = value.InsertDt
        .OriginalValues.Add("InsertDt", value.InsertDt)
        ' This value is for display only and is not part of the snapshot. It converts from UTC on
        ' the assumption that InsertDt was stored as UTC, as BusinessToService writes it.
        .LocalInsertDt = value.InsertDt.ToLocalTime()

      End With

      Return result

    End Function

#End Region

  End Class
End Namespace
