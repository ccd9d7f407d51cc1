' Copies a food change record field for field between the client cFoodChange entity and the
' service FoodChange object. The record carries no dates, so neither direction converts anything;
' ServiceToBusiness also fills OriginalValues with each starting value under the property's own
' name.
Imports System.Collections.Generic
Imports TALMEBEX.FoodRuleController.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Services
Imports Foodmanagement = TALMEBEX.Services.FoodManagement

Namespace EntityTranslators
    Public Class FoodChangeTranslator
        Inherits EntityMapperTranslator(Of cFoodChange, Foodmanagement.BusinessObjects.FoodChange)

#Region " Configuration Properties and Methods "

        ''' <summary>
        ''' Id exposed through StfpID, set by the two-argument constructor or the property setter.
        ''' </summary>
        Private _stfpId As Guid
        ''' <summary>
        ''' Guid-to-string map handed to the two-argument constructor; no property exposes it.
        ''' </summary>
        Private _users As Dictionary(Of Guid, String)

        'instead of configure
        Public Sub New()

            MyBase.New()

        End Sub

        Public Sub New(stfpId As Guid, users As Dictionary(Of Guid, String))

            MyBase.New()

            Me._stfpId = stfpId
            Me._users = users

        End Sub

        Public Overridable Property StfpID() As Guid
            Get
                Return Me._stfpId
            End Get
            Set(ByVal value As Guid)
                Me._stfpId = value
            End Set
        End Property

#End Region

        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cFoodChange) As Foodmanagement.BusinessObjects.FoodChange

            Dim target As New Foodmanagement.BusinessObjects.FoodChange()
            ' Tracking flags travel only toward the service; a translated-back entity keeps the
            ' defaults of a new cFoodChange.
            target.isNew = value.isNew
            target.isChanged = value.isChanged

            'map simple properties
            target.PPro_ID = value.PPro_ID
            target.PCon_ID = value.PCon_ID
            target.ChangeTypeCd = value.ChangeTypeCd
            target.ChangeQt = value.ChangeQt

            Return target ' the service

        End Function

        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As Foodmanagement.BusinessObjects.FoodChange) As cFoodChange

            Dim target As New cFoodChange()
            ' Cleared first so only the four keys below are present.
            target.OriginalValues.Clear()

            'map simple properties
            target.PPro_ID = value.PPro_ID
            ' Each key is spelled like its property; an added or renamed field needs a matching
            ' key here as well as a line in BusinessToService.
            target.OriginalValues.Add("PPro_ID", value.PPro_ID)
            target.PCon_ID = value.PCon_ID
            target.OriginalValues.Add("PCon_ID", value.PCon_ID)
            target.ChangeTypeCd = value.ChangeTypeCd
            target.OriginalValues.Add("ChangeTypeCd", value.ChangeTypeCd)
            target.ChangeQt = value.ChangeQt
            target.OriginalValues.Add("ChangeQt", value.ChangeQt)

            ' No identifier beyond PPro_ID and PCon_ID is carried, so these two values are all
            ' that tie the change to its records.
            Return target ' the business entitiy

        End Function
    End Class
End Namespace
