' Maps one time-study read-only record field by field between the client entity and the service
' entity. Toward the service, the isNew and isChanged flags are copied with the seven data fields,
' and no audit values are stamped. Coming back, each field is set on the client entity and also
' recorded in OriginalValues under its property name. Neither direction uses StfpID or any other
' state of the translator.
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.OperationController.Interface.BusinessEntities
Imports TALMEBEX.Services.SystemAdministration


Namespace EntityTranslators
    Public Class TimeStudyReadOnlyTranslator
        Inherits EntityMapperTranslator(Of cTimeStudyReadOnly, BusinessObjects.TimeStudyReadOnly)

        Public Sub New()

        End Sub

        ''' <summary>
        ''' _stfpId is the backing field VB generates for StfpID, so this constructor sets that
        ''' property.
        ''' </summary>
        Public Sub New(ByVal stfpId As Guid)
            _stfpId = stfpId
        End Sub

        Public Overridable Property StfpID As Guid

        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cTimeStudyReadOnly) As BusinessObjects.TimeStudyReadOnly

            Dim Translated As New BusinessObjects.TimeStudyReadOnly

            ' The change flags and data fields are copied as the entity holds them. OriginalValues
            ' is not sent to the service.
            Translated.isNew = value.isNew
            Translated.isChanged = value.isChanged

            Translated.ID = value.ID
            Translated.StartDt = value.StartDt
            Translated.EndDt = value.EndDt
            Translated.SubmissionDeadlineDt = value.SubmissionDeadlineDt
            Translated.FTEDefinitionNr = value.FTEDefinitionNr
            Translated.LA_ID = value.LA_ID
            Translated.Status = value.Status

            Return Translated

        End Function

        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As BusinessObjects.TimeStudyReadOnly) As cTimeStudyReadOnly

            Dim Translated As New cTimeStudyReadOnly

            ' OriginalValues is cleared first, so it ends with exactly seven keys, each matching
            ' the value assigned to the property of the same name.
            Translated.OriginalValues.Clear()

            ' The dates are copied as they are, without the local-time conversion that the audited
            ' translators apply.
            Translated.ID = value.ID
            Translated.OriginalValues.Add("ID", value.ID)
            Translated.StartDt = value.StartDt
            Translated.OriginalValues.Add("StartDt", value.StartDt)
            Translated.EndDt = value.EndDt
            Translated.OriginalValues.Add("EndDt", value.EndDt)
            Translated.SubmissionDeadlineDt = value.SubmissionDeadlineDt
            Translated.OriginalValues.Add("SubmissionDeadlineDt", value.SubmissionDeadlineDt)
            Translated.FTEDefinitionNr = value.FTEDefinitionNr
            Translated.OriginalValues.Add("FTEDefinitionNr", value.FTEDefinitionNr)
            Translated.LA_ID = value.LA_ID
            Translated.OriginalValues.Add("LA_ID", value.LA_ID)
            Translated.Status = value.Status
            Translated.OriginalValues.Add("Status", value.Status)

            Return Translated
        End Function
    End Class
End Namespace
