Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface.Services
Imports CBO = TALMEBEX.HotCardReasonsController.Interface.BusinessEntities
Imports BO = TALMEBEX.Services.SystemAdministration.BusinessObjects

Namespace EntityTranslators

''' <summary>
''' Represents a HotCardReasonReadOnly translator.
''' </summary>
Public Class HotCardReasonReadOnlyTranslator

    Inherits EntityMapperTranslator(Of CBO.cHotCardReasonReadOnly, BO.HotCardReasonReadOnly)

    ''' <summary>
    ''' Guid held by the translator, supplied by the two-argument constructor or through StfpID.
    ''' </summary>
    Private _stfpId As Guid

    ''' <summary>
    ''' Guid-to-string map from the two-argument constructor; the parameterless constructor leaves
    ''' it Nothing.
    ''' </summary>
    Private _users As Dictionary(Of Guid, String)

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal stfpId As Guid, ByVal users As Dictionary(Of Guid, String))
        MyBase.New()

        _stfpId = stfpId
        ' The caller's dictionary is stored by reference, not copied, so entries the caller adds
        ' or removes later are seen through _users.
        _users = users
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
    ''' Builds a new service object from five data fields and the two flags; the client object is
    ''' only read.
    ''' </summary>
    Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As CBO.cHotCardReasonReadOnly) As BO.HotCardReasonReadOnly

        Dim result As New BO.HotCardReasonReadOnly

        With result

            ' Every field, including both flags, is copied without checks or conversion.
            .isNew = value.isNew
            .isChanged = value.isChanged
            .ID = value.ID
            .Name = value.Name
            .HotCardReasonCd = value.HotCardReasonCd
            .PermanentIn = value.PermanentIn
            .Status = value.Status

        End With

        Return result

    End Function

    ''' <summary>
    ''' Builds a client reason from the service one. isNew and isChanged are not assigned, so a
    ''' reason read back starts with whatever defaults cHotCardReasonReadOnly gives them.
    ''' </summary>
    Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As BO.HotCardReasonReadOnly) As CBO.cHotCardReasonReadOnly

        Dim result As New CBO.cHotCardReasonReadOnly

        With result

            ' Each field is recorded in OriginalValues under its exact property name. A new field
            ' needs both the assignment and its OriginalValues entry.
            .OriginalValues.Clear()
            ' After these five pairs, OriginalValues holds ID, Name, HotCardReasonCd, PermanentIn
            ' and Status, each equal to its current value.
            .ID = value.ID
            .OriginalValues.Add("ID", value.ID)
            .Name = value.Name
            .OriginalValues.Add("Name", value.Name)
            .HotCardReasonCd = value.HotCardReasonCd
            .OriginalValues.Add("HotCardReasonCd", value.HotCardReasonCd)
            .PermanentIn = value.PermanentIn
            .OriginalValues.Add("PermanentIn", value.PermanentIn)
            .Status = value.Status
            .OriginalValues.Add("Status", value.Status)

        End With

        Return result

    End Function

End Class
End Namespace
