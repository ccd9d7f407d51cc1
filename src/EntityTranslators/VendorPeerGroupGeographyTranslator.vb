' Converts vendor peer-group geography records in both directions between the client object
' cVendorPeerGroupGeography and the service entity VendorPeerGroupGeography. BusinessToService
' copies the client fields outward, gives new records a UTC insert time, and returns whatever the
' base class's TranslationResultValid yields. ServiceToBusiness builds a fresh client object and
' records each copied field in OriginalValues under the property's own name, which gives later
' change checks a baseline.
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.VendorManagementController.Interface.BusinessEntities

Namespace EntityTranslators
  Public Class VendorPeerGroupGeographyTranslator

    Inherits EntityMapperTranslator(Of cVendorPeerGroupGeography, VendorPeerGroupGeography)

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

    Protected Overrides Function BusinessToService(ByVal service As TALMEBEX.Infrastructure.Interface.Services.IEntityTranslatorService, ByVal value As cVendorPeerGroupGeography) As VendorPeerGroupGeography

      With New VendorPeerGroupGeography

        .isNew = value.isNew
        .isChanged = value.isChanged
        .ID = value.ID
        .GeographyTypeCd = value.GeographyTypeCd
        .CalcValueCd = value.CalcValueCd
        .PG_ID = value.PG_ID
        .Status = value.Status

        If value.isNew Then
          .InsertStfpID = value.InsertStfpID
        Else
          .InsertStfpID = value.InsertStfpID
        End If

        ' New records get the current UTC time, while existing records keep their stored insert
        ' time, so saving an existing record again never changes it.
        If value.isNew Then
          .InsertDt = Date.UtcNow
        Else
          .InsertDt = value.InsertDt
        End If

        ' Hands the ID, the source object, the insert date chosen above and the service to the
        ' base class, and returns its result unchanged.
        Return Me.TranslationResultValid(.ID, value, .InsertDt, service)

      End With

    End Function

    Protected Overrides Function ServiceToBusiness(ByVal service As TALMEBEX.Infrastructure.Interface.Services.IEntityTranslatorService, ByVal value As VendorPeerGroupGeography) As cVendorPeerGroupGeography

      Dim result As New cVendorPeerGroupGeography

      With result

        ' Empties the snapshot first so it holds only values from this translation, keyed by
        ' property name.
        .OriginalValues.Clear()

        .ID = value.ID
        .OriginalValues.Add("ID", value.ID)

        .GeographyTypeCd = value.GeographyTypeCd
        .OriginalValues.Add("GeographyTypeCd", value.GeographyTypeCd)

        .CalcValueCd = value.CalcValueCd
        .OriginalValues.Add("CalcValueCd", value.CalcValueCd)

        .PG_ID = value.PG_ID
        .OriginalValues.Add("PG_ID", value.PG_ID)

        .Status = value.Status
        .OriginalValues.Add("Status", value.Status)

        .InsertStfpID = value.InsertStfpID
        .OriginalValues.Add("InsertStfpID", value.InsertStfpID)
        .InsertDt = value.InsertDt
        .OriginalValues.Add("InsertDt", value.InsertDt)
        ' LocalInsertDt is derived and is left out of OriginalValues. ToLocalTime treats an
        ' unspecified-kind time as UTC, so 14:00 stored shows as 09:00 on a machine set to UTC-5.
        .LocalInsertDt = value.InsertDt.ToLocalTime()

      End With

      Return result

    End Function

#End Region

  End Class
End Namespace
