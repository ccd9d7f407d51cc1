' Copies an age-range fallback record field for field between the client entity and the service
' entity. The fields are ID, MinAge, MaxAge, Order and Fallback. Going to the service, the isNew
' and isChanged flags are passed through as they are. Coming back, each field is also recorded in
' OriginalValues under its property name, which gives the client a baseline of the loaded values.
' No audit, date or child-list fields are handled in either direction.
Imports Microsoft.VisualBasic
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.ProfileFallbackController.Interface.BusinessEntities
Imports TALMEBEX.Services.FoodManagement.BusinessObjects

Namespace EntityTranslators
Public Class ProfileFallbackReadOnlyTranslator
   Inherits EntityMapperTranslator(Of cProfileFallbackReadOnly, ProfileFallbackReadOnly)

#Region "Construction"

   Public Sub New()
   End Sub

   Public Sub New(ByVal stfpId As Guid, _
                  ByVal users As Dictionary(Of Guid, String))

      MyBase.New()
      _stfpId = stfpId
      _users = users

   End Sub

#End Region

#Region "Properties"

   Private _stfpId As Guid
    Public Overridable Property StfpID() As Guid
        Get
            Return _stfpId
        End Get
        Set(ByVal value As Guid)
            _stfpId = value
        End Set
    End Property

    Private _users As Dictionary(Of Guid, String)

#End Region

#Region "Methods"

   ''' <summary>
   ''' The isNew and isChanged flags are taken from the client entity unchanged; this method does
   ''' not work them out from the field values.
   ''' </summary>
   Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, _
                                                  ByVal value As cProfileFallbackReadOnly) As ProfileFallbackReadOnly

      Dim target As New ProfileFallbackReadOnly

      With target

         .isNew = value.isNew
         .isChanged = value.isChanged

         .ID = value.ID
         .MinAge = value.MinAge
         .MaxAge = value.MaxAge
         .Order = value.Order
         .Fallback = value.Fallback

      End With

      Return target

   End Function

   Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, _
                                                  ByVal value As ProfileFallbackReadOnly) As cProfileFallbackReadOnly

      Dim target As New cProfileFallbackReadOnly

      With target

         ' OriginalValues is cleared first so it holds only the five entries added below, keyed by
         ' property name, for example "MinAge" mapped to value.MinAge.
         .OriginalValues.Clear()

         .ID = value.ID
         .OriginalValues.Add("ID", value.ID)
         .MinAge = value.MinAge
         .OriginalValues.Add("MinAge", value.MinAge)
         .MaxAge = value.MaxAge
         .OriginalValues.Add("MaxAge", value.MaxAge)
         .Order = value.Order
         .OriginalValues.Add("Order", value.Order)
         .Fallback = value.Fallback
         .OriginalValues.Add("Fallback", value.Fallback)

      End With

      Return target

   End Function

#End Region

End Class
End Namespace
