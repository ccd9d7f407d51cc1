' Maps one program-type record between the client entity and the service entity, and applies audit
' values on the way to the service. The translator's StfpID and the current UTC time are stamped
' according to the entity's isNew and isChanged flags. Coming back, each stored field is set and
' recorded in OriginalValues. Display values are also derived: local-time copies of the dates, a
' formatted modify date, and an empty user name. StfpID must be set before BusinessToService runs
' on new or changed records, because it becomes their staff ID.
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.ProgramParticipationController.Interface.BusinessEntities
Imports TALMEBEX.Services.SystemAdministration

Namespace EntityTranslators
    Public Class ProgramTypeTranslator
        Inherits EntityMapperTranslator(Of cProgramType, BusinessObjects.ProgramType)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' _stfpId is the generated backing field of StfpID. The parameterless constructor leaves
        ''' StfpID at its default until it is assigned.
        ''' </summary>
        Public Sub New(ByVal stfpId As Guid)
            _stfpId = stfpId
        End Sub

        Public Overridable Property StfpID As Guid

        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cProgramType) As BusinessObjects.ProgramType
            Dim Translated As New BusinessObjects.ProgramType()

            Translated.isNew = value.isNew
            Translated.isChanged = value.isChanged

            Translated.ID = value.ID
            Translated.Name = value.Name
            Translated.NutritionIn = value.NutritionIn
            Translated.DisplaySeqNr = value.DisplaySeqNr
            Translated.Status = value.Status

            ' A new record is stamped with StfpID as its inserting staff, and a new or changed one
            ' as its modifying staff. Otherwise the staff IDs pass through as the entity holds them.
            If value.isNew = True Then
                Translated.InsertStfpID = Me.StfpID
            Else
                Translated.InsertStfpID = value.InsertStfpID
            End If

            ' Example: a record with isNew False and isChanged True keeps its InsertDt and gets
            ' ModifyDt set to Date.UtcNow. A new record gets both dates set to Date.UtcNow, from
            ' two separate reads of the clock.
            If value.isNew = True Then
                Translated.InsertDt = Date.UtcNow
            Else
                Translated.InsertDt = value.InsertDt
            End If

            If value.isChanged = True Or value.isNew = True Then
                Translated.ModifyStfpID = Me.StfpID
            Else
                Translated.ModifyStfpID = value.ModifyStfpID
            End If

            If value.isChanged = True Or value.isNew = True Then
                Translated.ModifyDt = Date.UtcNow
            Else
                Translated.ModifyDt = value.ModifyDt
            End If

            Return Translated
        End Function

        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As BusinessObjects.ProgramType) As cProgramType
            Dim Translated As New cProgramType

            ' OriginalValues is cleared so that afterwards it holds only the nine stored fields
            ' added below. The derived display values are not recorded in it.
            Translated.OriginalValues.Clear()

            Translated.ID = value.ID
            Translated.OriginalValues.Add("ID", value.ID)
            Translated.Name = value.Name
            Translated.OriginalValues.Add("Name", value.Name)
            Translated.NutritionIn = value.NutritionIn
            Translated.OriginalValues.Add("NutritionIn", value.NutritionIn)
            Translated.DisplaySeqNr = value.DisplaySeqNr
            Translated.OriginalValues.Add("DisplaySeqNr", value.DisplaySeqNr)
            Translated.Status = value.Status
            Translated.OriginalValues.Add("Status", value.Status)
            Translated.InsertStfpID = value.InsertStfpID
            Translated.OriginalValues.Add("InsertStfpID", value.InsertStfpID)
            Translated.InsertDt = value.InsertDt
            Translated.OriginalValues.Add("InsertDt", value.InsertDt)
            ' ToLocalTime converts from UTC when the Kind is Utc or Unspecified and leaves a Local
            ' value unchanged.
            Translated.LocalInsertDt = value.InsertDt.ToLocalTime()
            Translated.ModifyStfpID = value.ModifyStfpID
            Translated.OriginalValues.Add("ModifyStfpID", value.ModifyStfpID)
            ' The user name is left empty here and is not looked up.
            Translated.ModifiedUserName = String.Empty
            Translated.ModifyDt = value.ModifyDt
            Translated.OriginalValues.Add("ModifyDt", value.ModifyDt)
            ' The "/" in "MM/dd/yyyy" becomes the current culture's date separator, so the text
            ' can differ between machines.
            Translated.ModifiedDate = value.ModifyDt.ToString("MM/dd/yyyy")
            Translated.LocalModifiedDt = value.ModifyDt.ToLocalTime()

            Return Translated
        End Function
    End Class
End Namespace
