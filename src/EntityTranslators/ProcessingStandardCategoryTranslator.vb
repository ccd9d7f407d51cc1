Imports Microsoft.VisualBasic
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.ProcessingStandardsController.Interface.BusinessEntities
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects

Namespace EntityTranslators
''' <summary>
''' Maps a processing-standard category between the client entity and the service object. On the way
''' in, the client copy also records each loaded value in OriginalValues and gets local-time copies
''' of the audit dates.
''' </summary>
Public Class ProcessingStandardCategoryTranslator
   Inherits EntityMapperTranslator(Of cProcessingStandardCategory, ProcessingStandardCategory)

#Region "Construction"

   Public Sub New()
   End Sub

   ''' <summary>
   ''' Stores the staff id and user map that are passed in. The parameterless constructor leaves
   ''' StfpID at its default.
   ''' </summary>
   Public Sub New(ByVal stfpId As Guid, _
                  ByVal users As Dictionary(Of Guid, String))

      MyBase.New()
      _stfpId = stfpId
      _users = users

   End Sub

#End Region

#Region "Properties"

   Private _stfpId As Guid
    Public Overridable Property StfpID() As Guid
        Get
            Return _stfpId
        End Get
        Set(ByVal value As Guid)
            _stfpId = value
        End Set
    End Property

    Private _users As Dictionary(Of Guid, String)

#End Region

#Region "Methods"

   Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, _
                                                  ByVal value As cProcessingStandardCategory) As ProcessingStandardCategory

      Dim target As New ProcessingStandardCategory

      With target

         .isNew = value.isNew
         .isChanged = value.isChanged

         .ID = value.ID
         .CPS_ID = value.CPS_ID
         .ParticipantTypeCd = value.ParticipantTypeCd
         .BeginningAgeCd = value.BeginningAgeCd
         .EndingAgeCd = value.EndingAgeCd
         .HomelessMigrantCd = value.HomelessMigrantCd
         .WalkInCd = value.WalkInCd
         .DaysAllowedCD = value.DaysAllowedCD
         .DaysAllowedExtendedCD = value.DaysAllowedExtendedCD

         ' *********  audit violations *********
         If value.isNew Then
            .InsertStfpID = value.InsertStfpID
         Else
            ' if current record is not new get value from persisted data.
            .InsertStfpID = value.InsertStfpID
         End If

         If value.isNew Then
            ' A new record is stamped with the current UTC time. An existing record sends back the
            ' insert time it was loaded with, so the stored insert time is not overwritten.
            .InsertDt = Date.UtcNow
         Else
            ' if current record is not new get value from persisted data.
            .InsertDt = value.InsertDt
         End If

          ' set audit information
          ' the current record has either been modified or is new
          ' get the current user pricipal id which is the person modifing the record
         If (value.isChanged Or value.isNew) Then
            .ModifyStfpID = value.ModifyStfpID
         Else
            ' the current record has not been changed and it is not new 
            ' get the last modified user pricipal id from the record
            ' which is the person modifing the record
            .ModifyStfpID = value.ModifyStfpID
         End If
         ' the current record has either been modified or is new
         ' get the current time which is the time in which
         ' the record was modified and also time is recorded in universal time
         If (value.isChanged Or value.isNew) Then
            .ModifyDt = Date.UtcNow
         Else
            ' the current record has not been changed and it is not new 
            ' get the last modifie time which is the time in which
            ' the record was modified
            .ModifyDt = value.ModifyDt
         End If

      End With

      Return target

   End Function

   Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, _
                                                  ByVal value As ProcessingStandardCategory) As cProcessingStandardCategory

      Dim target As New cProcessingStandardCategory

      With target

         ' OriginalValues is emptied first so that it holds only this record's snapshot, with one
         ' entry per property name.
         .OriginalValues.Clear()

         .ID = value.ID
         ' Each entry is keyed by the property name and holds the value exactly as received from
         ' the service.
         .OriginalValues.Add("ID", value.ID)
         .CPS_ID = value.CPS_ID
         .OriginalValues.Add("CPS_ID", value.CPS_ID)
         .ParticipantTypeCd = value.ParticipantTypeCd
         .OriginalValues.Add("ParticipantTypeCd", value.ParticipantTypeCd)
         .BeginningAgeCd = value.BeginningAgeCd
         .OriginalValues.Add("BeginningAgeCd", value.BeginningAgeCd)
         .EndingAgeCd = value.EndingAgeCd
         .OriginalValues.Add("EndingAgeCd", value.EndingAgeCd)
         .HomelessMigrantCd = value.HomelessMigrantCd
         .OriginalValues.Add("HomelessMigrantCd", value.HomelessMigrantCd)
         .WalkInCd = value.WalkInCd
         .OriginalValues.Add("WalkInCd", value.WalkInCd)
         .DaysAllowedCD = value.DaysAllowedCD
         .OriginalValues.Add("DaysAllowedCD", value.DaysAllowedCD)
         .DaysAllowedExtendedCD = value.DaysAllowedExtendedCD
         .OriginalValues.Add("DaysAllowedExtendedCD", value.DaysAllowedExtendedCD)

         .InsertStfpID = value.InsertStfpID
         .OriginalValues.Add("InsertStfpID", value.InsertStfpID)

         .InsertDt = value.InsertDt
         .OriginalValues.Add("InsertDt", value.InsertDt)
         ' InsertDt keeps the received value so it can be sent back unchanged. LocalInsertDt is
         ' only the ToLocalTime copy for display.
         .LocalInsertDt = value.InsertDt.ToLocalTime()

         .ModifyStfpID = value.ModifyStfpID
         .OriginalValues.Add("ModifyStfpID", value.ModifyStfpID)
         .ModifiedUserName = String.Empty

         .ModifyDt = value.ModifyDt
         .OriginalValues.Add("ModifyDt", value.ModifyDt)
         ' ModifiedDate formats ModifyDt as received, and LocalModifiedDate formats it after
         ' ToLocalTime, so the two can show different days. For example, 02:00 UTC shows the
         ' previous day at UTC-5. The "/" in the format is replaced by the current culture's date
         ' separator.
         .ModifiedDate = value.ModifyDt.ToString("MM/dd/yyyy")
         .LocalModifiedDt = value.ModifyDt.ToLocalTime()
         .LocalModifiedDate = value.ModifyDt.ToLocalTime().ToString("MM/dd/yyyy")

      End With

      Return target

   End Function

#End Region

End Class
End Namespace
