' Converts a read-only nutrition education topic between its business and service forms. The
' conversion covers scalar fields, five group flags and four nested collections: current and
' deleted pamphlets, and current and deleted sub-topics. Collections go through the
' IEntityTranslatorService as arrays. Each sub-topic carries its own counseling point lists, which
' sub-topic translation converts in turn, so one topic conversion reaches three levels of nesting.
' Coming in, the scalar values and flags are recorded in OriginalValues, while the collections,
' change flags and audit data are not.
Imports TALMEBEX.NutritionController.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.Attributes
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports TALMEBEX.Services.Base.BusinessObjects
Namespace EntityTranslators
    ''' <summary>
    ''' Translates a cNutritionEducationTopicReadOnly into and from a NutritionEducationTopicReadOnly
    ''' </summary>
    Public Class NutritionEducationTopicReadOnlyTranslator
        Inherits EntityMapperTranslator(Of cNutritionEducationTopicReadOnly, NutritionEducationTopicReadOnly)

        Private _stfpId As Guid
        Private _users As Dictionary(Of Guid, String)
        Public Sub New()

        End Sub

        Public Sub New(ByVal stfpId As Guid, ByVal users As Dictionary(Of Guid, String))
            Me._stfpId = stfpId
            Me._users = users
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
        ''' Translates from cNutritionEducationTopicReadOnly to NutritionEducationTopicReadOnly
        ''' </summary>
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cNutritionEducationTopicReadOnly) As NutritionEducationTopicReadOnly
            Dim dtoNutritionEducationTopicReadOnly As New NutritionEducationTopicReadOnly
            With dtoNutritionEducationTopicReadOnly
                'Set base object flags (new/changed)
                .isNew = value.isNew
                .isChanged = value.isChanged
                .ID = value.ID
                .Name = value.Name
                ' InfantIn, ChildIn, PregnantIn, BreastfeedingIn and NotBreastfeedingIn are five
                ' separate fields copied one by one; nothing here checks them against each other.
                .InfantIn = value.InfantIn
                .ChildIn = value.ChildIn
                .PregnantIn = value.PregnantIn
                .BreastfeedingIn = value.BreastfeedingIn
                .NotBreastfeedingIn = value.NotBreastfeedingIn
                .DisplaySeqNr = value.DisplaySeqNr
                .Status = value.Status
                'NOTE: Should not need to transfer the audit info for a read-only object.

                .NutritionEducationPamphletReadOnlyList = service.Translate(Of NutritionEducationPamphletReadOnly())(value.cNutritionEducationPamphletReadOnlyList.ToArray)
                .NutritionEducationPamphletReadOnlyDeletedList = service.Translate(Of NutritionEducationPamphletReadOnly())(value.cNutritionEducationPamphletReadOnlyDeletedList.ToArray)
                ' Sub-topic elements go to the service with their counseling point lists attached.
                ' Those lists must also be non-Nothing, because sub-topic translation calls
                ' ToArray on them.
                .NutritionEducationSubTopicReadOnlyList = service.Translate(Of NutritionEducationSubTopicReadOnly())(value.cNutritionEducationSubTopicReadOnlyList.ToArray)
                .NutritionEducationSubTopicReadOnlyDeletedList = service.Translate(Of NutritionEducationSubTopicReadOnly())(value.cNutritionEducationSubTopicReadOnlyDeletedList.ToArray)
            End With
            Return dtoNutritionEducationTopicReadOnly
        End Function

        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As NutritionEducationTopicReadOnly) As cNutritionEducationTopicReadOnly
            ' The result gets no isNew or isChanged from the entity. The four arrays declared
            ' below hold the service's results before each one is wrapped in a ClientList.
            Dim cNutritionEducationTopicReadOnly As New cNutritionEducationTopicReadOnly
            Dim oNutritionEducationPamphletReadOnlys() As cNutritionEducationPamphletReadOnly
            Dim oNutritionEducationPamphletReadOnlysDeleted() As cNutritionEducationPamphletReadOnly
            Dim oNutritionEducationSubTopicReadOnlys() As cNutritionEducationSubTopicReadOnly
            Dim oNutritionEducationSubTopicReadOnlysDeleted() As cNutritionEducationSubTopicReadOnly


            'Note: Add an entry for *each* property in the source object.

            'Set original property values
            cNutritionEducationTopicReadOnly.OriginalValues.Clear()
            ' OriginalValues was cleared just above, so each of the nine scalar and flag keys is
            ' added once. A new field needs both an assignment and an Add with the same name.
            cNutritionEducationTopicReadOnly.ID = value.ID
            cNutritionEducationTopicReadOnly.OriginalValues.Add("ID", value.ID)
            cNutritionEducationTopicReadOnly.Name = value.Name
            cNutritionEducationTopicReadOnly.OriginalValues.Add("Name", value.Name)
            cNutritionEducationTopicReadOnly.InfantIn = value.InfantIn
            cNutritionEducationTopicReadOnly.OriginalValues.Add("InfantIn", value.InfantIn)
            cNutritionEducationTopicReadOnly.ChildIn = value.ChildIn
            cNutritionEducationTopicReadOnly.OriginalValues.Add("ChildIn", value.ChildIn)
            cNutritionEducationTopicReadOnly.PregnantIn = value.PregnantIn
            cNutritionEducationTopicReadOnly.OriginalValues.Add("PregnantIn", value.PregnantIn)
            cNutritionEducationTopicReadOnly.BreastfeedingIn = value.BreastfeedingIn
            cNutritionEducationTopicReadOnly.OriginalValues.Add("BreastfeedingIn", value.BreastfeedingIn)
            cNutritionEducationTopicReadOnly.NotBreastfeedingIn = value.NotBreastfeedingIn
            cNutritionEducationTopicReadOnly.OriginalValues.Add("NotBreastfeedingIn", value.NotBreastfeedingIn)
            cNutritionEducationTopicReadOnly.DisplaySeqNr = value.DisplaySeqNr
            cNutritionEducationTopicReadOnly.OriginalValues.Add("DisplaySeqNr", value.DisplaySeqNr)
            cNutritionEducationTopicReadOnly.Status = value.Status
            cNutritionEducationTopicReadOnly.OriginalValues.Add("Status", value.Status)
            ' Each incoming array is converted by the service and then wrapped in a new
            ' ClientList, in pamphlet then sub-topic order, with the current list before the
            ' deleted one. The lists replace any the constructor created.
            oNutritionEducationPamphletReadOnlys = service.Translate(Of cNutritionEducationPamphletReadOnly())(value.NutritionEducationPamphletReadOnlyList)
            cNutritionEducationTopicReadOnly.cNutritionEducationPamphletReadOnlyList = New ClientList(Of cNutritionEducationPamphletReadOnly)(oNutritionEducationPamphletReadOnlys)
            oNutritionEducationPamphletReadOnlysDeleted = service.Translate(Of cNutritionEducationPamphletReadOnly())(value.NutritionEducationPamphletReadOnlyDeletedList)
            cNutritionEducationTopicReadOnly.cNutritionEducationPamphletReadOnlyDeletedList = New ClientList(Of cNutritionEducationPamphletReadOnly)(oNutritionEducationPamphletReadOnlysDeleted)
            ' Sub-topics come back through the service with their own counseling point lists and
            ' OriginalValues already filled, so the topic only has to wrap the returned array.
            oNutritionEducationSubTopicReadOnlys = service.Translate(Of cNutritionEducationSubTopicReadOnly())(value.NutritionEducationSubTopicReadOnlyList)
            cNutritionEducationTopicReadOnly.cNutritionEducationSubTopicReadOnlyList = New ClientList(Of cNutritionEducationSubTopicReadOnly)(oNutritionEducationSubTopicReadOnlys)
            oNutritionEducationSubTopicReadOnlysDeleted = service.Translate(Of cNutritionEducationSubTopicReadOnly())(value.NutritionEducationSubTopicReadOnlyDeletedList)
            cNutritionEducationTopicReadOnly.cNutritionEducationSubTopicReadOnlyDeletedList = New ClientList(Of cNutritionEducationSubTopicReadOnly)(oNutritionEducationSubTopicReadOnlysDeleted)

            Return cNutritionEducationTopicReadOnly
        End Function

    End Class
End Namespace
