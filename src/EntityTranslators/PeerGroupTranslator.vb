' Maps one peer-group record between the client entity and the service entity, including its audit
' fields. Toward the service, the isNew and isChanged flags decide whether the insert and modify
' dates are stamped with the current UTC time or copied from the entity. Coming back, each stored
' field is recorded in OriginalValues. Display-only values are also derived: local-time copies of
' both dates, a formatted modify date, and an empty user name.
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.PeerGroupController.Interface.BusinessEntities
Imports TALMEBEX.Services.SystemAdministration

Namespace EntityTranslators
    Public Class PeerGroupTranslator
        Inherits EntityMapperTranslator(Of cPeerGroup, BusinessObjects.PeerGroup)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' _stfpId is the generated backing field of StfpID, so this constructor sets that
        ''' property.
        ''' </summary>
        Public Sub New(ByVal stfpId As Guid)
            _stfpId = stfpId
        End Sub

        Public Overridable Property StfpID As Guid

        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cPeerGroup) As BusinessObjects.PeerGroup
            Dim Translated As New BusinessObjects.PeerGroup()

            Translated.isNew = value.isNew
            Translated.isChanged = value.isChanged

            Translated.ID = value.ID
            Translated.PeerGroupNumber = value.PeerGroupNumber
            Translated.Status = value.Status

            ' InsertStfpID and ModifyStfpID are copied from the entity on both branches, so the
            ' flags only change the two dates below.
            If value.isNew Then
                Translated.InsertStfpID = value.InsertStfpID
            Else
                Translated.InsertStfpID = value.InsertStfpID
            End If

            ' Example: with isNew False and isChanged True, InsertDt keeps the entity's value and
            ' ModifyDt becomes Date.UtcNow. With neither flag set, both dates pass through
            ' unchanged.
            If value.isNew Then
                Translated.InsertDt = Date.UtcNow
            Else
                Translated.InsertDt = value.InsertDt
            End If

            If value.isChanged Or value.isNew Then
                Translated.ModifyStfpID = value.ModifyStfpID
            Else
                Translated.ModifyStfpID = value.ModifyStfpID
            End If

            If value.isChanged Or value.isNew Then
                Translated.ModifyDt = Date.UtcNow
            Else
                Translated.ModifyDt = value.ModifyDt
            End If

            Return Translated
        End Function

        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As BusinessObjects.PeerGroup) As cPeerGroup
            Dim Translated As New cPeerGroup

            Translated.OriginalValues.Clear()

            Translated.ID = value.ID
            Translated.OriginalValues.Add("ID", value.ID)
            Translated.PeerGroupNumber = value.PeerGroupNumber
            Translated.OriginalValues.Add("PeerGroupNumber", value.PeerGroupNumber)
            Translated.Status = value.Status
            Translated.OriginalValues.Add("Status", value.Status)
            Translated.InsertStfpID = value.InsertStfpID
            Translated.OriginalValues.Add("InsertStfpID", value.InsertStfpID)
            Translated.InsertDt = value.InsertDt
            Translated.OriginalValues.Add("InsertDt", value.InsertDt)
            ' ToLocalTime treats a DateTime whose Kind is Unspecified as UTC and returns a Local
            ' one unchanged, so the local copies assume the service sends UTC.
            Translated.LocalInsertDt = value.InsertDt.ToLocalTime()
            Translated.ModifyStfpID = value.ModifyStfpID
            Translated.OriginalValues.Add("ModifyStfpID", value.ModifyStfpID)
            ' ModifiedUserName is left empty by this translator.
            Translated.ModifiedUserName = String.Empty
            Translated.ModifyDt = value.ModifyDt
            Translated.OriginalValues.Add("ModifyDt", value.ModifyDt)
            ' In the custom format "MM/dd/yyyy", "/" is replaced by the current culture's date
            ' separator. This formatted string is not added to OriginalValues.
            Translated.ModifiedDate = value.ModifyDt.ToString("MM/dd/yyyy")
            Translated.LocalModifiedDt = value.ModifyDt.ToLocalTime()

            Return Translated
        End Function
    End Class
End Namespace
