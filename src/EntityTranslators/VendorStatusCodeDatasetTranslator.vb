' Converts the whole vendor status code set, sent as one unit, between the client
' cVendorStatusCodeDatasetEntity and the service VendorStatusCodeDatasetEntity. The set holds a
' list of current codes and a list of deleted codes. Each list is converted by passing it to
' service.Translate, so per-code mapping is done by that call rather than here. The session ID
' goes outward from the translator's own state, and the service messages come back to the client
' wrapped in a ClientList.
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.VendorManagementController.Interface.BusinessEntities
Imports System.Linq

Namespace EntityTranslators
  Public Class VendorStatusCodeDatasetTranslator

    Inherits EntityMapperTranslator(Of cVendorStatusCodeDatasetEntity, VendorStatusCodeDatasetEntity)

    ''' <summary>
    ''' Set through the constructor or the SessionID property before BusinessToService runs, because
    ''' that method stamps it on the outgoing dataset.
    ''' </summary>
    Private _sessionId As Guid

#Region " Properties "

    Public Sub New()
      MyBase.New()

    End Sub

    Public Sub New(ByVal sessionId As Guid)

      MyBase.New()

      Me._sessionId = sessionId

    End Sub

    Public Overridable Property SessionID() As Guid
      Get
        Return Me._sessionId
      End Get
      Set(ByVal Value As Guid)
        Me._sessionId = Value
      End Set
    End Property

#End Region

#Region " Methods "

    Protected Overrides Function BusinessToService(ByVal service As TALMEBEX.Infrastructure.Interface.Services.IEntityTranslatorService, ByVal value As cVendorStatusCodeDatasetEntity) As VendorStatusCodeDatasetEntity

      ' The session ID comes from this translator, not from the client object. Both lists are
      ' turned into arrays and translated, so deletions travel to the service alongside the
      ' remaining codes.
      Return New VendorStatusCodeDatasetEntity With {.SessionID = Me.SessionID, .VendorStatusCodeList = service.Translate(Of VendorStatusCode())(value.cVendorStatusCodeList.ToArray),
              .VendorStatusCodeDeletedList = service.Translate(Of VendorStatusCode())(value.cVendorStatusCodeDeletedList.ToArray)}

    End Function

    Protected Overrides Function ServiceToBusiness(ByVal service As TALMEBEX.Infrastructure.Interface.Services.IEntityTranslatorService, ByVal value As VendorStatusCodeDatasetEntity) As cVendorStatusCodeDatasetEntity
      Dim result As New cVendorStatusCodeDatasetEntity
      With result
        ' Only the messages and the two lists are copied back. The returned object does not
        ' receive the SessionID.
        .cServiceMessages = New ClientList(Of String)(value.ServiceMessages)

        Dim cVendorStatusCodes = service.Translate(Of cVendorStatusCode())(value.VendorStatusCodeList)
        .cVendorStatusCodeList = New ClientList(Of cVendorStatusCode)(cVendorStatusCodes)

        ' Deleted codes are kept in their own ClientList, separate from the live list, so the
        ' client can send them back later.
        Dim cVendorStatusCodesDeleted = service.Translate(Of cVendorStatusCode())(value.VendorStatusCodeDeletedList)
        .cVendorStatusCodeDeletedList = New ClientList(Of cVendorStatusCode)(cVendorStatusCodesDeleted)

      End With

      Return result

    End Function

#End Region

  End Class
End Namespace
