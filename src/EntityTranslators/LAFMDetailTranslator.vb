Imports TALMEBEX.FarmersMarketController.Interface.BusinessEntities
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators

Namespace EntityTranslators
    ''' <summary>
    ''' This class contains a business entity to/from transaction entity translator.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class LAFMDetailTranslator
        Inherits EntityMapperTranslator(Of cLAFMDetail, LAFMDetail)
        Private _stfpId As Guid
        Private _users As Dictionary(Of Guid, String)
        ''' <summary>
        ''' Default constructor. Here to allow instantiation from associations in factory.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal stfpId As Guid, ByVal users As Dictionary(Of Guid, String))
            _stfpId = stfpId
            _users = users
        End Sub
        Public Overridable Property StfpID() As Guid
            Get
                Return _stfpId
            End Get
            Set(ByVal Value As Guid)
                _stfpId = Value
            End Set
        End Property



        ''' <summary>
        ''' Translates an business to a transaction
        ''' </summary>
        ''' <param name="service">The service context needed to perform lookups within the other business' business capabilities.</param>
        ''' <param name="value">The actual business object being translated</param>
        ''' <returns>An object that represents the corresponding transaction object</returns>
        ''' <remarks></remarks>
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cLAFMDetail) As LAFMDetail
            'Create instance of service object.
            Dim obj As New LAFMDetail

            ' *** CLASS IS IMMUTABLE, ENTITY VERSION ***
            obj.isNew = value.IsNew
            ' Only the two flags and four fields go to the service. Unlike the peer group
            ' translator, this one sends no insert or modify stamps.
            obj.IsChanged = value.IsChanged
            obj.LA_ID = value.LA_ID
            obj.FMGS_ID = value.FMGS_ID
            ' The coupon range is copied as given. No check that the starting number is at or
            ' below the ending number is made here.
            obj.StartingCouponNr = value.StartingCouponNr
            obj.EndingCouponNr = value.EndingCouponNr

            'Return new service object to database tier.
            Return obj
        End Function

        ''' <summary>
        ''' Translates an transaction to a business 
        ''' </summary>
        ''' <param name="service">The service context needed to perform lookups within the other business' business capabilities.</param>
        ''' <param name="value">The actual transaction object being translated</param>
        ''' <returns>An object that represents the corresponding business object</returns>
        ''' <remarks></remarks>
        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As LAFMDetail) As cLAFMDetail
            'Create new instance of business object.
            Dim obj As New cLAFMDetail

            ' *** CLASS IS IMMUTABLE, ENTITY VERSION ***
            'Store values for comparison to prevent change flags in parent being changed only by changes in child.
            obj.OriginalValues.Clear()

            ' Each of the four fields is recorded under its property name so that change tracking
            ' compares against the values as read.
            obj.LA_ID = value.LA_ID
            obj.OriginalValues.Add("LA_ID", value.LA_ID)
            obj.FMGS_ID = value.FMGS_ID
            obj.OriginalValues.Add("FMGS_ID", value.FMGS_ID)
            obj.StartingCouponNr = value.StartingCouponNr
            obj.OriginalValues.Add("StartingCouponNr", value.StartingCouponNr)
            obj.EndingCouponNr = value.EndingCouponNr
            obj.OriginalValues.Add("EndingCouponNr", value.EndingCouponNr)
            'Return new instance of business object
            Return obj
        End Function

    End Class

End Namespace
