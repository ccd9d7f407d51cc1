' Translates signature-pad prompt records and their dataset between service objects and client
' business objects. Loading from the service turns each stored date into local time while keeping
' the received value in an AsSaved field. Sending back returns that stored value whenever its
' local form still matches the current date, and sends the current value otherwise. The dataset
' translator passes the live and deleted prompt lists through service.Translate and also brings
' service messages down to the client.
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Library.Extensions
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports TALMEBEX.SignaturePadPromptController.Interface.BusinessEntities
Namespace EntityTranslators

Public Class SignaturePadPromptReadonlyTranslator
    Inherits EntityMapperTranslator(Of cSignaturePadPromptReadonly, SignaturePadPromptReadonly)

    Private _users As Dictionary(Of Guid, String)

    Public Sub New()
        MyBase.New()

    End Sub

    Public Sub New(stfpId As Guid)
        MyBase.New()
        Me.StfpID = stfpId

    End Sub

    Public Overridable Property StfpID As Guid

    ''' <summary>
    ''' Transforms Business Entity type object to Service type object
    ''' </summary>
    ''' <param name="service">Translator Service</param>
    ''' <param name="value">Business Entity type object to be translated</param>
    Protected Overrides Function BusinessToService(service As IEntityTranslatorService,
                                                   value As cSignaturePadPromptReadonly) _
        As SignaturePadPromptReadonly

        Dim result As New SignaturePadPromptReadonly() With {
            .isNew = value.isNew,
            .isChanged = value.isChanged,
            .ID = value.ID,
            .SignatureTypeCd = value.SignatureTypeCd,
            .OutputLanguageCd = value.OutputLanguageCd,
            .DisplayText = value.DisplayText}

        ' For each date, if the stored value converted to local time still equals the current
        ' value, the stored value is sent back unchanged; otherwise the current value is sent as
        ' it stands. For example, with a stored 14:00 UTC and a local offset of minus five hours,
        ' a RecordedDt still at 09:00 sends 14:00 UTC, while one moved to 10:00 sends 10:00.
        If value.RecordedDtAsSaved.ToLocalTime.Equals(value.RecordedDt) Then
            result.RecordedDt = value.RecordedDtAsSaved
        Else
            result.RecordedDt = value.RecordedDt
        End If
        If value.EffectiveDtAsSaved.ToLocalTime.Equals(value.EffectiveDt) Then
            result.EffectiveDt = value.EffectiveDtAsSaved
        Else
            result.EffectiveDt = value.EffectiveDt
        End If
        ' EndDt is optional: the stored value is reused when both sides hold matching values or
        ' both are empty; in any other case, including an end date that was added or cleared, the
        ' current EndDt is sent, which may be Nothing.
        If (value.EndDt.HasValue AndAlso value.EndDtAsSaved.HasValue AndAlso
        value.EndDtAsSaved.Value.ToLocalTime.Equals(value.EndDt.Value)) OrElse
        (Not value.EndDt.HasValue AndAlso Not value.EndDtAsSaved.HasValue) Then
            result.EndDt = value.EndDtAsSaved
        Else
            result.EndDt = value.EndDt
        End If

        Return result

    End Function

    ''' <summary>
    ''' Transforms service type object to Business Entity type object
    ''' </summary>
    ''' <param name="service">Translator Service</param>
    ''' <param name="value">Service type object to be translated</param>
    Protected Overrides Function ServiceToBusiness(service As IEntityTranslatorService,
                                                   value As SignaturePadPromptReadonly) _
        As cSignaturePadPromptReadonly

        Dim result As New cSignaturePadPromptReadonly()

        ' The snapshot starts empty so it holds only the entries added here.
        result.OriginalValues.Clear()
        result.ID = value.ID
        result.OriginalValues.Add("ID", value.ID)
        result.SignatureTypeCd = value.SignatureTypeCd
        result.OriginalValues.Add("SignatureTypeCd", value.SignatureTypeCd)
        result.OutputLanguageCd = value.OutputLanguageCd
        result.OriginalValues.Add("OutputLanguageCd", value.OutputLanguageCd)
        result.DisplayText = value.DisplayText
        result.OriginalValues.Add("DisplayText", value.DisplayText)
        ' Each date is kept three ways: the local-time value in the main field, the value as
        ' received in the AsSaved field that BusinessToService compares against, and a date-only
        ' part taken from the received value rather than the local one; the snapshot stores the
        ' local-time value.
        result.RecordedDt = value.RecordedDt.ToLocalTime
        result.RecordedDtAsSaved = value.RecordedDt
        result.RecordedDtDate = value.RecordedDt.Date
        result.OriginalValues.Add("RecordedDt", result.RecordedDt)
        result.EffectiveDt = value.EffectiveDt.ToLocalTime
        result.EffectiveDtAsSaved = value.EffectiveDt
        result.EffectiveDtDate = value.EffectiveDt.Date
        result.OriginalValues.Add("EffectiveDt", result.EffectiveDt)
        ' Without an end date, all three end fields stay empty and the snapshot records Nothing
        ' for EndDt.
        If value.EndDt.HasValue Then
            result.EndDt = value.EndDt.Value.ToLocalTime
            result.EndDtAsSaved = value.EndDt
            result.EndDtDate = value.EndDt.Value.Date
        Else
            result.EndDt = value.EndDt
            result.EndDtAsSaved = value.EndDt
            result.EndDtDate = Nothing
        End If

        result.OriginalValues.Add("EndDt", result.EndDt)

        Return result

    End Function

