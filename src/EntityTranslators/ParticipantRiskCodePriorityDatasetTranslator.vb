' Maps risk-code data between client business objects (the c-prefixed types) and service transfer
' objects in three layers: RiskDatasetTranslator handles the dataset,
' ParticipantRiskCodeTranslator each risk code, and ParticipantRiskCodePriorityTranslator each
' priority under a code. The dataset and code layers pass their child arrays to service.Translate
' rather than converting them directly. Live and deleted lists stay separate at every level. On
' the way to the service, new or changed rows are stamped with the translator's StfpID and the
' current UTC time. On the way back, each object records its loaded values in OriginalValues and
' gets local-time copies of the UTC dates it received.
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.RiskController.Interface.BusinessEntities
Imports TALMEBEX.Services.Base.BusinessObjects
Imports TALMEBEX.Services.Base.Extensions
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects

Namespace EntityTranslators

''' <summary>
''' Converts a single priority row; unlike the risk-code translator it sets only the insert audit
''' fields, never modify fields.
''' </summary>
Public Class ParticipantRiskCodePriorityTranslator
    Inherits EntityMapperTranslator(Of cParticipantRiskCodePriority, ParticipantRiskCodePriority)

    Public Sub New()
    End Sub

    ''' <summary>
    ''' The given StfpID becomes InsertStfpID on rows that are new when translated to the service.
    ''' </summary>
    Public Sub New(ByVal stfpId As Guid)
        Me.StfpID = stfpId
    End Sub

    Public Overridable Property StfpID As Guid

    Protected Overrides Function BusinessToService(service As IEntityTranslatorService,
                                                   value As cParticipantRiskCodePriority) As ParticipantRiskCodePriority
        Dim result As New ParticipantRiskCodePriority() With {
                                        .isNew = value.isNew,
                                        .isChanged = value.isChanged,
                                        .ID = value.ID,
                                        .PRC_ID = value.PRC_ID,
                                        .ParticipantTypeCd = value.ParticipantTypeCd,
                                        .RiskPrtyNr = value.RiskPrtyNr,
                                        .HighRiskIn = value.HighRiskIn,
                                        .Status = value.Status
                                        }

        ' New rows take their insert stamps from this translator (StfpID and the current UTC
        ' time); existing rows keep the values they were loaded with, so saving an edited row
        ' never rewrites who inserted it or when.
        If value.isNew Then
            result.InsertStfpID = Me.StfpID
        Else
            result.InsertStfpID = value.InsertStfpID
        End If
        If value.isNew Then
            result.InsertDt = Date.UtcNow
        Else
            result.InsertDt = value.InsertDt
        End If

        Return result
    End Function

    Protected Overrides Function ServiceToBusiness(service As IEntityTranslatorService,
                                                   value As ParticipantRiskCodePriority) As cParticipantRiskCodePriority

        Dim result As New cParticipantRiskCodePriority

        ' Clearing first leaves the snapshot holding exactly the entries added below, each keyed
        ' by property name and holding the value as it came from the service, before any edit.
        result.OriginalValues.Clear()
        result.ID = value.ID
        result.OriginalValues.Add("ID", value.ID)
        result.PRC_ID = value.PRC_ID
        result.OriginalValues.Add("PRC_ID", value.PRC_ID)
        result.ParticipantTypeCd = value.ParticipantTypeCd
        result.OriginalValues.Add("ParticipantTypeCd", value.ParticipantTypeCd)
        result.RiskPrtyNr = value.RiskPrtyNr
        result.OriginalValues.Add("RiskPrtyNr", value.RiskPrtyNr)
        result.HighRiskIn = value.HighRiskIn
        result.OriginalValues.Add("HighRiskIn", value.HighRiskIn)
        result.Status = value.Status
        result.OriginalValues.Add("Status", value.Status)

        result.InsertStfpID = value.InsertStfpID
        result.OriginalValues.Add("InsertStfpID", value.InsertStfpID)
        result.InsertDt = value.InsertDt
        result.OriginalValues.Add("InsertDt", value.InsertDt)
        ' InsertDt stays as received and is what the snapshot records; LocalInsertDt holds only
        ' its ToLocalTime conversion.
        result.LocalInsertDt = value.InsertDt.ToLocalTime

        Return result
    End Function

End Class

''' <summary>
''' Converts one risk code together with its live and deleted priority lists, stamping both insert
''' and modify audit fields.
''' </summary>
Public Class ParticipantRiskCodeTranslator
    Inherits EntityMapperTranslator(Of cParticipantRiskCode, ParticipantRiskCode)

    Public Sub New()
    End Sub

    Public Sub New(ByVal stfpId As Guid)
        Me.StfpID = stfpId
    End Sub

    Public Overridable Property StfpID As Guid

    Protected Overrides Function BusinessToService(service As IEntityTranslatorService,
                                                   value As cParticipantRiskCode) As ParticipantRiskCode
        Dim result As New ParticipantRiskCode() With {
                                        .isNew = value.isNew,
                                        .isChanged = value.isChanged,
                                        .ID = value.ID,
                                        .ParticipantRiskCd = value.ParticipantRiskCd,
                                        .Name = value.Name,
                                        .DisplaySeqNr = value.DisplaySeqNr,
                                        .CanEditIn = value.CanEditIn,
                                        .Status = value.Status
                                        }

        ' As with priorities, insert stamps come from this translator only for new rows; existing
        ' rows pass theirs through.
        If value.isNew Then
            result.InsertStfpID = Me.StfpID
        Else
            result.InsertStfpID = value.InsertStfpID
        End If
        If value.isNew Then
            result.InsertDt = Date.UtcNow
        Else
            result.InsertDt = value.InsertDt
        End If

        ' A row that is new or changed gets ModifyStfpID and ModifyDt from this translator and the
        ' current UTC time, while an untouched row passes its loaded values through, so
        ' translating a whole dataset does not stamp every row. For example, with isNew False and
        ' isChanged True, both insert fields come from value and both modify fields are freshly
        ' stamped.
        If value.isChanged Or value.isNew Then
            result.ModifyStfpID = Me.StfpID
        Else
            result.ModifyStfpID = value.ModifyStfpID
        End If
        If value.isChanged Or value.isNew Then
            result.ModifyDt = Date.UtcNow
        Else
            result.ModifyDt = value.ModifyDt
        End If

        'Child Collection: ParticipantRiskCodePriority (ParticipantRiskCodePrioritySvcColl)
        Dim childCollParticipantRiskCodePrioritySvcColl As ParticipantRiskCodePriority() = service.Translate(Of ParticipantRiskCodePriority())(value.cParticipantRiskCodePriorityList.ToArray)
        ' Priorities under this code are converted by service.Translate, with live and deleted
        ' rows kept in separate arrays on the service object.
        result.ParticipantRiskCodePriorityList = childCollParticipantRiskCodePrioritySvcColl

        'Child Collection: ParticipantRiskCodePriorityDeleted (ParticipantRiskCodePrioritySvcColl)
        Dim childCollParticipantRiskCodePriorityDeletedSvcColl As ParticipantRiskCodePriority() = service.Translate(Of ParticipantRiskCodePriority())(value.cParticipantRiskCodePriorityDeletedList.ToArray)
        result.ParticipantRiskCodePriorityDeletedList = childCollParticipantRiskCodePriorityDeletedSvcColl

        Return result
    End Function

    Protected Overrides Function ServiceToBusiness(service As IEntityTranslatorService,
                                                   value As ParticipantRiskCode) As cParticipantRiskCode

        Dim result As New cParticipantRiskCode

        result.OriginalValues.Clear()
        result.ID = value.ID
        result.OriginalValues.Add("ID", value.ID)
        result.ParticipantRiskCd = value.ParticipantRiskCd
        result.OriginalValues.Add("ParticipantRiskCd", value.ParticipantRiskCd)
        result.Name = value.Name
        result.OriginalValues.Add("Name", value.Name)
        result.DisplaySeqNr = value.DisplaySeqNr
        result.OriginalValues.Add("DisplaySeqNr", value.DisplaySeqNr)
        result.CanEditIn = value.CanEditIn
        result.OriginalValues.Add("CanEditIn", value.CanEditIn)
        result.Status = value.Status
        result.OriginalValues.Add("Status", value.Status)

        result.InsertStfpID = value.InsertStfpID
        result.OriginalValues.Add("InsertStfpID", value.InsertStfpID)
        result.InsertDt = value.InsertDt
        result.OriginalValues.Add("InsertDt", value.InsertDt)
        result.LocalInsertDt = value.InsertDt.ToLocalTime

        result.ModifyStfpID = value.ModifyStfpID
        result.OriginalValues.Add("ModifyStfpID", value.ModifyStfpID)
        result.ModifiedUserName = String.Empty

        result.ModifyDt = value.ModifyDt
        result.OriginalValues.Add("ModifyDt", value.ModifyDt)
        ' ModifiedDate is month/day/year text built from ModifyDt as received, while
        ' LocalModifiedDt holds the local conversion; neither derived field is added to the
        ' snapshot.
        result.ModifiedDate = value.ModifyDt.ToString("MM/dd/yyyy")
        result.LocalModifiedDt = value.ModifyDt.ToLocalTime


        'Child Collection: ParticipantRiskCodePriority (ParticipantRiskCodePriorityBusColl)
        Dim childCollParticipantRiskCodePriorityBusColl As cParticipantRiskCodePriority() = service.Translate(Of cParticipantRiskCodePriority())(value.ParticipantRiskCodePriorityList)
        ' Loaded priority arrays are wrapped in ClientList, the counterpart of the ToArray calls
        ' made on the way to the service.
        result.cParticipantRiskCodePriorityList = New ClientList(Of cParticipantRiskCodePriority)(childCollParticipantRiskCodePriorityBusColl)

        'Child Collection: ParticipantRiskCodePriorityDeleted (ParticipantRiskCodePriorityBusColl)
        Dim childCollParticipantRiskCodePriorityDeletedBusColl As cParticipantRiskCodePriority() = service.Translate(Of cParticipantRiskCodePriority())(value.ParticipantRiskCodePriorityDeletedList)
        result.cParticipantRiskCodePriorityDeletedList = New ClientList(Of cParticipantRiskCodePriority)(childCollParticipantRiskCodePriorityDeletedBusColl)

        Return result
    End Function

End Class

''' <summary>
''' Top of the risk graph: carries the live and deleted risk-code lists and stamps the outgoing
''' dataset with this translator's SessionID.
''' </summary>
Public Class RiskDatasetTranslator
    Inherits EntityMapperTranslator(Of cRiskDatasetEntity, RiskDatasetEntity)

    Public Sub New()
    End Sub

    Public Sub New(ByVal sessionId As Guid)
        Me.SessionID = sessionId
    End Sub

    Public Overridable Property SessionID As Guid

    ''' <summary>
    ''' Translates the business entity into a new instance of the service data transfer object.
    ''' </summary>
    ''' <param name="service">The service to use for translating the value.</param>
    ''' <param name="value">The business entity instance to translate.</param>
    ''' <returns>T2.</returns>
    Protected Overrides Function BusinessToService(service As IEntityTranslatorService, value As cRiskDatasetEntity) As RiskDatasetEntity
        ' SessionID comes from this translator rather than from value.
        Return New RiskDatasetEntity() _
        With {.SessionID = Me.SessionID, _
        .ParticipantRiskCodeList = service.Translate(Of ParticipantRiskCode())(value.cParticipantRiskCodeList.ToArray), _
        .ParticipantRiskCodeDeletedList = service.Translate(Of ParticipantRiskCode())(value.cParticipantRiskCodeDeletedList.ToArray)}
    End Function

    ''' <summary>
    ''' Transforms the service type into the business entity type.
    ''' </summary>
    ''' <param name="service">The service to use for translating the value.</param>
    ''' <param name="value">The service type instance to translate.</param>
    ''' <returns>T1.</returns>
    Protected Overrides Function ServiceToBusiness(service As IEntityTranslatorService, value As RiskDatasetEntity) As cRiskDatasetEntity
        ' Only the two code lists are copied back; the SessionID on the service dataset is not
        ' placed on the business dataset.
        Dim result As New cRiskDatasetEntity

        'Child Collection: ParticipantRiskCode (ParticipantRiskCodeBusColl)
        Dim childCollParticipantRiskCodeBusColl As cParticipantRiskCode() = service.Translate(Of cParticipantRiskCode())(value.ParticipantRiskCodeList)
        result.cParticipantRiskCodeList = New ClientList(Of cParticipantRiskCode)(childCollParticipantRiskCodeBusColl)

        'Child Collection: ParticipantRiskCodeDeleted (ParticipantRiskCodeBusColl)
        Dim childCollParticipantRiskCodeDeletedBusColl As cParticipantRiskCode() = service.Translate(Of cParticipantRiskCode())(value.ParticipantRiskCodeDeletedList)
        result.cParticipantRiskCodeDeletedList = New ClientList(Of cParticipantRiskCode)(childCollParticipantRiskCodeDeletedBusColl)

        Return result
    End Function

End Class
End Namespace
