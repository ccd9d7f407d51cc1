' Converts the error-messages dataset, a pair of current and deleted error message lists, between
' its business form with ClientList collections and its service form with arrays. Element
' conversion is delegated to the supplied translator service for each list. From service to
' business the dataset's EntityException is carried over, while the business-to-service path does
' not send it back.
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.ErrorMessageController.Interface.BusinessEntities
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects

Namespace EntityTranslators

    Public Class ErrorMessagesDatasetTranslator
        Inherits EntityMapperTranslator(Of cErrorMessagesDatasetEntity, ErrorMessagesDatasetEntity)

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Sets the SessionID backing field directly; the outgoing service entity below still
        ''' receives Guid.Empty rather than this value.
        ''' </summary>
        Public Sub New(ByVal sessionId As Guid)
            _SessionID = sessionId
        End Sub

        Public Overridable Property SessionID() As Guid

        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cErrorMessagesDatasetEntity) As ErrorMessagesDatasetEntity

            Dim ErrorMessagesDatasetServiceEntity As New ErrorMessagesDatasetEntity With
                                                            {
                                                             .SessionID = Guid.Empty, 'not applicable on current entity object
                                                             .ErrorMessageList = service.Translate(Of ErrorMessage())(value.cErrorMessageList.ToArray),
                                                             .ErrorMessageDeletedList = service.Translate(Of ErrorMessage())(value.cErrorMessageDeletedList.ToArray)
                                                            }
            Return ErrorMessagesDatasetServiceEntity

        End Function


        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As ErrorMessagesDatasetEntity) As cErrorMessagesDatasetEntity

            Dim errDataSet As New cErrorMessagesDatasetEntity With
                             {
                                  .EntityException = value.EntityException
                             }

            ' Current and deleted lists are translated and wrapped separately, keeping removed
            ' messages apart from the live ones.
            Dim ErrorMessageListToCL = service.Translate(Of cErrorMessage())(value.ErrorMessageList)
            errDataSet.cErrorMessageList = New TALMEBEX.Infrastructure.Interface.BusinessEntities.ClientList(Of cErrorMessage)(ErrorMessageListToCL)

            Dim ErrorMessageListDeletedToCL = service.Translate(Of cErrorMessage())(value.ErrorMessageDeletedList)
            errDataSet.cErrorMessageDeletedList = New TALMEBEX.Infrastructure.Interface.BusinessEntities.ClientList(Of cErrorMessage)(ErrorMessageListDeletedToCL)
            Return errDataSet

        End Function

    End Class

End Namespace
