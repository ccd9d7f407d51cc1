' Converts one MRx read-only record in both directions between the client entity cMRxReadOnly and
' the service object of the same name. ServiceToBusiness copies each scalar and records it in
' OriginalValues. It also turns the two dates into local time while keeping their raw values, and
' translates the nested MRxPP lists through the translator service passed in. BusinessToService
' reverses this. When a local date was left as it was loaded, it sends back the raw saved value,
' so an unedited date returns exactly as the service supplied it.
#Region " namespace "

Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.FoodRuleController.Interface.BusinessEntities

#End Region

Namespace EntityTranslators
    Public Class MRxReadOnlyTranslator
        Inherits EntityMapperTranslator(Of cMRxReadOnly, TALMEBEX.Services.FoodManagement.BusinessObjects.MRxReadOnly)

#Region " Properties "

        ''' <summary>
        ''' Set only by the two-argument constructor or the StfpID property; the parameterless
        ''' constructor leaves it at its default.
        ''' </summary>
        Private _stfpId As Guid
        ''' <summary>
        ''' Lookup from Guid to string, assigned only through the two-argument constructor.
        ''' </summary>
        Private _users As Generic.Dictionary(Of Guid, String)


#End Region

#Region " Constructors "

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Both arguments are stored as given; the dictionary reference is kept, not copied.
        ''' </summary>
        Public Sub New(ByVal stfpId As Guid, ByVal users As Generic.Dictionary(Of Guid, String))
            _stfpId = stfpId
            _users = users
        End Sub

#End Region

#Region " Public Properties "

        Public Overridable Property StfpID() As Guid
            Get
                Return _stfpId
            End Get
            Set(ByVal value As Guid)
                _stfpId = value
            End Set
        End Property
#End Region

#Region " Mappings "

        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cMRxReadOnly) As TALMEBEX.Services.FoodManagement.BusinessObjects.MRxReadOnly
            Dim svcObj As New TALMEBEX.Services.FoodManagement.BusinessObjects.MRxReadOnly()

            With svcObj
                .isNew = value.isNew
                .isChanged = value.isChanged
                .ID = value.ID
                .Name = value.Name
                .FullChecksNr = value.FullChecksNr
                .Partial2ChecksNr = value.Partial2ChecksNr
                .Partial1ChecksNr = value.Partial1ChecksNr
                .DisplaySeqNr = value.DisplaySeqNr
                .FullFormulaChecksNr = value.FullFormulaChecksNr
                .Partial2FormulaChecksNr = value.Partial2FormulaChecksNr
                .Partial1FormulaChecksNr = value.Partial1FormulaChecksNr
                ' DateTime.Equals compares ticks only, so this asks whether the loaded local value
                ' is still unedited. For example, a saved 10:00 UTC loaded at offset +2 gives
                ' EffectiveDt 12:00; if it is still 12:00, the original 10:00 is sent back, but if
                ' it was edited to 13:00, that 13:00 is sent instead.
                If value.EffectiveDtAsSaved.ToLocalTime.Equals(value.EffectiveDt) Then
                    .EffectiveDt = value.EffectiveDtAsSaved
                Else
                    .EffectiveDt = value.EffectiveDt
                End If
                ' Same rule for the end date, pairing EndDtAsSaved with EndDt exactly as
                ' ServiceToBusiness filled them.
                If value.EndDtAsSaved.ToLocalTime.Equals(value.EndDt) Then
                    .EndDt = value.EndDtAsSaved
                Else
                    .EndDt = value.EndDt
                End If
                ' ToArray is called directly, so both client lists must be non-null; each element
                ' goes through the service's registered translator for the MRxPPReadOnly array
                ' type.
                .MRxPPReadOnlyList = service.Translate(Of TALMEBEX.Services.FoodManagement.BusinessObjects.MRxPPReadOnly())(value.cMRxPPReadOnlyList.ToArray())
                .MRxPPReadOnlyDeletedList = service.Translate(Of TALMEBEX.Services.FoodManagement.BusinessObjects.MRxPPReadOnly())(value.cMRxPPReadOnlyDeletedList.ToArray())
            End With

            Return svcObj

        End Function

        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As TALMEBEX.Services.FoodManagement.BusinessObjects.MRxReadOnly) As cMRxReadOnly
            Dim clsObj As New cMRxReadOnly()

            With clsObj
                ' Emptied first so the snapshot holds only values taken from this service object.
                .OriginalValues.Clear()
                .ID = value.ID
                .OriginalValues.Add("ID", value.ID)
                .Name = value.Name
                .OriginalValues.Add("Name", value.Name)
                .FullChecksNr = value.FullChecksNr
                .OriginalValues.Add("FullChecksNr", value.FullChecksNr)
                .Partial2ChecksNr = value.Partial2ChecksNr
                .OriginalValues.Add("Partial2ChecksNr", value.Partial2ChecksNr)
                .Partial1ChecksNr = value.Partial1ChecksNr
                .OriginalValues.Add("Partial1ChecksNr", value.Partial1ChecksNr)
                .DisplaySeqNr = value.DisplaySeqNr
                .OriginalValues.Add("DisplaySeqNr", value.DisplaySeqNr)
                .FullFormulaChecksNr = value.FullFormulaChecksNr
                .OriginalValues.Add("FullFormulaChecksNr", value.FullFormulaChecksNr)
                .Partial2FormulaChecksNr = value.Partial2FormulaChecksNr
                .OriginalValues.Add("Partial2FormulaChecksNr", value.Partial2FormulaChecksNr)
                .Partial1FormulaChecksNr = value.Partial1FormulaChecksNr
                .OriginalValues.Add("Partial1FormulaChecksNr", value.Partial1FormulaChecksNr)
                ' The property holds the local conversion, while AsSaved keeps the raw value for
                ' BusinessToService. The Date part is taken from the raw value, so 23:00 UTC shown
                ' at +2 gives EffectiveDt 01:00 next day while EffectiveDtDate stays on the
                ' earlier day.
                .EffectiveDt = value.EffectiveDt.ToLocalTime()
                .EffectiveDtAsSaved = value.EffectiveDt
                .EffectiveDtDate = value.EffectiveDt.Date
                ' The snapshot stores the local-converted value, matching what the EffectiveDt
                ' property now holds rather than the raw service value.
                .OriginalValues.Add("EffectiveDt", .EffectiveDt)
                .EndDt = value.EndDt.ToLocalTime()
                .EndDtAsSaved = value.EndDt
                .EndDtDate = value.EndDt.Date
                .OriginalValues.Add("EndDt", .EndDt)
                ' The live and deleted lists are translated and wrapped in separate ClientList
                ' instances, keeping the two apart exactly as BusinessToService sends them.
                Dim mRxPPReadOnlyList() As cMRxPPReadOnly = service.Translate(Of cMRxPPReadOnly())(value.MRxPPReadOnlyList)
                .cMRxPPReadOnlyList = New Infrastructure.Interface.BusinessEntities.ClientList(Of cMRxPPReadOnly)(mRxPPReadOnlyList)
                Dim mRxPPReadOnlyDeletedList() As cMRxPPReadOnly = service.Translate(Of cMRxPPReadOnly())(value.MRxPPReadOnlyDeletedList)
                .cMRxPPReadOnlyDeletedList = New Infrastructure.Interface.BusinessEntities.ClientList(Of cMRxPPReadOnly)(mRxPPReadOnlyDeletedList)
            End With

            Return clsObj

        End Function
#End Region

    End Class
End Namespace
