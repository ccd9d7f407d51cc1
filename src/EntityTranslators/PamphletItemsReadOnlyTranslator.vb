' Converts a read-only pamphlet item between its business and service forms. The item has five
' plain fields and no nested collections, so each direction is a straight field-by-field copy.
' Going out, the change flags are copied as well. Coming in, each loaded value is also recorded in
' OriginalValues under the property's name, and the change flags are left as the new object's
' constructor sets them. Counseling points and topic lists are not involved, which makes this the
' simplest leaf that dataset translation reaches.
Imports TALMEBEX.NutritionController.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.Attributes
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports TALMEBEX.Services.Base.BusinessObjects
Namespace EntityTranslators
    ''' <summary>
    ''' Translates a cPamphletItemsReadOnly into and from a PamphletItemsReadOnly
    ''' </summary>
    Public Class PamphletItemsReadOnlyTranslator
        Inherits EntityMapperTranslator(Of cPamphletItemsReadOnly, PamphletItemsReadOnly)

        Private _stfpId As Guid
        Private _users As Dictionary(Of Guid, String)
        Public Sub New()

        End Sub

        Public Sub New(ByVal stfpId As Guid, ByVal users As Dictionary(Of Guid, String))
            Me._stfpId = stfpId
            Me._users = users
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
        ''' Translates from cPamphletItemsReadOnly to PamphletItemsReadOnly
        ''' </summary>
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cPamphletItemsReadOnly) As PamphletItemsReadOnly
            Dim dtoPamphletItemsReadOnly As New PamphletItemsReadOnly
            With dtoPamphletItemsReadOnly
                'Set base object flags (new/changed)
                .isNew = value.isNew
                .isChanged = value.isChanged
                ' The item carries no ID of its own. CategoryID, TypeID and DisplaySeqNr are
                ' copied as plain values, with no check or reordering.
                .CategoryID = value.CategoryID
                .Name = value.Name
                .TypeID = value.TypeID
                .DisplaySeqNr = value.DisplaySeqNr
                .Description = value.Description
                'NOTE: Should not need to transfer the audit info for a read-only object.


            End With
            Return dtoPamphletItemsReadOnly
        End Function

        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As PamphletItemsReadOnly) As cPamphletItemsReadOnly
            ' isNew and isChanged are not read from the entity in this direction.
            Dim cPamphletItemsReadOnly As New cPamphletItemsReadOnly


            'Note: Add an entry for *each* property in the source object.

            'Set original property values
            cPamphletItemsReadOnly.OriginalValues.Clear()
            ' OriginalValues was cleared just above, so each of the five keys is added once to an
            ' empty collection. Adding a field to the entity means adding both an assignment and a
            ' matching Add with the same name.
            cPamphletItemsReadOnly.CategoryID = value.CategoryID
            cPamphletItemsReadOnly.OriginalValues.Add("CategoryID", value.CategoryID)
            cPamphletItemsReadOnly.Name = value.Name
            cPamphletItemsReadOnly.OriginalValues.Add("Name", value.Name)
            cPamphletItemsReadOnly.TypeID = value.TypeID
            cPamphletItemsReadOnly.OriginalValues.Add("TypeID", value.TypeID)
            cPamphletItemsReadOnly.DisplaySeqNr = value.DisplaySeqNr
            cPamphletItemsReadOnly.OriginalValues.Add("DisplaySeqNr", value.DisplaySeqNr)
            cPamphletItemsReadOnly.Description = value.Description
            cPamphletItemsReadOnly.OriginalValues.Add("Description", value.Description)

            Return cPamphletItemsReadOnly
        End Function

    End Class
End Namespace
