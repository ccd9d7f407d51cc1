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
    ''' Translator to convert FoodRuleForProfile between Service BO and Business BO 
    ''' </summary>
    Public Class FoodRuleForProfileTranslator
        Inherits EntityMapperTranslator(Of cFoodRuleForProfile, TALMEBEX.Services.FoodManagement.BusinessObjects.FoodRuleForProfile)

        ''' <summary>
        ''' Set only by the two-argument constructor or by StfpID; the parameterless constructor
        ''' leaves it unset.
        ''' </summary>
        Private _stfpId As Guid
        ''' <summary>
        ''' Holds the caller's dictionary reference, so later changes the caller makes to it are
        ''' seen here.
        ''' </summary>
        Private _users As Dictionary(Of Guid, String)

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Stores both values as given, with no null or empty checks.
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
        ''' <param name="value">Calling business logic entity (cFoodRuleForProfile) instance</param>
        ''' <returns>BO Instance from setting the "To" properties (TALMEBEX.Services.FoodManagement.BusinessObjects.FoodRuleForProfile)</returns>
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As TALMEBEX.FoodRuleController.Interface.BusinessEntities.cFoodRuleForProfile) As TALMEBEX.Services.FoodManagement.BusinessObjects.FoodRuleForProfile

            'to instantiate an instance of the BO that we are going to send back to the client
            Dim to_FoodRuleForProfile As New TALMEBEX.Services.FoodManagement.BusinessObjects.FoodRuleForProfile

            to_FoodRuleForProfile.isNew = value.isNew
            to_FoodRuleForProfile.isChanged = value.isChanged

            to_FoodRuleForProfile.ProfileID = value.ProfileID
            to_FoodRuleForProfile.MaxConstraintNr = value.MaxConstraintNr
            to_FoodRuleForProfile.Partial2ConstraintNr = value.Partial2ConstraintNr
            to_FoodRuleForProfile.Partial1ConstraintNr = value.Partial1ConstraintNr
            to_FoodRuleForProfile.Name = value.Name
            to_FoodRuleForProfile.FoodRuleID = value.FoodRuleID

            ' An unchanged date goes back as the exact value the service sent, and only an edited
            ' one is converted from local time back to UTC. Example at UTC-5: saved 03:00 UTC is
            ' shown as 22:00 the day before; if it is still 22:00, the 03:00 UTC value is returned.
            ' DateTime.Equals compares ticks only, not Kind.
            If (value.EffectiveDtAsSaved.ToLocalTime.Equals(value.EffectiveDt)) Then
                to_FoodRuleForProfile.EffectiveDt = value.EffectiveDtAsSaved
            Else
                to_FoodRuleForProfile.EffectiveDt = value.EffectiveDt.ToUniversalTime

            End If

            ' Same round-trip rule as EffectiveDt, applied to the end date.
            If (value.EndDtAsSaved.ToLocalTime.Equals(value.EndDt)) Then
                to_FoodRuleForProfile.EndDt = value.EndDtAsSaved
            Else
                to_FoodRuleForProfile.EndDt = value.EndDt.ToUniversalTime
            End If
            ' ToArray needs both lists to be non-null. Deleted items are sent in their own list,
            ' apart from the current ones.
            to_FoodRuleForProfile.FoodInFoodRuleList = service.Translate(Of FoodInFoodRule())(value.cFoodInFoodRuleList.ToArray())
            to_FoodRuleForProfile.FoodInFoodRuleDeletedList = service.Translate(Of FoodInFoodRule())(value.cFoodInFoodRuleDeletedList.ToArray())
            Return to_FoodRuleForProfile
        End Function


        ''' <summary>
        ''' translates service object to businesslogic entity
        ''' </summary>
        ''' <param name="value">calling BO instance (entity for sending data from back to business)</param>
        ''' <returns>business logic entity instance</returns>
        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As TALMEBEX.Services.FoodManagement.BusinessObjects.FoodRuleForProfile) As FoodRuleController.Interface.BusinessEntities.cFoodRuleForProfile

            ' New entity, so OriginalValues starts empty apart from what this method adds.
            Dim to_cFoodRuleForProfile As New TALMEBEX.FoodRuleController.Interface.BusinessEntities.cFoodRuleForProfile

            'Copy values from service object to business object
            to_cFoodRuleForProfile.OriginalValues.Clear()

            to_cFoodRuleForProfile.ProfileID = value.ProfileID
            ' OriginalValues keys are the property names, so the same key always refers to the
            ' same property.
            to_cFoodRuleForProfile.OriginalValues.Add("ProfileID", value.ProfileID)

            to_cFoodRuleForProfile.MaxConstraintNr = value.MaxConstraintNr
            to_cFoodRuleForProfile.OriginalValues.Add("MaxConstraintNr", value.MaxConstraintNr)

            to_cFoodRuleForProfile.Partial2ConstraintNr = value.Partial2ConstraintNr
            to_cFoodRuleForProfile.OriginalValues.Add("Partial2ConstraintNr", value.Partial2ConstraintNr)

            to_cFoodRuleForProfile.Partial1ConstraintNr = value.Partial1ConstraintNr
            to_cFoodRuleForProfile.OriginalValues.Add("Partial1ConstraintNr", value.Partial1ConstraintNr)

            to_cFoodRuleForProfile.Name = value.Name
            to_cFoodRuleForProfile.OriginalValues.Add("Name", value.Name)

            to_cFoodRuleForProfile.FoodRuleID = value.FoodRuleID
            to_cFoodRuleForProfile.OriginalValues.Add("FoodRuleID", value.FoodRuleID)

            ' The entity keeps local time for editing and the raw service value in
            ' EffectiveDtAsSaved. BusinessToService needs both to decide which one to send back.
            to_cFoodRuleForProfile.EffectiveDt = value.EffectiveDt.ToLocalTime()
            to_cFoodRuleForProfile.EffectiveDtAsSaved = value.EffectiveDt
            ' Taken from the service value, not the local one, so near midnight it can differ from
            ' EffectiveDt.Date. At UTC-5, 03:00 UTC gives the UTC day, while EffectiveDt falls on
            ' the day before.
            to_cFoodRuleForProfile.EffectiveDtDate = value.EffectiveDt.Date
            ' Stores the local value, so comparisons against the edited EffectiveDt use the same
            ' time zone.
            to_cFoodRuleForProfile.OriginalValues.Add("EffectiveDt", to_cFoodRuleForProfile.EffectiveDt)

            to_cFoodRuleForProfile.EndDt = value.EndDt.ToLocalTime()
            to_cFoodRuleForProfile.EndDtAsSaved = value.EndDt
            to_cFoodRuleForProfile.EndDtDate = value.EndDt.Date
            ' Local value, matching EndDt as the entity holds it.
            to_cFoodRuleForProfile.OriginalValues.Add("EndDt", to_cFoodRuleForProfile.EndDt)

            ' Each element goes through the service's Translate, so the element translator does
            ' its own mapping. The array is wrapped in a ClientList for the client.
            Dim cFoodInFoodRuleList() As FoodRuleController.Interface.BusinessEntities.cFoodInFoodRule = service.Translate(Of FoodRuleController.Interface.BusinessEntities.cFoodInFoodRule())(value.FoodInFoodRuleList)
            to_cFoodRuleForProfile.cFoodInFoodRuleList = New Infrastructure.Interface.BusinessEntities.ClientList(Of FoodRuleController.Interface.BusinessEntities.cFoodInFoodRule)(cFoodInFoodRuleList)

            ' The deleted list is rebuilt separately, so deletions still reach BusinessToService
            ' on the next save.
            Dim cFoodInFoodRuleDeletedList() As FoodRuleController.Interface.BusinessEntities.cFoodInFoodRule = service.Translate(Of FoodRuleController.Interface.BusinessEntities.cFoodInFoodRule())(value.FoodInFoodRuleDeletedList)
            to_cFoodRuleForProfile.cFoodInFoodRuleDeletedList = New Infrastructure.Interface.BusinessEntities.ClientList(Of FoodRuleController.Interface.BusinessEntities.cFoodInFoodRule)(cFoodInFoodRuleDeletedList)

            Return to_cFoodRuleForProfile

        End Function

    End Class

End Namespace
