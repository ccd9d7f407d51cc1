' Maps read-only nutrition education counseling points between
' cNutritionEducationCounselingPointReadOnly and the service entity of the same base name. Only
' identity, the parent link, name, sequence and status are carried, with no audit dates or
' timestamp rules. Items coming in also have each copied field recorded in OriginalValues.
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports TALMEBEX.NutritionController.Interface.BusinessEntities

Namespace EntityTranslators

    Public Class NutritionEducationCounselingPointReadOnlyTranslator
        Inherits EntityMapperTranslator(Of cNutritionEducationCounselingPointReadOnly, NutritionEducationCounselingPointReadOnly)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Stores StfpID and a reference to the caller's dictionary on the instance; the
        ''' parameterless constructor leaves both at their defaults.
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
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cNutritionEducationCounselingPointReadOnly) As NutritionEducationCounselingPointReadOnly
            Dim counselingPoint As New NutritionEducationCounselingPointReadOnly

            ' isNew and isChanged are copied outbound but not restored inbound, so a round trip
            ' leaves them at the business object's defaults.
            counselingPoint.isNew = value.isNew
            counselingPoint.isChanged = value.isChanged

            counselingPoint.ID = value.ID
            ' NESubTop_ID is copied as it is, with no check that it refers to anything.
            counselingPoint.NESubTop_ID = value.NESubTop_ID
            counselingPoint.Name = value.Name
            counselingPoint.DisplaySeqNr = value.DisplaySeqNr
            counselingPoint.Status = value.Status

            Return counselingPoint
        End Function

        'Convert service object to business object.
        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As NutritionEducationCounselingPointReadOnly) As cNutritionEducationCounselingPointReadOnly
            Dim cCounselingPoint As New cNutritionEducationCounselingPointReadOnly
            ' Cleared first so OriginalValues contains only the five keys added below.
            cCounselingPoint.OriginalValues.Clear()

            cCounselingPoint.ID = value.ID
            ' The keys match the property names exactly, so a lookup by property name finds the
            ' loaded value.
            cCounselingPoint.OriginalValues.Add("ID", value.ID)
            cCounselingPoint.NESubTop_ID = value.NESubTop_ID
            cCounselingPoint.OriginalValues.Add("NESubTop_ID", value.NESubTop_ID)
            cCounselingPoint.Name = value.Name
            cCounselingPoint.OriginalValues.Add("Name", value.Name)
            cCounselingPoint.DisplaySeqNr = value.DisplaySeqNr
            cCounselingPoint.OriginalValues.Add("DisplaySeqNr", value.DisplaySeqNr)
            cCounselingPoint.Status = value.Status
            cCounselingPoint.OriginalValues.Add("Status", value.Status)

            Return cCounselingPoint
        End Function


    End Class

End Namespace
