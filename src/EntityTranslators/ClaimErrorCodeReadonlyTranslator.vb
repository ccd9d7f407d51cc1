' Converts claim error code records both ways between the client entity cClaimErrorCodeReadonly
' and the service object ClaimErrorCodeReadonly, as the two overrides of the generic
' EntityMapperTranslator. BusinessToService copies every data field plus the isNew and isChanged
' flags onto a fresh service object. ServiceToBusiness copies the same data fields back and
' records each one in the entity's OriginalValues under its property name. Neither direction
' converts or defaults anything, so the two field lists must be kept in step when a property is
' added.
Imports TALMEBEX.Infrastructure.Library
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.VendorManagementController.Interface.BusinessEntities

Namespace EntityTranslators
    Public Class ClaimErrorCodeReadonlyTranslator
        Inherits EntityMapperTranslator(Of cClaimErrorCodeReadonly, TALMEBEX.Services.SystemAdministration.BusinessObjects.ClaimErrorCodeReadonly)

        Private _stfpId As Guid

        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal stfpId As Guid, ByVal users As Dictionary(Of Guid, String))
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

        ''' <summary>
        ''' Builds a new service object on each call and leaves the incoming entity unchanged. The
        ''' isNew and isChanged flags are carried across along with the data fields.
        ''' </summary>
        Protected Overrides Function BusinessToService(ByVal service As TALMEBEX.Infrastructure.Interface.Services.IEntityTranslatorService, ByVal value As cClaimErrorCodeReadonly) As TALMEBEX.Services.SystemAdministration.BusinessObjects.ClaimErrorCodeReadonly
            Dim result As New TALMEBEX.Services.SystemAdministration.BusinessObjects.ClaimErrorCodeReadonly

            With result
                .isNew = value.isNew
                .isChanged = value.isChanged
                .ID = value.ID
                .FileRecordTypeCd = value.FileRecordTypeCd
                .X993VersionCd = value.X993VersionCd
                .CodeValue = value.CodeValue
                .CodeDesc = value.CodeDesc
                .VendorPerfIn = value.VendorPerfIn
                .ARFD5TypeCd = value.ARFD5TypeCd
                .VendorPrePaymentIn = value.VendorPrePaymentIn
                .POSErrorIn = value.POSErrorIn
            End With

            Return result

        End Function

        ''' <summary>
        ''' The returned entity gets no isNew or isChanged values here. Instead, OriginalValues is
        ''' rebuilt as a snapshot of what the service returned, with one entry per copied field.
        ''' </summary>
        Protected Overrides Function ServiceToBusiness(ByVal service As TALMEBEX.Infrastructure.Interface.Services.IEntityTranslatorService, ByVal value As TALMEBEX.Services.SystemAdministration.BusinessObjects.ClaimErrorCodeReadonly) As cClaimErrorCodeReadonly
            Dim result As New cClaimErrorCodeReadonly

            With result
                ' Emptied first so the snapshot holds only the nine entries added below, each
                ' keyed by the name of the property set just before it.
                .OriginalValues.Clear()
                .ID = value.ID
                .OriginalValues.Add("ID", value.ID)
                .FileRecordTypeCd = value.FileRecordTypeCd
                .OriginalValues.Add("FileRecordTypeCd", value.FileRecordTypeCd)
                .X993VersionCd = value.X993VersionCd
                .OriginalValues.Add("X993VersionCd", value.X993VersionCd)
                .CodeValue = value.CodeValue
                .OriginalValues.Add("CodeValue", value.CodeValue)
                .CodeDesc = value.CodeDesc
                .OriginalValues.Add("CodeDesc", value.CodeDesc)
                .VendorPerfIn = value.VendorPerfIn
                .OriginalValues.Add("VendorPerfIn", value.VendorPerfIn)
                .ARFD5TypeCd = value.ARFD5TypeCd
                .OriginalValues.Add("ARFD5TypeCd", value.ARFD5TypeCd)
                .VendorPrePaymentIn = value.VendorPrePaymentIn
                .OriginalValues.Add("VendorPrePaymentIn", value.VendorPrePaymentIn)
                .POSErrorIn = value.POSErrorIn
                .OriginalValues.Add("POSErrorIn", value.POSErrorIn)
            End With

            Return result

        End Function

    End Class
End Namespace
