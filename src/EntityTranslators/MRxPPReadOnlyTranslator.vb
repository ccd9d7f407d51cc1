Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.FoodRuleController.Interface.BusinessEntities

Imports TALMEBEX.Infrastructure.Library.EntityTranslators

Imports TALMEBEX.Services.Base.BusinessObjects
Imports TALMEBEX.Services.FoodManagement.BusinessObjects

Namespace EntityTranslators

    ''' <summary>
    ''' Maps cMRxPPReadOnly to and from MRxPPReadOnly, carrying ID, MRx_ID, PPro_ID and
    ''' DefaultModelIn.
    ''' </summary>
    Public Class MRxPPReadOnlyTranslator
        Inherits EntityMapperTranslator(Of cMRxPPReadOnly, MRxPPReadOnly)

        ''' <summary>
        ''' With no arguments, neither field is assigned. The overload below supplies both.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' The users dictionary is stored by reference, so the caller and this translator share one
        ''' instance.
        ''' </summary>
        Public Sub New(ByVal stfpId As System.Guid,
                       ByVal users As System.Collections.Generic.Dictionary(Of System.Guid, String))

            _stfpId = stfpId
            _users = users

        End Sub


        Private _stfpId As Guid
        ''' <summary>
        ''' A derived translator can override the get or set logic here, while the constructor keeps
        ''' writing _stfpId directly.
        ''' </summary>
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
        ''' Protected, so this is reached only through the base mapper or derived classes. Each call
        ''' returns a new MRxPPReadOnly and leaves the source object unchanged.
        ''' </summary>
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService,
                                                       ByVal value As cMRxPPReadOnly) As MRxPPReadOnly
            Dim entity As MRxPPReadOnly
            entity = New MRxPPReadOnly

            ' The flags come from the cWICBusinessObject base.
            entity.isNew = value.isNew
            entity.isChanged = value.isChanged


            ' Copies the two link IDs and DefaultModelIn alongside ID. A field added to both types
            ' needs a line here and a matching pair of lines in ServiceToBusiness.
            entity.ID = value.ID
            entity.MRx_ID = value.MRx_ID
            entity.PPro_ID = value.PPro_ID
            entity.DefaultModelIn = value.DefaultModelIn


            Return entity
        End Function

        ''' <summary>
        ''' In this direction every assignment is paired with an OriginalValues entry. A new field
        ''' therefore needs both lines, or its original would be absent.
        ''' </summary>
        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService,
                                                       ByVal value As MRxPPReadOnly) As cMRxPPReadOnly
            Dim entity As cMRxPPReadOnly
            entity = New cMRxPPReadOnly

            ' Clearing first leaves OriginalValues holding only the four values read from this
            ' service record.
            entity.OriginalValues.Clear()

            entity.ID = value.ID
            ' Every key must match its property name exactly.
            entity.OriginalValues.Add("ID", value.ID)

            entity.MRx_ID = value.MRx_ID
            entity.OriginalValues.Add("MRx_ID", value.MRx_ID)

            entity.PPro_ID = value.PPro_ID
            entity.OriginalValues.Add("PPro_ID", value.PPro_ID)

            ' For example, a service record with DefaultModelIn D gives both entity.DefaultModelIn
            ' and OriginalValues("DefaultModelIn") the value D, so the object starts out matching
            ' its originals.
            entity.DefaultModelIn = value.DefaultModelIn
            entity.OriginalValues.Add("DefaultModelIn", value.DefaultModelIn)


            Return entity

        End Function

    End Class

End Namespace
