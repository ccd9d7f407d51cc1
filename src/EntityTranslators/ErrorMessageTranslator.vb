' Copies a single error message record field by field between the business entity and the service
' entity. Going to the service side, the isNew and isChanged flags are carried across alongside
' the data. Coming back, those flags are not set. Instead, each copied field is also recorded in
' OriginalValues as a snapshot of what the service returned.
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.ErrorMessageController.Interface.BusinessEntities
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects

Namespace EntityTranslators

    Public Class ErrorMessageTranslator
        Inherits EntityMapperTranslator(Of cErrorMessage, ErrorMessage)

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Writes the backing field of the auto-implemented StfpID property; the parameterless base
        ''' constructor still runs implicitly.
        ''' </summary>
        Public Sub New(ByVal stfpId As Guid)
            _StfpID = stfpId
        End Sub

        Public Overridable Property StfpID() As Guid

        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cErrorMessage) As ErrorMessage

            Dim ErrorMessageServiceEntity As New ErrorMessage
            ' Change-tracking flags travel only in this direction; ServiceToBusiness leaves them
            ' at whatever a new cErrorMessage starts with.
            ErrorMessageServiceEntity.isNew = value.isNew
            ErrorMessageServiceEntity.isChanged = value.isChanged
            ErrorMessageServiceEntity.ID = value.ID
            ErrorMessageServiceEntity.PublicErrorCd = value.PublicErrorCd
            ErrorMessageServiceEntity.PublicErrorDc = value.PublicErrorDc
            ErrorMessageServiceEntity.Resolution = value.Resolution
            ErrorMessageServiceEntity.MessageBoxType = value.MessageBoxType
            ErrorMessageServiceEntity.InsertStfpID = value.InsertStfpID
            ErrorMessageServiceEntity.InsertDt = value.InsertDt

            Return ErrorMessageServiceEntity

        End Function


        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As ErrorMessage) As cErrorMessage

            Dim ErrorMessageBusinessEntity As New cErrorMessage
            ' Emptied first so the snapshot holds only the pairs added below.
            ErrorMessageBusinessEntity.OriginalValues.Clear()
            ErrorMessageBusinessEntity.ID = value.ID
            ' Each snapshot key is the property name spelled as a string, so renaming a property
            ' or adding a field means updating or adding its key here as well as the assignment.
            ErrorMessageBusinessEntity.OriginalValues.Add("ID", value.ID)
            ErrorMessageBusinessEntity.PublicErrorCd = value.PublicErrorCd
            ErrorMessageBusinessEntity.OriginalValues.Add("PublicErrorCd", value.PublicErrorCd)
            ErrorMessageBusinessEntity.PublicErrorDc = value.PublicErrorDc
            ErrorMessageBusinessEntity.OriginalValues.Add("PublicErrorDc", value.PublicErrorDc)
            ErrorMessageBusinessEntity.Resolution = value.Resolution
            ErrorMessageBusinessEntity.OriginalValues.Add("Resolution", value.Resolution)
            ErrorMessageBusinessEntity.MessageBoxType = value.MessageBoxType
            ErrorMessageBusinessEntity.OriginalValues.Add("MessageBoxType", value.MessageBoxType)
            ErrorMessageBusinessEntity.InsertStfpID = value.InsertStfpID
            ErrorMessageBusinessEntity.OriginalValues.Add("InsertStfpID", value.InsertStfpID)
            ErrorMessageBusinessEntity.InsertDt = value.InsertDt
            ErrorMessageBusinessEntity.OriginalValues.Add("InsertDt", value.InsertDt)

            Return ErrorMessageBusinessEntity

        End Function

    End Class

End Namespace
