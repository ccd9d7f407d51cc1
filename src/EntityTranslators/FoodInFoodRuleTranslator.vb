' Copies the link between a food rule and a container, with its units per container, between the
' client cFoodInFoodRule entity and the service FoodInFoodRule object. All three fields pass
' unchanged in both directions, and ServiceToBusiness records each starting value in
' OriginalValues under the property name.
Imports System.Collections.Generic
Imports TALMEBEX.FoodRuleController.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Services
Imports Foodmanagement = TALMEBEX.Services.FoodManagement

Namespace EntityTranslators
    Public Class FoodInFoodRuleTranslator
        Inherits EntityMapperTranslator(Of cFoodInFoodRule, Foodmanagement.BusinessObjects.FoodInFoodRule)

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

        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cFoodInFoodRule) As Foodmanagement.BusinessObjects.FoodInFoodRule

            Dim target As New Foodmanagement.BusinessObjects.FoodInFoodRule()
            ' Tracking flags go only toward the service; ServiceToBusiness leaves them at the
            ' defaults of a new cFoodInFoodRule.
            target.isNew = value.isNew
            target.isChanged = value.isChanged

            'map simple properties
            target.FoodRuleID = value.FoodRuleID
            target.ContainerID = value.ContainerID
            ' UnitsPerContainer is passed as is; no range check happens here, so zero or negative
            ' values reach the service untouched.
            target.UnitsPerContainer = value.UnitsPerContainer

            Return target ' the service

        End Function

        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As Foodmanagement.BusinessObjects.FoodInFoodRule) As cFoodInFoodRule

            Dim target As New cFoodInFoodRule()
            ' Cleared first so only the three keys below are present.
            target.OriginalValues.Clear()

            'map simple properties
            target.FoodRuleID = value.FoodRuleID
            ' Keys match the property names; adding a field means a line in both functions and a
            ' new key here.
            target.OriginalValues.Add("FoodRuleID", value.FoodRuleID)
            target.ContainerID = value.ContainerID
            target.OriginalValues.Add("ContainerID", value.ContainerID)
            target.UnitsPerContainer = value.UnitsPerContainer
            target.OriginalValues.Add("UnitsPerContainer", value.UnitsPerContainer)

            Return target ' the business entitiy

        End Function
    End Class
End Namespace
