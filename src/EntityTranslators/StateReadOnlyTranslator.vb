' Maps US-state lookup records between the client-side cStateReadOnly and the service-side
' StateReadOnly. Outgoing records get an insert timestamp in UTC when they are new. Incoming
' records keep the stored timestamp as received and also carry a copy converted to local time for
' display. As in the other translators, loaded values are saved in OriginalValues.
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports TALMEBEX.ZipCodeLookUpController.Interface.BusinessEntities

Namespace EntityTranslators

    Public Class StateReadOnlyTranslator
        Inherits EntityMapperTranslator(Of cStateReadOnly, StateReadOnly)


        Private _stfpId As Guid

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(stfpId As Guid)
            _stfpId = stfpId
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
        ''' Copies flags and fields, then chooses the InsertDt to send based on isNew.
        ''' </summary>
        Protected Overrides Function BusinessToService(service As IEntityTranslatorService, value As cStateReadOnly) As StateReadOnly
            Dim obj As StateReadOnly = New StateReadOnly()
            obj.isNew = value.isNew
            obj.isChanged = value.isChanged
            obj.ID = value.ID
            obj.StateAbbreviation = value.StateAbbreviation
            obj.Name = value.Name
            obj.Status = value.Status

            ' A new record is stamped with the current UTC time. For example, a record saved at
            ' 14:00 local in a UTC-5 zone is sent with 19:00. An existing record sends back the
            ' InsertDt it was loaded with, unchanged.
            If (value.isNew) Then
                obj.InsertDt = DateTime.UtcNow
            Else
                obj.InsertDt = value.InsertDt
            End If

            Return obj
        End Function

        Protected Overrides Function ServiceToBusiness(service As IEntityTranslatorService, value As StateReadOnly) As cStateReadOnly
            Dim obj As cStateReadOnly = New cStateReadOnly()
            obj.OriginalValues.Clear()
            obj.ID = value.ID
            obj.OriginalValues.Add("ID", value.ID)
            obj.StateAbbreviation = value.StateAbbreviation
            obj.OriginalValues.Add("StateAbbreviation", value.StateAbbreviation)
            obj.Name = value.Name
            obj.OriginalValues.Add("Name", value.Name)
            obj.Status = value.Status
            obj.OriginalValues.Add("Status", value.Status)
            ' InsertDt and its OriginalValues entry keep the raw value as received. Only
            ' LocalInsertDt is shifted.
            obj.InsertDt = value.InsertDt
            obj.OriginalValues.Add("InsertDt", value.InsertDt)
            ' ToLocalTime treats a DateTime whose Kind is Unspecified as UTC, so a stored 19:00
            ' appears as 14:00 in a UTC-5 zone.
            obj.LocalInsertDt = value.InsertDt.ToLocalTime()
            Return obj
        End Function
    End Class
End Namespace
