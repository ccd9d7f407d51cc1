' Maps the client form cMPContainerReadOnly to the service form MPContainerReadOnly and back,
' through the two overrides that EntityMapperTranslator calls. BusinessToService creates the
' service object, carries the change-state flags across and copies eight fields. ServiceToBusiness
' creates the client object, copies the same eight fields and records each incoming value in
' OriginalValues under the property's name. The eight fields are ID, MRx_ID, PCon_ID, the three
' item quantities, OddEvenCd and StartFINr. The two lists must stay in step for a record to
' round-trip unchanged.
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.FoodRuleController.Interface.BusinessEntities

Imports TALMEBEX.Infrastructure.Library.EntityTranslators

Imports TALMEBEX.Services.Base.BusinessObjects
Imports TALMEBEX.Services.FoodManagement.BusinessObjects

Namespace EntityTranslators

    Public Class MPContainerReadOnlyTranslator
        Inherits EntityMapperTranslator(Of cMPContainerReadOnly, MPContainerReadOnly)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Saves the supplied id and user lookup. With the parameterless constructor, both stay at
        ''' their type defaults.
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
                                                       ByVal value As cMPContainerReadOnly) As MPContainerReadOnly
            Dim entity As MPContainerReadOnly
            entity = New MPContainerReadOnly

            ' Carries the client's isNew and isChanged onto the service object.
            entity.isNew = value.isNew
            entity.isChanged = value.isChanged


            ' Each value is assigned directly, so the full, partial2 and partial1 quantities, the
            ' code and the start number arrive exactly as the client holds them.
            entity.ID = value.ID
            entity.MRx_ID = value.MRx_ID
            entity.PCon_ID = value.PCon_ID
            entity.FullItemQt = value.FullItemQt
            entity.Partial2ItemQt = value.Partial2ItemQt
            entity.Partial1ItemQt = value.Partial1ItemQt
            entity.OddEvenCd = value.OddEvenCd
            entity.StartFINr = value.StartFINr


            Return entity
        End Function

        ''' <summary>
        ''' Nothing here sets isNew or isChanged on the new client object; those keep the values its
        ''' constructor gives them.
        ''' </summary>
        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService,
                                                       ByVal value As MPContainerReadOnly) As cMPContainerReadOnly
            Dim entity As cMPContainerReadOnly
            entity = New cMPContainerReadOnly

            ' Clearing first guarantees the snapshot contains only the entries added below.
            entity.OriginalValues.Clear()

            ' Each step sets the property and then stores the same incoming value under a key
            ' spelled like the property. That gives eight OriginalValues entries in all, one per
            ' field.
            entity.ID = value.ID
            entity.OriginalValues.Add("ID", value.ID)

            entity.MRx_ID = value.MRx_ID
            entity.OriginalValues.Add("MRx_ID", value.MRx_ID)

            entity.PCon_ID = value.PCon_ID
            entity.OriginalValues.Add("PCon_ID", value.PCon_ID)

            entity.FullItemQt = value.FullItemQt
            entity.OriginalValues.Add("FullItemQt", value.FullItemQt)

            entity.Partial2ItemQt = value.Partial2ItemQt
            entity.OriginalValues.Add("Partial2ItemQt", value.Partial2ItemQt)

            entity.Partial1ItemQt = value.Partial1ItemQt
            entity.OriginalValues.Add("Partial1ItemQt", value.Partial1ItemQt)

            entity.OddEvenCd = value.OddEvenCd
            entity.OriginalValues.Add("OddEvenCd", value.OddEvenCd)

            entity.StartFINr = value.StartFINr
            entity.OriginalValues.Add("StartFINr", value.StartFINr)


            Return entity

        End Function

    End Class

End Namespace
