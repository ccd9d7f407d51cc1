' Translates between the client form cFRProdReadOnly and the service form FRProdReadOnly for
' EntityMapperTranslator. Going out, BusinessToService builds a fresh service object from the
' client's change-state flags and four fields. Coming in, ServiceToBusiness builds a fresh client
' object and also records the incoming values in OriginalValues. Both methods handle ID, FDR_ID,
' Prod_ID and NutritionalEqNr, so the two field lists must be kept matching.
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.FoodRuleController.Interface.BusinessEntities

Imports TALMEBEX.Infrastructure.Library.EntityTranslators

Imports TALMEBEX.Services.Base.BusinessObjects
Imports TALMEBEX.Services.FoodManagement.BusinessObjects

Namespace EntityTranslators

    Public Class FRProdReadOnlyTranslator
        Inherits EntityMapperTranslator(Of cFRProdReadOnly, FRProdReadOnly)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Keeps the id and the user dictionary as passed; the parameterless constructor sets
        ''' neither.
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

        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService,
                                                       ByVal value As cFRProdReadOnly) As FRProdReadOnly
            Dim entity As FRProdReadOnly
            entity = New FRProdReadOnly

            ' isNew and isChanged come from the cWICBusinessObject base.
            entity.isNew = value.isNew
            entity.isChanged = value.isChanged


            ' The values are copied as they stand, with no conversion or checking, so
            ' NutritionalEqNr reaches the service object exactly as the client holds it.
            entity.ID = value.ID
            entity.FDR_ID = value.FDR_ID
            entity.Prod_ID = value.Prod_ID
            entity.NutritionalEqNr = value.NutritionalEqNr


            Return entity
        End Function

        ''' <summary>
        ''' This direction leaves isNew and isChanged unassigned, so those come from the new client
        ''' object's own construction.
        ''' </summary>
        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService,
                                                       ByVal value As FRProdReadOnly) As cFRProdReadOnly
            Dim entity As cFRProdReadOnly
            entity = New cFRProdReadOnly

            ' The snapshot is emptied first, so after the four Add calls it holds one entry per
            ' copied field, keyed by the property name.
            entity.OriginalValues.Clear()

            entity.ID = value.ID
            entity.OriginalValues.Add("ID", value.ID)

            entity.FDR_ID = value.FDR_ID
            entity.OriginalValues.Add("FDR_ID", value.FDR_ID)

            entity.Prod_ID = value.Prod_ID
            entity.OriginalValues.Add("Prod_ID", value.Prod_ID)

            entity.NutritionalEqNr = value.NutritionalEqNr
            entity.OriginalValues.Add("NutritionalEqNr", value.NutritionalEqNr)


            Return entity

        End Function

    End Class

End Namespace
