' Converts records between the client form cFRPPReadOnly and the service form FRPPReadOnly through
' the two overrides that EntityMapperTranslator calls. BusinessToService builds a new service
' object from the client values, and ServiceToBusiness builds a new client object from a service
' one. Both directions copy the same four fields: ID, FDR_ID, PPro_ID and Status. A field added to
' one method has to be added to the other as well, or it will not survive a round trip.
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.FoodRuleController.Interface.BusinessEntities

Imports TALMEBEX.Infrastructure.Library.EntityTranslators

Imports TALMEBEX.Services.Base.BusinessObjects
Imports TALMEBEX.Services.FoodManagement.BusinessObjects

Namespace EntityTranslators

    Public Class FRPPReadOnlyTranslator
        Inherits EntityMapperTranslator(Of cFRPPReadOnly, FRPPReadOnly)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Stores the given id and user lookup on the instance. The parameterless constructor
        ''' leaves both at the defaults for their types.
        ''' </summary>
        Public Sub New(ByVal stfpId As System.Guid,
                       ByVal users As System.Collections.Generic.Dictionary(Of System.Guid, String))

            _stfpId = stfpId
            _users = users

        End Sub


        Private _stfpId As Guid
        Public Overridable Property StfpID As Guid
            Get
                Return _stfpId
            End Get
            Set(ByVal value As Guid)
                _stfpId = value
            End Set
        End Property

        Private _users As Dictionary(Of Guid, String)

        ''' <summary>
        ''' Copies the change-state flags and the fields onto a new service object.
        ''' </summary>
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService,
                                                       ByVal value As cFRPPReadOnly) As FRPPReadOnly
            Dim entity As FRPPReadOnly
            entity = New FRPPReadOnly

            entity.isNew = value.isNew
            entity.isChanged = value.isChanged


            entity.ID = value.ID
            entity.FDR_ID = value.FDR_ID
            entity.PPro_ID = value.PPro_ID
            entity.Status = value.Status


            Return entity
        End Function

        ''' <summary>
        ''' The new client object's isNew and isChanged are not assigned here, so they keep whatever
        ''' values its constructor gives them.
        ''' </summary>
        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService,
                                                       ByVal value As FRPPReadOnly) As cFRPPReadOnly
            Dim entity As cFRPPReadOnly
            entity = New cFRPPReadOnly

            ' Clearing first leaves the snapshot with only the four entries added below. Each
            ' entry is keyed by the exact name of its property, and its value matches the one just
            ' assigned.
            entity.OriginalValues.Clear()

            entity.ID = value.ID
            entity.OriginalValues.Add("ID", value.ID)

            entity.FDR_ID = value.FDR_ID
            entity.OriginalValues.Add("FDR_ID", value.FDR_ID)

            entity.PPro_ID = value.PPro_ID
            entity.OriginalValues.Add("PPro_ID", value.PPro_ID)

            entity.Status = value.Status
            entity.OriginalValues.Add("Status", value.Status)


            Return entity

        End Function

    End Class

End Namespace
