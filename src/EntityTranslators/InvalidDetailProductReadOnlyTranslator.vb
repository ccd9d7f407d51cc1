Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.FoodRuleController.Interface.BusinessEntities

Imports TALMEBEX.Infrastructure.Library.EntityTranslators

Imports TALMEBEX.Services.Base.BusinessObjects
Imports TALMEBEX.Services.FoodManagement.BusinessObjects

Namespace EntityTranslators

    ''' <summary>
    ''' Maps cInvalidDetailProductReadOnly to and from the service's InvalidDetailProductReadOnly.
    ''' Only ID and UPCPLUNumber are carried.
    ''' </summary>
    Public Class InvalidDetailProductReadOnlyTranslator
        Inherits EntityMapperTranslator(Of cInvalidDetailProductReadOnly, InvalidDetailProductReadOnly)

        ''' <summary>
        ''' The parameterless constructor assigns neither field. Only the overload below fills them.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Stores the caller's dictionary reference itself, so any later change the caller makes to
        ''' that dictionary is also seen through _users.
        ''' </summary>
        Public Sub New(ByVal stfpId As System.Guid,
                       ByVal users As System.Collections.Generic.Dictionary(Of System.Guid, String))

            _stfpId = stfpId
            _users = users

        End Sub


        Private _stfpId As Guid
        ''' <summary>
        ''' Being Overridable, a subclass may replace how this is read or written, while the second
        ''' constructor still writes _stfpId directly.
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
        ''' Protected, so outside code reaches this only through the EntityMapperTranslator base.
        ''' Each call builds a new service object from the client object and ignores its
        ''' OriginalValues.
        ''' </summary>
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService,
                                                       ByVal value As cInvalidDetailProductReadOnly) As InvalidDetailProductReadOnly
            Dim entity As InvalidDetailProductReadOnly
            entity = New InvalidDetailProductReadOnly

            ' The client's isNew and isChanged flags travel with the record.
            entity.isNew = value.isNew
            entity.isChanged = value.isChanged


            ' ID and UPCPLUNumber are the only data fields copied. Any other member of the service
            ' type keeps whatever value its constructor gives it.
            entity.ID = value.ID
            entity.UPCPLUNumber = value.UPCPLUNumber


            Return entity
        End Function

        ''' <summary>
        ''' Builds a fresh client object and records each copied value as its original too. Right
        ''' after return, every carried property equals its OriginalValues entry.
        ''' </summary>
        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService,
                                                       ByVal value As InvalidDetailProductReadOnly) As cInvalidDetailProductReadOnly
            Dim entity As cInvalidDetailProductReadOnly
            entity = New cInvalidDetailProductReadOnly

            ' Emptied first so the originals reflect exactly this service record.
            entity.OriginalValues.Clear()

            entity.ID = value.ID
            entity.OriginalValues.Add("ID", value.ID)

            ' For example, a service record whose UPCPLUNumber is U gives both entity.UPCPLUNumber
            ' and OriginalValues("UPCPLUNumber") the value U.
            entity.UPCPLUNumber = value.UPCPLUNumber
            ' Key names equal the property names and must change with them.
            entity.OriginalValues.Add("UPCPLUNumber", value.UPCPLUNumber)


            Return entity

        End Function

    End Class

End Namespace
