' Converts competency types in both directions between the business object and the service entity,
' through the BusinessToService and ServiceToBusiness overrides of EntityMapperTranslator. Going
' out, it copies the change-tracking flags and every field, and stamps a fresh insert time on new
' records. Coming in, it fills a new business object and records each loaded field value in
' OriginalValues under the property's name. The StfpID held by the translator is not consulted by
' either conversion.
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.Attributes
Imports TALMEBEX.OperationController.Interface.BusinessEntities
Imports TALMEBEX.CacheConfigController.SystemAdmin
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports TALMEBEX.Services.Base.BusinessObjects

Namespace EntityTranslators

    ''' <summary>
    ''' Translates a cCompetencyType into and from a CompetencyType
    ''' </summary>
    Public Class CompetencyTypeTranslator
        Inherits EntityMapperTranslator(Of cCompetencyType, CompetencyType)


        Private _stfpId As Guid

        Public Sub New()

        End Sub

        Public Sub New(ByVal stfpId As Guid)
            Me._stfpId = stfpId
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
        ''' Translates from cCompetencyType to CompetencyType
        ''' </summary>
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cCompetencyType) As CompetencyType
            Dim dtoCompetencyType As New CompetencyType
            With dtoCompetencyType
                'Set base object flags (new/changed)
                .isNew = value.isNew
                .isChanged = value.isChanged

                .ID = value.ID
                .StaffTypeCd = value.StaffTypeCd
                .Title = value.Title
                .Description = value.Description
                .Status = value.Status
                ' InsertStfpID is taken from the business object whether or not the record is new.
                If value.isNew Then
                    .InsertStfpID = value.InsertStfpID
                Else
                    .InsertStfpID = value.InsertStfpID
                End If
                ' The choice follows isNew: a new record gets the current UTC time and any
                ' InsertDt already on the business object is dropped, while an existing record
                ' keeps its stored InsertDt.
                If value.isNew Then
                    .InsertDt = DateTime.UtcNow
                Else
                    .InsertDt = value.InsertDt
                End If

            End With
            Return dtoCompetencyType
        End Function

        ''' <summary>
        ''' Translates from CompetencyType to cCompetencyType
        ''' </summary>
        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As CompetencyType) As cCompetencyType
            ' isNew and isChanged are not read from the entity, so the returned object keeps
            ' whatever flags its constructor gives it.
            Dim cCompetencyType As New cCompetencyType
            'Note: Add an entry for *each* property in the source object.

            'Set original property values
            cCompetencyType.OriginalValues.Clear()
            ' OriginalValues was cleared just above, so each of the six keys goes into an empty
            ' collection once. A property added to the entity needs both an assignment and a
            ' matching Add in this sequence.
            cCompetencyType.ID = value.ID
            cCompetencyType.OriginalValues.Add("ID", value.ID)
            cCompetencyType.StaffTypeCd = value.StaffTypeCd
            cCompetencyType.OriginalValues.Add("StaffTypeCd", value.StaffTypeCd)
            cCompetencyType.Title = value.Title
            cCompetencyType.OriginalValues.Add("Title", value.Title)
            cCompetencyType.Description = value.Description
            cCompetencyType.OriginalValues.Add("Description", value.Description)
            cCompetencyType.Status = value.Status
            cCompetencyType.OriginalValues.Add("Status", value.Status)
            cCompetencyType.InsertStfpID = value.InsertStfpID
            cCompetencyType.OriginalValues.Add("InsertStfpID", value.InsertStfpID)
            cCompetencyType.InsertDt = value.InsertDt
            cCompetencyType.OriginalValues.Add("InsertDt", value.InsertDt)
            ' LocalInsertDt is derived and is not recorded in OriginalValues. ToLocalTime treats a
            ' Kind of Utc or Unspecified as UTC, so 14:00 becomes 09:00 on a machine at UTC-5,
            ' while a value already marked Local is returned unchanged.
            cCompetencyType.LocalInsertDt = value.InsertDt.ToLocalTime

            Return cCompetencyType
        End Function

    End Class

End Namespace
