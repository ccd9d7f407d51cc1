Imports Microsoft.VisualBasic
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.ProcessingStandardsController.Interface.BusinessEntities
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects

Namespace EntityTranslators
''' <summary>
''' Maps a processing standard and its category lists. Dates are converted to local time for the
''' client, and the received offsets are kept so that unedited dates can be sent back exactly as
''' saved.
''' </summary>
Public Class ProcessingStandardTranslator
   Inherits EntityMapperTranslator(Of cProcessingStandard, ProcessingStandard)

#Region "Construction"

   Public Sub New()
   End Sub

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
                                                  ByVal value As cProcessingStandard) As ProcessingStandard

      Dim target As New ProcessingStandard

      With target

         .isNew = value.isNew
         .isChanged = value.isChanged

         .ID = value.ID

         ' *********  audit violations *********
         If value.isNew Then
            .InsertStfpID = value.InsertStfpID
         Else
            ' if current record is not new get value from persisted data.
            .InsertStfpID = value.InsertStfpID
         End If

         If value.isNew Then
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

         ' convert date time offset to local time zone before comparison
         ' to get original date time offset value
         If value.RecordedDtAsSaved.ToLocalTime().Equals(value.RecordedDt) Then
            ' if the current values is equal to the initial values return the initial values instead.
            .RecordedDt = value.RecordedDtAsSaved

         Else
            .RecordedDt = value.RecordedDt

         End If

         If value.EffectiveDtAsSaved.ToLocalTime().Equals(value.EffectiveDt) Then
            ' if the current values is equal to the initial values return the initial values instead.
            .EffectiveDt = value.EffectiveDtAsSaved

         Else
            .EffectiveDt = value.EffectiveDt

         End If

         ' End date cases: if both values are present they are compared as above, and if only
         ' EndDt is present it is sent as the new end date.
         If value.EndDt.HasValue Then

            If value.EndDtAsSaved.HasValue Then

               If value.EndDtAsSaved.Value.ToLocalTime().Equals(value.EndDt.Value) Then
                  ' if the current values is equal to the initial values return the initial values instead.
                  .EndDt = value.EndDtAsSaved

               Else
                  .EndDt = value.EndDt

               End If

            Else
               ' current values are different from the initial values return the current values instead.
               .EndDt = value.EndDt

            End If

         Else

            ' If the end date was present when loaded but is now empty, Nothing is sent.
            If value.EndDtAsSaved.HasValue Then
               .EndDt = value.EndDt

            Else
               ' If neither value is present, the end date stays Nothing.
               .EndDt = value.EndDtAsSaved

            End If

         End If

         ' A Nothing category list throws NullReferenceException at ToArray.
         .ProcessingStandardCategoryList = service.Translate(Of ProcessingStandardCategory())(value.cProcessingStandardCategoryList.ToArray())
         .ProcessingStandardCategoryDeletedList = service.Translate(Of ProcessingStandardCategory())(value.cProcessingStandardCategoryDeletedList.ToArray())

      End With

      Return target

   End Function

   Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, _
                                                  ByVal value As ProcessingStandard) As cProcessingStandard

      Dim target As New cProcessingStandard

      With target

         .OriginalValues.Clear()

         .ID = value.ID
         .OriginalValues.Add("ID", value.ID)

         .InsertStfpID = value.InsertStfpID
         .OriginalValues.Add("InsertStfpID", value.InsertStfpID)

         .InsertDt = value.InsertDt
         .OriginalValues.Add("InsertDt", value.InsertDt)
         .LocalInsertDt = value.InsertDt.ToLocalTime()

         .ModifyStfpID = value.ModifyStfpID
         .OriginalValues.Add("ModifyStfpID", value.ModifyStfpID)
         .ModifiedUserName = String.Empty

         .ModifyDt = value.ModifyDt
         .OriginalValues.Add("ModifyDt", value.ModifyDt)
         .ModifiedDate = value.ModifyDt.ToString("MM/dd/yyyy")
         .LocalModifiedDt = value.ModifyDt.ToLocalTime()
         .LocalModifiedDate = value.ModifyDt.ToLocalTime().ToString("MM/dd/yyyy")

         ' RecordedDt holds the local conversion that the client edits. RecordedDtAsSaved keeps
         ' the received value, and BusinessToService compares against it.
         .RecordedDt = value.RecordedDt.ToLocalTime()
         .RecordedDtAsSaved = value.RecordedDt
         ' .Date is taken from the received value, not the local one, so this is the calendar day
         ' in the saved offset. For example, 01:00 +00:00 gives that day even where local time is
         ' still the previous evening.
         .RecordedDtDate = value.RecordedDt.Date
         ' The baseline stored here is the local value that was just assigned, not the received
         ' one.
         .OriginalValues.Add("RecordedDt", .RecordedDt)

         .EffectiveDt = value.EffectiveDt.ToLocalTime()
         .EffectiveDtAsSaved = value.EffectiveDt
         .EffectiveDtDate = value.EffectiveDt.Date
         .OriginalValues.Add("EffectiveDt", .EffectiveDt)

         ' Without an end date, EndDt, EndDtAsSaved and EndDtDate all stay empty and the baseline
         ' is Nothing.
         If value.EndDt.HasValue Then
            .EndDt = value.EndDt.Value.ToLocalTime()
            .EndDtAsSaved = value.EndDt
            .EndDtDate = value.EndDt.Value.Date
         Else
            .EndDt = value.EndDt
            .EndDtAsSaved = value.EndDt
            .EndDtDate = Nothing
         End If
         .OriginalValues.Add("EndDt", .EndDt)

         Dim cProcessingStandardCategoryList As cProcessingStandardCategory() = service.Translate(Of cProcessingStandardCategory())(value.ProcessingStandardCategoryList)
         .cProcessingStandardCategoryList = New ClientList(Of cProcessingStandardCategory)(cProcessingStandardCategoryList)

         Dim cProcessingStandardCategoryDeletedList As cProcessingStandardCategory() = service.Translate(Of cProcessingStandardCategory())(value.ProcessingStandardCategoryDeletedList)
         .cProcessingStandardCategoryDeletedList = New ClientList(Of cProcessingStandardCategory)(cProcessingStandardCategoryDeletedList)

      End With

      Return target

   End Function

#End Region

End Class
End Namespace
