' Converts a system parameter between cSystemParameter and the service object SystemParameter. The
' value fields (integer, decimal, character, pair bounds), the description, the edit and type
' codes and the insert pair are copied directly in both directions. Going to the service,
' isChanged alone decides whether the modifier becomes this translator's StfpID and ModifyDt the
' current UTC time, so StfpID must be set, through the constructor or the property, before a
' changed record is translated. Coming back, each field is recorded in OriginalValues and a
' formatted date string is added.
Imports TALMEBEX.Infrastructure.Interface.Services
Namespace EntityTranslators
    Public Class SystemParameterTranslator
        Inherits TALMEBEX.Infrastructure.Library.EntityTranslators.EntityMapperTranslator(Of _
            TALMEBEX.SystemParameterController.Interface.BusinessEntities.cSystemParameter, _
            TALMEBEX.Services.SystemAdministration.BusinessObjects.SystemParameter)

#Region "Constructors"

        Public Sub New()
        End Sub

        ''' <summary>
        ''' The staff ID given here is written as ModifyStfpID on every changed record that
        ''' BusinessToService produces; with the parameterless constructor it stays at the Guid
        ''' default unless StfpID is set.
        ''' </summary>
        Public Sub New(ByVal stfpId As Guid)
            _stfpId = stfpId
        End Sub

#End Region

#Region "Properties"

        Private _stfpId As Guid
        ''' <summary>
        ''' Overridable and settable, so the editing user can be supplied after construction, as
        ''' long as that happens before BusinessToService runs.
        ''' </summary>
        Public Overridable Property StfpID() As Guid
            Get
                Return _stfpId
            End Get
            Set(ByVal value As Guid)
                _stfpId = value
            End Set
        End Property

#End Region

#Region "Methods"

        ''' <summary>
        ''' Copies every field, then derives the modify pair from isChanged alone; isNew plays no
        ''' part, so a new record that is not marked changed keeps the entity's ModifyStfpID and
        ''' ModifyDt.
        ''' </summary>
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As SystemParameterController.Interface.BusinessEntities.cSystemParameter) As TALMEBEX.Services.SystemAdministration.BusinessObjects.SystemParameter
            Dim systemParameter As New TALMEBEX.Services.SystemAdministration.BusinessObjects.SystemParameter()

            systemParameter.isNew = value.isNew
            systemParameter.isChanged = value.isChanged
            systemParameter.ID = value.ID
            systemParameter.Name = value.Name
            systemParameter.IntegerValue = value.IntegerValue
            systemParameter.DecimalValue = value.DecimalValue
            systemParameter.CharacterValue = value.CharacterValue
            systemParameter.PairMax = value.PairMax
            systemParameter.PairMin = value.PairMin
            systemParameter.Description = value.Description
            systemParameter.CanEditIn = value.CanEditIn
            systemParameter.ParameterTypeCd = value.ParameterTypeCd
            systemParameter.InsertStfpID = value.InsertStfpID
            ' InsertDt passes through as the entity holds it, even for new records, unlike the
            ' clinic staff translators, which stamp it with the current time.
            systemParameter.InsertDt = value.InsertDt
            ' The translator's StfpID replaces the entity's modifier on a changed record; for
            ' example, with StfpID set to user A and an entity last modified by user B, a changed
            ' record goes out with A and an unchanged one with B.
            If value.isChanged Then
                systemParameter.ModifyStfpID = Me.StfpID
            Else
                systemParameter.ModifyStfpID = value.ModifyStfpID
            End If

            ' A changed record gets the UTC clock time (DateTime.UtcNow) as ModifyDt, replacing
            ' whatever the entity held. An unchanged record keeps its stored ModifyDt.
            If value.isChanged Then
                systemParameter.ModifyDt = DateTime.UtcNow
            Else
                systemParameter.ModifyDt = value.ModifyDt
            End If

            Return systemParameter
        End Function

        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As TALMEBEX.Services.SystemAdministration.BusinessObjects.SystemParameter) As SystemParameterController.Interface.BusinessEntities.cSystemParameter
            Dim systemParameter As New SystemParameterController.Interface.BusinessEntities.cSystemParameter()

            ' Cleared first so the snapshot holds only the twelve keys added below, each once; a
            ' keyed Add of a key already present would fail.
            systemParameter.OriginalValues.Clear()


            systemParameter.ID = value.ID
            systemParameter.OriginalValues.Add("ID", value.ID)

            systemParameter.Name = value.Name
            systemParameter.OriginalValues.Add("Name", value.Name)

            systemParameter.IntegerValue = value.IntegerValue
            systemParameter.OriginalValues.Add("IntegerValue", value.IntegerValue)

            systemParameter.DecimalValue = value.DecimalValue
            systemParameter.OriginalValues.Add("DecimalValue", value.DecimalValue)

            systemParameter.CharacterValue = value.CharacterValue
            systemParameter.OriginalValues.Add("CharacterValue", value.CharacterValue)

            systemParameter.PairMax = value.PairMax
            systemParameter.OriginalValues.Add("PairMax", value.PairMax)

            systemParameter.PairMin = value.PairMin
            systemParameter.OriginalValues.Add("PairMin", value.PairMin)

            systemParameter.Description = value.Description
            systemParameter.OriginalValues.Add("Description", value.Description)

            systemParameter.CanEditIn = value.CanEditIn
            systemParameter.OriginalValues.Add("CanEditIn", value.CanEditIn)

            systemParameter.ParameterTypeCd = value.ParameterTypeCd
            systemParameter.OriginalValues.Add("ParameterTypeCd", value.ParameterTypeCd)

            systemParameter.InsertStfpID = value.InsertStfpID
            systemParameter.OriginalValues.Add("InsertStfpID", value.InsertStfpID)

            systemParameter.InsertDt = value.InsertDt
            systemParameter.OriginalValues.Add("InsertDt", value.InsertDt)

            systemParameter.ModifyStfpID = value.ModifyStfpID
            systemParameter.OriginalValues.Add("ModifyStfpID", value.ModifyStfpID)
            ' This translator holds no user map, so ModifiedUserName is left blank and is not part
            ' of the OriginalValues snapshot.
            systemParameter.ModifiedUserName = String.Empty

            systemParameter.ModifyDt = value.ModifyDt
            systemParameter.OriginalValues.Add("ModifyDt", value.ModifyDt)

            ' Formatted straight from the stored value with no ToLocalTime step, unlike the clinic
            ' staff role translator; the "/" prints as the culture's date separator.
            systemParameter.ModifiedDate = value.ModifyDt.ToString("MM/dd/yyyy")

            Return systemParameter
        End Function

#End Region

    End Class
End Namespace
