' Converts between the client form cModelForProfile and the service form ModelForProfile,
' including their lists of cFoodInModel and FoodInModel children. Scalar fields are copied one to
' one. Child lists are passed to the IEntityTranslatorService, which translates each array as a
' whole. Dates take a round trip on purpose. On the way in, the client keeps a local-time copy for
' editing and the raw service value in the AsSaved property. On the way out, the raw value is sent
' back unless the local copy was changed.
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.FoodRuleController.Interface.BusinessEntities

Imports TALMEBEX.Infrastructure.Library.EntityTranslators

Imports TALMEBEX.Services.Base.BusinessObjects
Imports TALMEBEX.Services.FoodManagement.BusinessObjects

Namespace EntityTranslators

    Public Class ModelForProfileTranslator
        Inherits EntityMapperTranslator(Of cModelForProfile, ModelForProfile)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Stores the id and user lookup; the parameterless constructor leaves both at their
        ''' defaults.
        ''' </summary>
        Public Sub New(ByVal stfpId As System.Guid,
                       ByVal users As System.Collections.Generic.Dictionary(Of System.Guid, String))

            _stfpId = stfpId
            _users = users

        End Sub


        Private _stfpId As Guid
        Public Overridable Property StfpID As Guid
            Get
                Return _stfpId
            End Get
            Set(ByVal value As Guid)
                _stfpId = value
            End Set
        End Property

        Private _users As Dictionary(Of Guid, String)

        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService,
                                                       ByVal value As cModelForProfile) As ModelForProfile
            Dim entity As ModelForProfile
            entity = New ModelForProfile

            entity.isNew = value.isNew
            entity.isChanged = value.isChanged


            entity.Name = value.Name
            entity.FullChecksNr = value.FullChecksNr
            entity.Partial2ChecksNr = value.Partial2ChecksNr
            entity.Partial1ChecksNr = value.Partial1ChecksNr
            entity.DisplaySeqNr = value.DisplaySeqNr
            entity.DefaultModelIn = value.DefaultModelIn
            entity.ProfileID = value.ProfileID
            entity.ModelRxID = value.ModelRxID
            entity.FullFormulaChecksNr = value.FullFormulaChecksNr
            entity.Partial1FormulaChecksNr = value.Partial1FormulaChecksNr
            entity.Partial2FormulaChecksNr = value.Partial2FormulaChecksNr
            ' DateTime.Equals compares ticks only, so this test asks whether EffectiveDt still
            ' equals the local form of the saved value. For example, with a saved value of 10:00
            ' UTC and a local offset of +2, ToLocalTime gives 12:00. If EffectiveDt is still
            ' 12:00, the untouched 10:00 value is sent back. If the user changed it to 13:00, the
            ' local 13:00 is sent instead.
            If value.EffectiveDtAsSaved.ToLocalTime.Equals(value.EffectiveDt) Then
                entity.EffectiveDt = value.EffectiveDtAsSaved
            Else
                entity.EffectiveDt = value.EffectiveDt
            End If
            ' EndDt follows the same rule: the saved value goes out unless the local copy no
            ' longer matches it.
            If value.EndDtAsSaved.ToLocalTime.Equals(value.EndDt) Then
                entity.EndDt = value.EndDtAsSaved
            Else
                entity.EndDt = value.EndDt
            End If
            ' Each child list is turned into an array and handed to the service, which produces
            ' the FoodInModel array. The deleted list travels separately from the live list, so
            ' removed children still reach the service.
            entity.FoodInModelList = service.Translate(Of FoodInModel())(value.cFoodInModelList.ToArray())
            entity.FoodInModelDeletedList = service.Translate(Of FoodInModel())(value.cFoodInModelDeletedList.ToArray())

            Return entity
        End Function

        ''' <summary>
        ''' isNew and isChanged are not set in this direction, so the client object keeps its
        ''' constructor's values.
        ''' </summary>
        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService,
                                                       ByVal value As ModelForProfile) As cModelForProfile
            Dim entity As cModelForProfile
            entity = New cModelForProfile

            ' Emptied first, so the snapshot holds just the entries added below, keyed by property
            ' name.
            entity.OriginalValues.Clear()

            entity.Name = value.Name
            entity.OriginalValues.Add("Name", value.Name)

            entity.FullChecksNr = value.FullChecksNr
            entity.OriginalValues.Add("FullChecksNr", value.FullChecksNr)

            entity.Partial2ChecksNr = value.Partial2ChecksNr
            entity.OriginalValues.Add("Partial2ChecksNr", value.Partial2ChecksNr)

            entity.Partial1ChecksNr = value.Partial1ChecksNr
            entity.OriginalValues.Add("Partial1ChecksNr", value.Partial1ChecksNr)

            entity.DisplaySeqNr = value.DisplaySeqNr
            entity.OriginalValues.Add("DisplaySeqNr", value.DisplaySeqNr)

            entity.DefaultModelIn = value.DefaultModelIn
            entity.OriginalValues.Add("DefaultModelIn", value.DefaultModelIn)

            entity.ProfileID = value.ProfileID
            entity.OriginalValues.Add("ProfileID", value.ProfileID)

            entity.ModelRxID = value.ModelRxID
            entity.OriginalValues.Add("ModelRxID", value.ModelRxID)

            entity.FullFormulaChecksNr = value.FullFormulaChecksNr
            entity.OriginalValues.Add("FullFormulaChecksNr", value.FullFormulaChecksNr)

            entity.Partial1FormulaChecksNr = value.Partial1FormulaChecksNr
            entity.OriginalValues.Add("Partial1FormulaChecksNr", value.Partial1FormulaChecksNr)

            entity.Partial2FormulaChecksNr = value.Partial2FormulaChecksNr
            entity.OriginalValues.Add("Partial2FormulaChecksNr", value.Partial2FormulaChecksNr)

            ' The client edits the local-time form of the date. The raw value is kept in
            ' EffectiveDtAsSaved so BusinessToService can tell whether it changed. The snapshot
            ' stores the converted local value rather than the raw one.
            entity.EffectiveDt = value.EffectiveDt.ToLocalTime()
            entity.EffectiveDtAsSaved = value.EffectiveDt
            ' EffectiveDtDate takes the date part of the raw value, not of the local one, so near
            ' midnight the two can name different days. For example, 23:30 UTC shown at +2 is
            ' 01:30 the next day locally, but EffectiveDtDate keeps the earlier day.
            entity.EffectiveDtDate = value.EffectiveDt.Date
            entity.OriginalValues.Add("EffectiveDt", entity.EffectiveDt)

            ' Handled like EffectiveDt: EndDt holds the local form, EndDtAsSaved the raw value and
            ' EndDtDate the raw date part, and the snapshot records the local form.
            entity.EndDt = value.EndDt.ToLocalTime()
            entity.EndDtAsSaved = value.EndDt
            entity.EndDtDate = value.EndDt.Date
            entity.OriginalValues.Add("EndDt", entity.EndDt)

            ' The service translates the whole array, and the result is wrapped in a ClientList so
            ' the client object can hold it.
            Dim foodInModelList As cFoodInModel()
            foodInModelList = service.Translate(Of cFoodInModel())(value.FoodInModelList)
            entity.cFoodInModelList = New ClientList(Of cFoodInModel)(foodInModelList)

            ' Deleted children come back through their own list, kept apart from the live ones so
            ' BusinessToService can send both back separately.
            Dim foodInModelDeletedList As cFoodInModel()
            foodInModelDeletedList = service.Translate(Of cFoodInModel())(value.FoodInModelDeletedList)
            entity.cFoodInModelDeletedList = New ClientList(Of cFoodInModel)(foodInModelDeletedList)

            Return entity

        End Function

    End Class

End Namespace
