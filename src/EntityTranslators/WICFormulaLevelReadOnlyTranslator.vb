' Converts one WIC formula level row between the client entity cWICFormulaLevelReadOnly and the
' service entity WICFormulaLevelReadOnly. ServiceToBusiness copies the age, ounce and code fields
' and records each one in OriginalValues under the property's name. BusinessToService copies the
' same fields back and adds the isNew and isChanged flags. The StfpID value comes from the
' constructor or the property setter; neither conversion reads it.
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface.Services
Imports CBO = TALMEBEX.FoodRuleController.Interface.BusinessEntities
Imports BO = TALMEBEX.Services.FoodManagement.BusinessObjects

Namespace EntityTranslators

''' <summary>
''' Represents a WICFormulaLevelReadOnly translator.
''' </summary>
Public Class WICFormulaLevelReadOnlyTranslator

    Inherits EntityMapperTranslator(Of CBO.cWICFormulaLevelReadOnly, BO.WICFormulaLevelReadOnly)

    Private _stfpId As Guid

    Private _users As Dictionary(Of Guid, String)

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' The dictionary reference is stored as given, not copied.
    ''' </summary>
    Public Sub New(ByVal stfpId As Guid, ByVal users As Dictionary(Of Guid, String))
        MyBase.New()

        _stfpId = stfpId
        _users = users
    End Sub

    Public Overridable Property StfpID() As Guid
        Get
            Return _stfpId
        End Get
        Set(ByVal value As Guid)
            _stfpId = value
        End Set
    End Property

    Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As CBO.cWICFormulaLevelReadOnly) As BO.WICFormulaLevelReadOnly

        Dim result As New BO.WICFormulaLevelReadOnly

        With result

            ' Only this direction carries isNew and isChanged; a row read from the service starts
            ' with whatever defaults the client entity has.
            .isNew = value.isNew
            .isChanged = value.isChanged
            .ID = value.ID
            .MinAgeMoNr = value.MinAgeMoNr
            .MaxAgeMoNr = value.MaxAgeMoNr
            .WICFormulaFormsCd = value.WICFormulaFormsCd
            .MinOunceNr = value.MinOunceNr
            .MaxOunceNr = value.MaxOunceNr
            .WICFormulaLevelCd = value.WICFormulaLevelCd

        End With

        Return result

    End Function

    Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As BO.WICFormulaLevelReadOnly) As CBO.cWICFormulaLevelReadOnly

        Dim result As New CBO.cWICFormulaLevelReadOnly

        With result

            ' Clearing first makes the snapshot hold exactly one entry for each field copied
            ' below.
            .OriginalValues.Clear()
            .ID = value.ID
            ' Each Add pairs with the assignment above it and uses the property name as its key,
            ' so a new field needs both its assignment and its OriginalValues entry.
            .OriginalValues.Add("ID", value.ID)
            .MinAgeMoNr = value.MinAgeMoNr
            .OriginalValues.Add("MinAgeMoNr", value.MinAgeMoNr)
            .MaxAgeMoNr = value.MaxAgeMoNr
            .OriginalValues.Add("MaxAgeMoNr", value.MaxAgeMoNr)
            .WICFormulaFormsCd = value.WICFormulaFormsCd
            .OriginalValues.Add("WICFormulaFormsCd", value.WICFormulaFormsCd)
            .MinOunceNr = value.MinOunceNr
            .OriginalValues.Add("MinOunceNr", value.MinOunceNr)
            .MaxOunceNr = value.MaxOunceNr
            .OriginalValues.Add("MaxOunceNr", value.MaxOunceNr)
            .WICFormulaLevelCd = value.WICFormulaLevelCd
            .OriginalValues.Add("WICFormulaLevelCd", value.WICFormulaLevelCd)

        End With

        Return result

    End Function

End Class
End Namespace
