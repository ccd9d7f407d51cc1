' Maps read-only nutrition education pamphlets between cNutritionEducationPamphletReadOnly and the
' service entity of the same base name, with no audit fields involved. Outbound, the two flags and
' five data fields are copied. Inbound, the same five fields are copied and each one is recorded
' in OriginalValues.
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports TALMEBEX.NutritionController.Interface.BusinessEntities

Namespace EntityTranslators

    Public Class NutritionEducationPamphletReadOnlyTranslator
        Inherits EntityMapperTranslator(Of cNutritionEducationPamphletReadOnly, NutritionEducationPamphletReadOnly)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' The dictionary is stored by reference; the parameterless constructor leaves it Nothing.
        ''' </summary>
        Public Sub New(ByVal stfpId As Guid, ByVal users As Dictionary(Of Guid, String))
            Me._stfpId = stfpId
            Me._users = users
        End Sub

        Private _stfpId As Guid
        Public Overridable Property StfpID() As Guid
            Get
                Return Me._stfpId
            End Get
            Set(ByVal value As Guid)
                Me._stfpId = value
            End Set
        End Property

        Private _users As Dictionary(Of Guid, String)

        'Convert business object to service object.
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cNutritionEducationPamphletReadOnly) As NutritionEducationPamphletReadOnly
            Dim pamphlet As New NutritionEducationPamphletReadOnly

            ' The flags go outbound only, because ServiceToBusiness does not set them.
            pamphlet.isNew = value.isNew
            pamphlet.isChanged = value.isChanged

            pamphlet.ID = value.ID
            ' NETop_ID and LA_ID are both passed through unchanged, with no lookup or check.
            pamphlet.NETop_ID = value.NETop_ID
            pamphlet.LA_ID = value.LA_ID
            pamphlet.Name = value.Name
            pamphlet.Status = value.Status

            Return pamphlet
        End Function

        'Convert service object to business object.
        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As NutritionEducationPamphletReadOnly) As cNutritionEducationPamphletReadOnly
            Dim cPamphlet As New cNutritionEducationPamphletReadOnly
            ' Cleared so the snapshot holds just ID, NETop_ID, LA_ID, Name and Status, each added
            ' once.
            cPamphlet.OriginalValues.Clear()

            cPamphlet.ID = value.ID
            cPamphlet.OriginalValues.Add("ID", value.ID)
            cPamphlet.NETop_ID = value.NETop_ID
            cPamphlet.OriginalValues.Add("NETop_ID", value.NETop_ID)
            cPamphlet.LA_ID = value.LA_ID
            cPamphlet.OriginalValues.Add("LA_ID", value.LA_ID)
            cPamphlet.Name = value.Name
            cPamphlet.OriginalValues.Add("Name", value.Name)
            cPamphlet.Status = value.Status
            cPamphlet.OriginalValues.Add("Status", value.Status)

            Return cPamphlet
        End Function


    End Class

End Namespace
