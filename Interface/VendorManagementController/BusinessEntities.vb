Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace TALMEBEX.VendorManagementController.Interface.BusinessEntities

    ''' <summary>
    ''' The code's value and description come with four Boolean flags that all default to False.
    ''' They also carry string type codes for the file record, the ARFD5 type and the X993 version.
    ''' </summary>
    <Serializable()> _
    Public Class cClaimErrorCodeReadonly
        Inherits cWICBusinessObject

        Public Property ARFD5TypeCd As String
        Public Property CodeDesc As String
        Public Property CodeValue As String
        Public Property FileRecordTypeCd As String
        Public Property ID As Guid
        Public Property POSErrorIn As Boolean
        Public Property VendorPerfIn As Boolean
        Public Property VendorPrePaymentIn As Boolean
        Public Property X993VersionCd As String
    End Class

    ''' <summary>
    ''' It carries live and deleted error-code rows plus a list of service message strings, and all
    ''' three lists start empty.
    ''' </summary>
    <Serializable()> _
    Public Class cClaimErrorCodeReadonlyDatasetEntity
        Public Property cClaimErrorCodeReadonlyDeletedList As New ClientList(Of cClaimErrorCodeReadonly)
        Public Property cClaimErrorCodeReadonlyList As New ClientList(Of cClaimErrorCodeReadonly)
        Public Property cServiceMessages As New ClientList(Of String)
    End Class

    ''' <summary>
    ''' InstitutionNr is an Integer that defaults to 0, kept beside the Guid ID. Nothing here ties
    ''' one to the other.
    ''' </summary>
    <Serializable()> _
    Public Class cInstitutionReadonly
        Inherits cWICBusinessObject

        Public Property ID As Guid
        Public Property InstitutionNr As Integer
        Public Property Name As String
        Public Property Status As String
    End Class

    ''' <summary>
    ''' It has the same three-list shape as the error-code entity: live rows, deleted rows and
    ''' service messages.
    ''' </summary>
    <Serializable()> _
    Public Class cInstitutionReadonlyDatasetEntity
        Public Property cInstitutionReadonlyDeletedList As New ClientList(Of cInstitutionReadonly)
        Public Property cInstitutionReadonlyList As New ClientList(Of cInstitutionReadonly)
        Public Property cServiceMessages As New ClientList(Of String)
    End Class

    ''' <summary>
    ''' Like the weight-factors entity below, this container has no cServiceMessages list, only live
    ''' and deleted calc-range rows.
    ''' </summary>
    <Serializable()> _
    Public Class cPeergroupMinMaxDatasetEntity
        Public Property cVendorPeerGroupCalcRangeDeletedList As New ClientList(Of cVendorPeerGroupCalcRange)
        Public Property cVendorPeerGroupCalcRangeList As New ClientList(Of cVendorPeerGroupCalcRange)
    End Class

    ''' <summary>
    ''' It carries two kinds of rows, geography and weight, each with its own deleted list, so four
    ''' lists start empty at construction.
    ''' </summary>
    <Serializable()> _
    Public Class cPeergroupWeightFactorsDatasetEntity
        Public Property cVendorPeerGroupGeographyDeletedList As New ClientList(Of cVendorPeerGroupGeography)
        Public Property cVendorPeerGroupGeographyList As New ClientList(Of cVendorPeerGroupGeography)
        Public Property cVendorPeerGroupWeightDeletedList As New ClientList(Of cVendorPeerGroupWeight)
        Public Property cVendorPeerGroupWeightList As New ClientList(Of cVendorPeerGroupWeight)
    End Class

    ''' <summary>
    ''' A min/max range tied to a peer group by the Guid PG_ID and qualified by store type, store
    ''' structure and range type codes. Nothing in this class checks that MinValue is not above
    ''' MaxValue.
    ''' </summary>
    <Serializable()> _
    Public Class cVendorPeerGroupCalcRange
        Inherits cWICBusinessObject

        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property LocalInsertDt As Date
        Public Property LocalModifiedDt As Date
        ''' <summary>
        ''' Decimal holds base-ten fractions exactly, so a bound such as 0.1 stays 0.1 instead of a
        ''' binary approximation.
        ''' </summary>
        Public Property MaxValue As Decimal
        Public Property MinValue As Decimal
        Public Property ModifiedDate As String
        Public Property ModifiedUserName As String
        Public Property ModifyDt As Date
        Public Property ModifyStfpID As Guid
        Public Property PG_ID As Guid
        Public Property PGStoreTypeCd As String
        Public Property RangeTypeCd As String
        Public Property Status As String
        Public Property StoreStructureCd As String
    End Class

    ''' <summary>
    ''' The geography row carries PG_ID, but the weight row below has no peer-group Guid. A weight
    ''' row can only be matched by its codes or by the entity that holds it.
    ''' </summary>
    <Serializable()> _
    Public Class cVendorPeerGroupGeography
        Inherits cWICBusinessObject

        Public Property CalcValueCd As String
        Public Property GeographyTypeCd As String
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property LocalInsertDt As Date
        Public Property PG_ID As Guid
        Public Property Status As String
    End Class

    ''' <summary>
    ''' CalcValueNr is an Integer keyed by CalcTypeCd and GeographyTypeCd. It defaults to 0 when
    ''' unset.
    ''' </summary>
    <Serializable()> _
    Public Class cVendorPeerGroupWeight
        Inherits cWICBusinessObject

        Public Property CalcTypeCd As String
        Public Property CalcValueNr As Integer
        Public Property GeographyTypeCd As String
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property LocalInsertDt As Date
        Public Property Status As String
    End Class

    ''' <summary>
    ''' A change code nested under a vendor status code, with VSC_ID holding a Guid value. CanEditIn
    ''' defaults to False.
    ''' </summary>
    <Serializable()> _
    Public Class cVendorStatusChangeCode
        Inherits cWICBusinessObject

        Public Property CanEditIn As Boolean
        Public Property ChangeStatusCd As String
        Public Property ChangeStatusCodeDc As String
        ''' <summary>
        ''' DisplaySeqNr defaults to 0, and no sorting by it happens in this class.
        ''' </summary>
        Public Property DisplaySeqNr As Integer
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property LocalInsertDt As Date
        Public Property LocalModifiedDate As String
        Public Property LocalModifiedDt As Date
        Public Property ModifiedDate As String
        Public Property ModifyDt As Date
        Public Property ModifyStfpID As Guid
        Public Property Status As String
        Public Property VSC_ID As Guid
    End Class

    ''' <summary>
    ''' Each status code carries its own change codes in a live list and a deleted list. The flags
    ''' SendToBankIn and VendorPayIn default to False.
    ''' </summary>
    <Serializable()> _
    Public Class cVendorStatusCode
        Inherits cWICBusinessObject

        Public Property DisplaySeqNr As Integer
        Public Property ID As Guid
        Public Property InsertDt As Date
        Public Property InsertStfpID As Guid
        Public Property LocalInsertDt As Date
        Public Property SendToBankIn As Boolean
        Public Property Status As String
        Public Property StatusCodeDc As String
        Public Property VendorPayIn As Boolean
        Public Property VendorStatusCd As String
        Public Property cVendorStatusChangeCodeDeletedList As New ClientList(Of cVendorStatusChangeCode)
        Public Property cVendorStatusChangeCodeList As New ClientList(Of cVendorStatusChangeCode)
    End Class

    ''' <summary>
    ''' The top-level container for status codes: service message strings plus live and deleted
    ''' status-code rows, all created empty.
    ''' </summary>
    <Serializable()> _
    Public Class cVendorStatusCodeDatasetEntity
        Public Property cServiceMessages As New ClientList(Of String)
        Public Property cVendorStatusCodeDeletedList As New ClientList(Of cVendorStatusCode)
        Public Property cVendorStatusCodeList As New ClientList(Of cVendorStatusCode)
    End Class

End Namespace
