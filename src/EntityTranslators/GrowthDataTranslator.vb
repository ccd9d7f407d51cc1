Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface.Services
Imports CBO = TALMEBEX.GrowthDataController.Interface.BusinessEntities
Imports BO = TALMEBEX.Services.SystemAdministration.BusinessObjects

Namespace EntityTranslators

''' <summary>
''' Represents a GrowthData translator.
''' </summary>
Public Class GrowthDataTranslator

    Inherits EntityMapperTranslator(Of CBO.cGrowthData, BO.GrowthData)

    ''' <summary>
    ''' Guid held by the translator, given to the one-argument constructor or set through StfpID;
    ''' the parameterless constructor leaves it Guid.Empty.
    ''' </summary>
    Private _stfpId As Guid

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal stfpId As Guid)
        MyBase.New()

        _stfpId = stfpId
    End Sub

    ''' <summary>
    ''' Overridable, so a derived translator can change how this Guid is stored or returned.
    ''' </summary>
    Public Overridable Property StfpID() As Guid
        Get
            Return _stfpId
        End Get
        Set(ByVal value As Guid)
            _stfpId = value
        End Set
    End Property

    ''' <summary>
    ''' Fields are copied without conversion, except InsertDt, which depends on isNew.
    ''' </summary>
    Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As CBO.cGrowthData) As BO.GrowthData

        ' A new service object is built on each call and the client object is only read, so the
        ' caller's cGrowthData keeps its own flags and InsertDt.
        Dim result As New BO.GrowthData

        With result

            ' Both change flags pass through unchanged; isNew also picks which InsertDt branch
            ' runs below.
            .isNew = value.isNew
            .isChanged = value.isChanged
            .ID = value.ID
            .ChartTypeCd = value.ChartTypeCd
            .SexCd = value.SexCd
            ' The chart variable, the LQt, MQt and SQt values and the ten percentile columns from
            ' 03 to 97 are each copied one-to-one, so a new column needs an assignment here and a
            ' matching assignment and OriginalValues entry in ServiceToBusiness.
            .ChartVariableQt = value.ChartVariableQt
            .LQt = value.LQt
            .MQt = value.MQt
            .SQt = value.SQt
            .Percentile03Qt = value.Percentile03Qt
            .Percentile05Qt = value.Percentile05Qt
            .Percentile10Qt = value.Percentile10Qt
            .Percentile25Qt = value.Percentile25Qt
            .Percentile50Qt = value.Percentile50Qt
            .Percentile75Qt = value.Percentile75Qt
            .Percentile85Qt = value.Percentile85Qt
            .Percentile90Qt = value.Percentile90Qt
            .Percentile95Qt = value.Percentile95Qt
            .Percentile97Qt = value.Percentile97Qt
            ' The inserting user comes from the client record, not from the StfpID property.
            .InsertStfpID = value.InsertStfpID
            ' New rows are stamped with the current UTC time. Existing rows keep the InsertDt they
            ' were loaded with, so an update never changes it.
            If value.isNew Then
                .InsertDt = DateTime.UtcNow
            Else
                ' Because ServiceToBusiness copies InsertDt as received, a record that is loaded,
                ' edited and saved sends back the exact stamp it was read with; only a record with
                ' isNew True gets a fresh DateTime.UtcNow.
                .InsertDt = value.InsertDt
            End If

        End With

        Return result

    End Function

    ''' <summary>
    ''' Builds the client object from a service object, copying ID and the same eighteen data fields
    ''' that BusinessToService sends, nineteen values in all.
    ''' </summary>
    Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As BO.GrowthData) As CBO.cGrowthData

        Dim result As New CBO.cGrowthData

        With result

            ' Each field is recorded in OriginalValues under its exact property name as it is
            ' loaded. isNew and isChanged are not set here.
            .OriginalValues.Clear()
            ' Each assignment is paired with an OriginalValues entry holding the same value, so
            ' right after this method the current and original values agree for all nineteen keys.
            .ID = value.ID
            ' Keys are string literals matching the property names; renaming a property does not
            ' update its key, so both must be changed together.
            .OriginalValues.Add("ID", value.ID)
            .ChartTypeCd = value.ChartTypeCd
            .OriginalValues.Add("ChartTypeCd", value.ChartTypeCd)
            .SexCd = value.SexCd
            .OriginalValues.Add("SexCd", value.SexCd)
            .ChartVariableQt = value.ChartVariableQt
            .OriginalValues.Add("ChartVariableQt", value.ChartVariableQt)
            .LQt = value.LQt
            .OriginalValues.Add("LQt", value.LQt)
            .MQt = value.MQt
            .OriginalValues.Add("MQt", value.MQt)
            .SQt = value.SQt
            .OriginalValues.Add("SQt", value.SQt)
            .Percentile03Qt = value.Percentile03Qt
            .OriginalValues.Add("Percentile03Qt", value.Percentile03Qt)
            .Percentile05Qt = value.Percentile05Qt
            .OriginalValues.Add("Percentile05Qt", value.Percentile05Qt)
            .Percentile10Qt = value.Percentile10Qt
            .OriginalValues.Add("Percentile10Qt", value.Percentile10Qt)
            .Percentile25Qt = value.Percentile25Qt
            .OriginalValues.Add("Percentile25Qt", value.Percentile25Qt)
            .Percentile50Qt = value.Percentile50Qt
            .OriginalValues.Add("Percentile50Qt", value.Percentile50Qt)
            .Percentile75Qt = value.Percentile75Qt
            .OriginalValues.Add("Percentile75Qt", value.Percentile75Qt)
            .Percentile85Qt = value.Percentile85Qt
            .OriginalValues.Add("Percentile85Qt", value.Percentile85Qt)
            .Percentile90Qt = value.Percentile90Qt
            .OriginalValues.Add("Percentile90Qt", value.Percentile90Qt)
            .Percentile95Qt = value.Percentile95Qt
            .OriginalValues.Add("Percentile95Qt", value.Percentile95Qt)
            .Percentile97Qt = value.Percentile97Qt
            .OriginalValues.Add("Percentile97Qt", value.Percentile97Qt)
            .InsertStfpID = value.InsertStfpID
            .OriginalValues.Add("InsertStfpID", value.InsertStfpID)
            ' InsertDt is copied as received, with no time-zone conversion.
            .InsertDt = value.InsertDt
            .OriginalValues.Add("InsertDt", value.InsertDt)

        End With

        Return result

    End Function

End Class
End Namespace
