' Converts a read-only nutrition education sub-topic between its business and service forms,
' together with two nested collections of counseling points: current and deleted. Scalar fields
' are copied directly. Each collection is handed as an array to the IEntityTranslatorService
' passed in, and that service converts the elements, so translating a sub-topic relies on
' counseling point translation being reachable through it. Coming in, the five scalar values are
' also recorded in OriginalValues, but the change flags and audit fields are not carried over.
Imports TALMEBEX.NutritionController.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.Attributes
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports TALMEBEX.Services.Base.BusinessObjects
Namespace EntityTranslators
    ''' <summary>
    ''' Translates a cNutritionEducationSubTopicReadOnly into and from a NutritionEducationSubTopicReadOnly
    ''' </summary>
    Public Class NutritionEducationSubTopicReadOnlyTranslator
        Inherits EntityMapperTranslator(Of cNutritionEducationSubTopicReadOnly, NutritionEducationSubTopicReadOnly)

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
        ''' Translates from cNutritionEducationSubTopicReadOnly to NutritionEducationSubTopicReadOnly
        ''' </summary>
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cNutritionEducationSubTopicReadOnly) As NutritionEducationSubTopicReadOnly
            Dim dtoNutritionEducationSubTopicReadOnly As New NutritionEducationSubTopicReadOnly
            With dtoNutritionEducationSubTopicReadOnly
                'Set base object flags (new/changed)
                .isNew = value.isNew
                .isChanged = value.isChanged
                ' ID, NETop_ID and DisplaySeqNr are copied as they stand; nothing here checks them
                ' or reorders by DisplaySeqNr.
                .ID = value.ID
                .NETop_ID = value.NETop_ID
                .Name = value.Name
                .DisplaySeqNr = value.DisplaySeqNr
                .Status = value.Status
                'NOTE: Should not need to transfer the audit info for a read-only object.

                .NutritionEducationCounselingPointReadOnlyList = service.Translate(Of NutritionEducationCounselingPointReadOnly())(value.cNutritionEducationCounselingPointReadOnlyList.ToArray)
                ' The deleted list is converted alongside the current one, so points removed on
                ' the business side travel in the same entity and stay separate from the live
                ' ones.
                .NutritionEducationCounselingPointReadOnlyDeletedList = service.Translate(Of NutritionEducationCounselingPointReadOnly())(value.cNutritionEducationCounselingPointReadOnlyDeletedList.ToArray)
            End With
            Return dtoNutritionEducationSubTopicReadOnly
        End Function

        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As NutritionEducationSubTopicReadOnly) As cNutritionEducationSubTopicReadOnly
            ' Unlike BusinessToService, this direction does not set isNew or isChanged on the
            ' result.
            Dim cNutritionEducationSubTopicReadOnly As New cNutritionEducationSubTopicReadOnly
            Dim oNutritionEducationCounselingPointReadOnlys() As cNutritionEducationCounselingPointReadOnly
            Dim oNutritionEducationCounselingPointReadOnlysDeleted() As cNutritionEducationCounselingPointReadOnly


            'Note: Add an entry for *each* property in the source object.

            'Set original property values
            cNutritionEducationSubTopicReadOnly.OriginalValues.Clear()
            cNutritionEducationSubTopicReadOnly.ID = value.ID
            cNutritionEducationSubTopicReadOnly.OriginalValues.Add("ID", value.ID)
            cNutritionEducationSubTopicReadOnly.NETop_ID = value.NETop_ID
            cNutritionEducationSubTopicReadOnly.OriginalValues.Add("NETop_ID", value.NETop_ID)
            cNutritionEducationSubTopicReadOnly.Name = value.Name
            cNutritionEducationSubTopicReadOnly.OriginalValues.Add("Name", value.Name)
            cNutritionEducationSubTopicReadOnly.DisplaySeqNr = value.DisplaySeqNr
            cNutritionEducationSubTopicReadOnly.OriginalValues.Add("DisplaySeqNr", value.DisplaySeqNr)
            cNutritionEducationSubTopicReadOnly.Status = value.Status
            cNutritionEducationSubTopicReadOnly.OriginalValues.Add("Status", value.Status)
            ' The service returns a business-type array, which is wrapped in a new ClientList that
            ' replaces whatever list the constructor created. Only the five scalar fields above go
            ' into OriginalValues; the collections do not.
            oNutritionEducationCounselingPointReadOnlys = service.Translate(Of cNutritionEducationCounselingPointReadOnly())(value.NutritionEducationCounselingPointReadOnlyList)
            cNutritionEducationSubTopicReadOnly.cNutritionEducationCounselingPointReadOnlyList = New ClientList(Of cNutritionEducationCounselingPointReadOnly)(oNutritionEducationCounselingPointReadOnlys)
            ' The deleted points are converted the same way into their own ClientList, keeping the
            ' current and deleted sets apart just as the service entity does.
            oNutritionEducationCounselingPointReadOnlysDeleted = service.Translate(Of cNutritionEducationCounselingPointReadOnly())(value.NutritionEducationCounselingPointReadOnlyDeletedList)
            cNutritionEducationSubTopicReadOnly.cNutritionEducationCounselingPointReadOnlyDeletedList = New ClientList(Of cNutritionEducationCounselingPointReadOnly)(oNutritionEducationCounselingPointReadOnlysDeleted)

            Return cNutritionEducationSubTopicReadOnly
        End Function

    End Class
End Namespace