End Class

''' <summary>
''' Dataset-level translator that converts the live and deleted prompt lists through
''' service.Translate.
''' </summary>
Public Class SignaturePadPromptReadonlyDatasetTranslator
    Inherits EntityMapperTranslator(Of cSignaturePadPromptReadonlyDatasetEntity,
    SignaturePadPromptReadonlyDatasetEntity)

    Public Sub New()

    End Sub

    Public Sub New(sessionId As Guid)
        Me.SessionID = sessionId
    End Sub

    Public Overridable Property SessionID As Guid

    ''' <summary>
    ''' Translates the business entity into a new instance of the service data transfer object.
    ''' </summary>
    ''' <param name="service">The service to use for translating the value.</param>
    ''' <param name="value">The business entity instance to translate.</param>
    ''' <returns>T2.</returns>
    Protected Overrides Function BusinessToService(service As IEntityTranslatorService,
    value As cSignaturePadPromptReadonlyDatasetEntity) _
        As SignaturePadPromptReadonlyDatasetEntity

        ' SessionID is sent as Nothing rather than taken from this translator's SessionID
        ' property, and service messages are not sent back.
        Return New SignaturePadPromptReadonlyDatasetEntity() _
        With {.SessionID = Nothing,
        .SignaturePadPromptReadonlyList =
        service.Translate(Of SignaturePadPromptReadonly())(
        value.cSignaturePadPromptReadonlyList.ToArray),
        .SignaturePadPromptReadonlyDeletedList =
        service.Translate(Of SignaturePadPromptReadonly())(
        value.cSignaturePadPromptReadonlyDeletedList.ToArray)}
    End Function

    ''' <summary>
    ''' Transforms the service type into the business entity type.
    ''' </summary>
    ''' <param name="service">The service to use for translating the value.</param>
    ''' <param name="value">The service type instance to translate.</param>
    ''' <returns>T1.</returns>
    Protected Overrides Function ServiceToBusiness(service As IEntityTranslatorService,
    value As SignaturePadPromptReadonlyDatasetEntity) _
    As cSignaturePadPromptReadonlyDatasetEntity
        ' Service messages are copied into a ClientList on the business dataset before the prompt
        ' lists are loaded.
        Dim result As New cSignaturePadPromptReadonlyDatasetEntity() _
         With {.cServiceMessages = New ClientList(Of String)(value.ServiceMessages)}

        'Child Collection: SignaturePadPromptReadonly (SignaturePadPromptReadonlySvcColl)
        Dim childCollSignaturePadPromptReadonlySvcColl As cSignaturePadPromptReadonly() =
         service.Translate(Of cSignaturePadPromptReadonly())(
             value.SignaturePadPromptReadonlyList)
        result.cSignaturePadPromptReadonlyList =
           New ClientList(Of cSignaturePadPromptReadonly)(
        childCollSignaturePadPromptReadonlySvcColl)

        'Child Collection: SignaturePadPromptReadonlyDeleted (SignaturePadPromptSvcColl)
        Dim childCollSignaturePadPromptReadonlyDeletedSvcColl As cSignaturePadPromptReadonly() =
         service.Translate(Of cSignaturePadPromptReadonly())(
             value.SignaturePadPromptReadonlyDeletedList)
        result.cSignaturePadPromptReadonlyDeletedList =
        New ClientList(Of cSignaturePadPromptReadonly)(
        childCollSignaturePadPromptReadonlyDeletedSvcColl)

        Return result
    End Function
End Class
End Namespace
