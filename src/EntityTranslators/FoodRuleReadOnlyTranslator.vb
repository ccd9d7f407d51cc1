' Converts a food rule's read-only data between the business entity cFoodRuleReadOnly and the
' service object FoodRuleReadOnly, in both directions. ServiceToBusiness shows dates in local time
' but keeps the exact service values in the AsSaved properties and records a snapshot in
' OriginalValues. BusinessToService uses those AsSaved values to tell whether a date was edited.
' Nested FRPPReadOnly lists, current and deleted, go through service.Translate in both directions,
' so a translator for that type must also be registered.
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Services
Imports TALMEBEX.Services.Base.BusinessObjects
Imports TALMEBEX.Services.FoodManagement.BusinessObjects
Imports TALMEBEX.Services.SystemAdmin.BusinessObjects
Imports TALMEBEX.FoodRuleController.Interface.BusinessEntities


Imports TALMEBEX.Infrastructure.Library
Imports TALMEBEX.Infrastructure.Library.EntityTranslators

Namespace EntityTranslators

    ''' <summary>
    ''' Translator to convert FoodRuleReadOnly between Service BO and Business BO 
    ''' </summary>
    Public Class FoodRuleReadOnlyTranslator
        Inherits EntityMapperTranslator(Of cFoodRuleReadOnly, TALMEBEX.Services.FoodManagement.BusinessObjects.FoodRuleReadOnly)

        Private _stfpId As Guid
        Private _users As Dictionary(Of Guid, String)

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Stores the id and user map as given; the mapping methods below read neither, so StfpID
        ''' can also be set through the property after construction.
        ''' </summary>
        Public Sub New(ByVal stfpId As Guid, ByVal users As Dictionary(Of Guid, String))

            _stfpId = stfpId
            _users = users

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
        ''' translates business logic entity to service business object
        ''' </summary>
        ''' <param name="value">Calling business logic entity (cFoodRuleReadOnly) instance</param>
        ''' <returns>BO Instance from setting the "To" properties (TALMEBEX.Services.FoodManagement.BusinessObjects.FoodRuleReadOnly)</returns>
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As TALMEBEX.FoodRuleController.Interface.BusinessEntities.cFoodRuleReadOnly) As TALMEBEX.Services.FoodManagement.BusinessObjects.FoodRuleReadOnly

            'to instantiate an instance of the BO that we are going to send back to the client
            Dim to_FoodRuleReadOnly As New TALMEBEX.Services.FoodManagement.BusinessObjects.FoodRuleReadOnly

            to_FoodRuleReadOnly.isNew = value.isNew
            to_FoodRuleReadOnly.isChanged = value.isChanged

            to_FoodRuleReadOnly.ID = value.ID
            to_FoodRuleReadOnly.Name = value.Name
            to_FoodRuleReadOnly.MaxConstraintNr = value.MaxConstraintNr
            to_FoodRuleReadOnly.Partial2ConstraintNr = value.Partial2ConstraintNr
            to_FoodRuleReadOnly.Partial1ConstraintNr = value.Partial1ConstraintNr
            ' DateTime.Equals compares ticks, not Kind, so this is true only when the shown local
            ' date still matches the saved value converted to local. Example at UTC+2: a saved
            ' value of 10:00 UTC shows as 12:00, and if it is still 12:00 the saved 10:00 value is
            ' sent back unchanged.
            If (value.EffectiveDtAsSaved.ToLocalTime.Equals(value.EffectiveDt)) Then
                to_FoodRuleReadOnly.EffectiveDt = value.EffectiveDtAsSaved
            Else
                ' An edited date is sent as the entity holds it, with no conversion back from
                ' local time.
                to_FoodRuleReadOnly.EffectiveDt = value.EffectiveDt

            End If

            ' The end date follows the same unchanged-or-edited rule as the effective date.
            If (value.EndDtAsSaved.ToLocalTime.Equals(value.EndDt)) Then
                to_FoodRuleReadOnly.EndDt = value.EndDtAsSaved
            Else
                to_FoodRuleReadOnly.EndDt = value.EndDt
            End If
            ' Both lists are copied to arrays and translated item by item, so current and deleted
            ' entries both reach the service object.
            to_FoodRuleReadOnly.FRPPReadOnlyList = service.Translate(Of FRPPReadOnly())(value.cFRPPReadOnlyList.ToArray())
            to_FoodRuleReadOnly.FRPPReadOnlyDeletedList = service.Translate(Of FRPPReadOnly())(value.cFRPPReadOnlyDeletedList.ToArray())
            Return to_FoodRuleReadOnly
        End Function


        ''' <summary>
        ''' translates service object to businesslogic entity
        ''' </summary>
        ''' <param name="value">calling BO instance (entity for sending data from back to business)</param>
        ''' <returns>business logic entity instance</returns>
        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As TALMEBEX.Services.FoodManagement.BusinessObjects.FoodRuleReadOnly) As FoodRuleController.Interface.BusinessEntities.cFoodRuleReadOnly

            Dim to_cFoodRuleReadOnly As New TALMEBEX.FoodRuleController.Interface.BusinessEntities.cFoodRuleReadOnly

            'Copy values from service object to business object
            to_cFoodRuleReadOnly.OriginalValues.Clear()

            to_cFoodRuleReadOnly.ID = value.ID
            to_cFoodRuleReadOnly.OriginalValues.Add("ID", value.ID)

            to_cFoodRuleReadOnly.Name = value.Name
            to_cFoodRuleReadOnly.OriginalValues.Add("Name", value.Name)

            to_cFoodRuleReadOnly.MaxConstraintNr = value.MaxConstraintNr
            to_cFoodRuleReadOnly.OriginalValues.Add("MaxConstraintNr", value.MaxConstraintNr)

            to_cFoodRuleReadOnly.Partial2ConstraintNr = value.Partial2ConstraintNr
            to_cFoodRuleReadOnly.OriginalValues.Add("Partial2ConstraintNr", value.Partial2ConstraintNr)

            to_cFoodRuleReadOnly.Partial1ConstraintNr = value.Partial1ConstraintNr
            to_cFoodRuleReadOnly.OriginalValues.Add("Partial1ConstraintNr", value.Partial1ConstraintNr)

            ' Three forms of the date are kept: local time for display, the raw service value for
            ' edit detection, and the Date part of the raw value. Example at UTC+2: 23:30 on the
            ' 4th becomes 01:30 on the 5th locally, but EffectiveDtDate stays the 4th.
            to_cFoodRuleReadOnly.EffectiveDt = value.EffectiveDt.ToLocalTime()
            to_cFoodRuleReadOnly.EffectiveDtAsSaved = value.EffectiveDt
            to_cFoodRuleReadOnly.EffectiveDtDate = value.EffectiveDt.Date
            ' The snapshot holds the local-time value, so a later comparison against the displayed
            ' EffectiveDt matches when nothing was edited.
            to_cFoodRuleReadOnly.OriginalValues.Add("EffectiveDt", to_cFoodRuleReadOnly.EffectiveDt)

            to_cFoodRuleReadOnly.EndDt = value.EndDt.ToLocalTime()
            to_cFoodRuleReadOnly.EndDtAsSaved = value.EndDt
            to_cFoodRuleReadOnly.EndDtDate = value.EndDt.Date
            to_cFoodRuleReadOnly.OriginalValues.Add("EndDt", to_cFoodRuleReadOnly.EndDt)

            ' The translated array is wrapped in a ClientList, the list type the business entity
            ' exposes.
            Dim cFRPPReadOnlyList() As FoodRuleController.Interface.BusinessEntities.cFRPPReadOnly = service.Translate(Of FoodRuleController.Interface.BusinessEntities.cFRPPReadOnly())(value.FRPPReadOnlyList)
            to_cFoodRuleReadOnly.cFRPPReadOnlyList = New Infrastructure.Interface.BusinessEntities.ClientList(Of FoodRuleController.Interface.BusinessEntities.cFRPPReadOnly)(cFRPPReadOnlyList)

            ' Deleted entries are translated the same way and kept in a separate list, so they are
            ' not mixed with the current ones.
            Dim cFRPPReadOnlyDeletedList() As FoodRuleController.Interface.BusinessEntities.cFRPPReadOnly = service.Translate(Of FoodRuleController.Interface.BusinessEntities.cFRPPReadOnly())(value.FRPPReadOnlyDeletedList)
            to_cFoodRuleReadOnly.cFRPPReadOnlyDeletedList = New Infrastructure.Interface.BusinessEntities.ClientList(Of FoodRuleController.Interface.BusinessEntities.cFRPPReadOnly)(cFRPPReadOnlyDeletedList)

            Return to_cFoodRuleReadOnly

        End Function

    End Class

End Namespace
