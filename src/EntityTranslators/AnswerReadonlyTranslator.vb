' Converts answer records between the client-side cAnswerReadonly object and the service-side
' AnswerReadonly object by copying fields one by one. The base EntityMapperTranslator calls one
' override for each direction. Going to the service, the isNew and isChanged flags travel with the
' data. Coming back, each loaded value is also written into OriginalValues, which keeps a snapshot
' of the values as received.
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports TALMEBEX.SurveyController.Interface.BusinessEntities


Namespace EntityTranslators

    Public Class AnswerReadonlyTranslator
        Inherits EntityMapperTranslator(Of cAnswerReadonly, AnswerReadonly)
        Private _stfpId As Guid
        Private _users As Dictionary(Of Guid, String)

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
        ''' Builds a new service object. It copies the two state flags and the four data fields.
        ''' OriginalValues stays on the client and is not sent.
        ''' </summary>
        Protected Overrides Function BusinessToService(service As IEntityTranslatorService, value As cAnswerReadonly) As AnswerReadonly
            Dim obj As AnswerReadonly = New AnswerReadonly()
            obj.isNew = value.isNew
            obj.isChanged = value.isChanged
            obj.ID = value.ID
            obj.Qst_ID = value.Qst_ID
            obj.AnswerNr = value.AnswerNr
            obj.AnswerDc = value.AnswerDc
            obj.Status = value.Status
            Return obj
        End Function

        ''' <summary>
        ''' Each property is set, and the same incoming value is stored under the property's name.
        ''' isNew and isChanged are not read from the service object, so they keep whatever values
        ''' the new cAnswerReadonly starts with.
        ''' </summary>
        Protected Overrides Function ServiceToBusiness(service As IEntityTranslatorService, value As AnswerReadonly) As cAnswerReadonly
            Dim obj As cAnswerReadonly = New cAnswerReadonly()
            ' Emptying the collection first means it holds only the five entries added below, one
            ' per key.
            obj.OriginalValues.Clear()
            obj.ID = value.ID
            obj.OriginalValues.Add("ID", value.ID)
            obj.Qst_ID = value.Qst_ID
            obj.OriginalValues.Add("Qst_ID", value.Qst_ID)
            obj.AnswerNr = value.AnswerNr
            obj.OriginalValues.Add("AnswerNr", value.AnswerNr)
            obj.AnswerDc = value.AnswerDc
            obj.OriginalValues.Add("AnswerDc", value.AnswerDc)
            obj.Status = value.Status
            obj.OriginalValues.Add("Status", value.Status)
            Return obj
        End Function
    End Class
End Namespace
