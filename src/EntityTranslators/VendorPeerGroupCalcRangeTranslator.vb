' Maps vendor peer group calculation ranges between the client cVendorPeerGroupCalcRange and the
' service VendorPeerGroupCalcRange, filling in audit fields on the way to the service. The StfpID
' value, given to the constructor or set through the property, is stamped as the inserting or
' modifying ID together with the current UTC time, depending on the entity's isNew and isChanged
' flags. On the way back, the stored audit fields are copied and recorded in OriginalValues.
' Display values such as local times and a formatted modify date are derived there but not
' recorded.
Imports TALMEBEX.Infrastructure.Library
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.VendorManagementController.Interface.BusinessEntities

Namespace EntityTranslators
    Public Class VendorPeerGroupCalcRangeTranslator
        Inherits EntityMapperTranslator(Of cVendorPeerGroupCalcRange, TALMEBEX.Services.SystemAdministration.BusinessObjects.VendorPeerGroupCalcRange)

        ''' <summary>
        ''' Must be set before BusinessToService runs on a new or changed entity, because it is
        ''' written as InsertStfpID or ModifyStfpID for such entities.
        ''' </summary>
        Private _stfpId As Guid

        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal stfpId As Guid)
            MyBase.New()
            _stfpId = stfpId
        End Sub

        Public Overridable Property StfpID() As Guid
            Get
                Return _stfpId
            End Get
            Set(ByVal value As Guid)
                _stfpId = value
            End Set
        End Property

        Protected Overrides Function BusinessToService(ByVal service As TALMEBEX.Infrastructure.Interface.Services.IEntityTranslatorService, ByVal value As cVendorPeerGroupCalcRange) As TALMEBEX.Services.SystemAdministration.BusinessObjects.VendorPeerGroupCalcRange
            Dim result As New TALMEBEX.Services.SystemAdministration.BusinessObjects.VendorPeerGroupCalcRange

            With result
                .isNew = value.isNew
                .isChanged = value.isChanged
                .ID = value.ID
                .RangeTypeCd = value.RangeTypeCd
                .StoreStructureCd = value.StoreStructureCd
                .MinValue = value.MinValue
                .MaxValue = value.MaxValue
                .PG_ID = value.PG_ID

                ' Insert fields are stamped only for new entities. Example: with isNew False and
                ' isChanged True, the stored InsertStfpID and InsertDt are kept, while
                ' ModifyStfpID becomes StfpID and ModifyDt becomes now. With both flags False, all
                ' four audit values pass through unchanged.
                If value.isNew Then
                    .InsertStfpID = Me.StfpID
                Else
                    .InsertStfpID = value.InsertStfpID
                End If

                If value.isNew Then
                    ' UtcNow is read here and again for ModifyDt below, so on a new entity the two
                    ' times can differ by a few ticks.
                    .InsertDt = Date.UtcNow
                Else
                    .InsertDt = value.InsertDt
                End If

                ' A new entity counts as modified too, so its modify fields take the same ID as
                ' its insert fields and nearly the same time.
                If value.isChanged Or value.isNew Then
                    .ModifyStfpID = Me.StfpID
                Else
                    .ModifyStfpID = value.ModifyStfpID
                End If

                If value.isChanged Or value.isNew Then
                    .ModifyDt = Date.UtcNow
                Else
                    .ModifyDt = value.ModifyDt
                End If

                .PGStoreTypeCd = value.PGStoreTypeCd
                .Status = value.Status
            End With

            Return result

        End Function

        ''' <summary>
        ''' The derived fields LocalInsertDt, ModifiedUserName, ModifiedDate and LocalModifiedDt are
        ''' set but kept out of OriginalValues, so the snapshot holds only values received from the
        ''' service.
        ''' </summary>
        Protected Overrides Function ServiceToBusiness(ByVal service As TALMEBEX.Infrastructure.Interface.Services.IEntityTranslatorService, ByVal value As TALMEBEX.Services.SystemAdministration.BusinessObjects.VendorPeerGroupCalcRange) As cVendorPeerGroupCalcRange
            Dim result As New cVendorPeerGroupCalcRange

            With result
                .OriginalValues.Clear()
                .ID = value.ID
                .OriginalValues.Add("ID", value.ID)
                .RangeTypeCd = value.RangeTypeCd
                .OriginalValues.Add("RangeTypeCd", value.RangeTypeCd)
                .StoreStructureCd = value.StoreStructureCd
                .OriginalValues.Add("StoreStructureCd", value.StoreStructureCd)
                .MinValue = value.MinValue
                .OriginalValues.Add("MinValue", value.MinValue)
                .MaxValue = value.MaxValue
                .OriginalValues.Add("MaxValue", value.MaxValue)
                .PG_ID = value.PG_ID
                .OriginalValues.Add("PG_ID", value.PG_ID)
                .InsertStfpID = value.InsertStfpID
                .OriginalValues.Add("InsertStfpID", value.InsertStfpID)
                .InsertDt = value.InsertDt
                .OriginalValues.Add("InsertDt", value.InsertDt)
                ' ToLocalTime treats a value whose Kind is Unspecified as UTC, which matches the
                ' UTC stamps written by BusinessToService.
                .LocalInsertDt = value.InsertDt.ToLocalTime
                .ModifyStfpID = value.ModifyStfpID
                .OriginalValues.Add("ModifyStfpID", value.ModifyStfpID)
                ' Left empty here; this method does not look up a user name from ModifyStfpID.
                .ModifiedUserName = String.Empty
                .ModifyDt = value.ModifyDt
                .OriginalValues.Add("ModifyDt", value.ModifyDt)
                ' Formatted from the UTC ModifyDt rather than the local time, so near midnight its
                ' day can differ from LocalModifiedDt. The slash in the format is replaced by the
                ' current culture's date separator.
                .ModifiedDate = value.ModifyDt.ToString("MM/dd/yyyy")
                .LocalModifiedDt = value.ModifyDt.ToLocalTime
                .PGStoreTypeCd = value.PGStoreTypeCd
                .OriginalValues.Add("PGStoreTypeCd", value.PGStoreTypeCd)
                .Status = value.Status
                .OriginalValues.Add("Status", value.Status)
            End With

            Return result

        End Function

    End Class
End Namespace
