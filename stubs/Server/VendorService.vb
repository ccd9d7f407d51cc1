' Stand-in for the vendor module's service (IVendorService): holds the vendor lists and the
' cache version each was loaded at.

Imports TALMEBEX.VendorManagementController.Interface.Services

Namespace TALMEBEX.Stubs

    ''' <summary>
    ''' Plain holder of the five vendor lists and their versions. The cache service sets a list to
    ''' Nothing when its server version differs from the one held here.
    ''' </summary>
    Public Class VendorService
        Implements IVendorService

#Region " Properties "
        Public Property Chains As Object Implements IVendorService.Chains
        Public Property ChainVersion As Byte Implements IVendorService.ChainVersion
        Public Property Owners As Object Implements IVendorService.Owners
        Public Property OwnerVersion As Byte Implements IVendorService.OwnerVersion
        Public Property Wholesalers As Object Implements IVendorService.Wholesalers
        Public Property WholesalerVersion As Byte Implements IVendorService.WholesalerVersion
        Public Property VendorHighRisk As Object Implements IVendorService.VendorHighRisk
        Public Property VendorHighRiskVersion As Byte Implements IVendorService.VendorHighRiskVersion
        Public Property VendorViolations As Object Implements IVendorService.VendorViolations
        Public Property VendorViolationVersion As Byte Implements IVendorService.VendorViolationVersion
#End Region

    End Class

End Namespace
