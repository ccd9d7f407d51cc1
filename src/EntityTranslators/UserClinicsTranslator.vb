Imports TALMEBEX.Infrastructure.Interface.Services
Imports objTalmebexLib = TALMEBEX.Infrastructure.Interface
Imports objTalmebexSvc = TALMEBEX.Services.SystemAdministration
Imports objTalmebexBus = TALMEBEX.UserController.Interface.BusinessEntities
Imports objTalmebexInfLibEntityTranslator = TALMEBEX.Infrastructure.Library.EntityTranslators
Imports objTalmebexSvcBO = TALMEBEX.Services.SystemAdministration.BusinessObjects

Namespace EntityTranslators
    ''' <summary>
    ''' Converts one clinic assignment. Status dates keep both a local value and the AsSaved value,
    ''' and an unedited date is returned exactly as loaded.
    ''' </summary>
    Public Class UserClinicsTranslator
        Inherits objTalmebexInfLibEntityTranslator.EntityMapperTranslator(Of objTalmebexBus.cUserClinics, objTalmebexSvcBO.UserClinics)

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal stfpId As Guid, ByVal users As Dictionary(Of Guid, String))
            MyBase.New()
            Me._stfpId = stfpId
            Me._users = users
        End Sub

#Region " Public Properties "

        Dim _stfpId As Guid
        Public Overridable Property StfpID() As Guid
            Get
                Return _stfpId
            End Get
            Set(ByVal value As Guid)
                _stfpId = value
            End Set
        End Property

        Dim _users As Dictionary(Of Guid, String)

#End Region

#Region " Override Protected Methods "

        ''' <summary>
        ''' Convert from business to service result
        ''' </summary>
        ''' <param name="service">The translator service the is performing the translation</param>
        ''' <param name="Value">Value to be translated</param>
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As objTalmebexBus.cUserClinics) As objTalmebexSvcBO.UserClinics
            Dim result As New objTalmebexSvcBO.UserClinics()

            ' The flags are copied through unchanged. This translator stamps no audit times.
            result.isNew = value.isNew
            result.isChanged = value.isChanged

            ' Copy result property: ID
            result.ID = value.ID

            ' Copy result property: LA_ID
            result.LA_ID = value.LA_ID

            ' Copy result property: FFClinicID
            result.FFClinicID = value.FFClinicID

            ' Copy result property: FFLocalAgencyID
            result.FFLocalAgencyID = value.FFLocalAgencyID

            ' Copy result property: Name
            result.Name = value.Name

            ' Copy result property: StatusEffectiveDt
            If value.StatusEffectiveDtAsSaved.ToLocalTime() = value.StatusEffectiveDt Then
                ' The saved value converted to local time equals the held value, so the date was
                ' not edited and the loaded value is sent.
                result.StatusEffectiveDt = value.StatusEffectiveDtAsSaved
            Else
                result.StatusEffectiveDt = value.StatusEffectiveDt
            End If

            ' Copy result property: StatusEndDt
            If value.StatusEndDt.HasValue Then
                If value.StatusEndDtAsSaved.HasValue Then
                    If value.StatusEndDtAsSaved.Value.ToLocalTime() = value.StatusEndDt.Value Then
                        result.StatusEndDt = value.StatusEndDtAsSaved
                    Else
                        result.StatusEndDt = value.StatusEndDt
                    End If
                Else
                    result.StatusEndDt = value.StatusEndDt
                End If
            ElseIf value.StatusEndDtAsSaved.HasValue Then
                ' The end date was cleared after load, so Nothing is sent in place of the old
                ' saved date.
                result.StatusEndDt = value.StatusEndDt
            Else
                ' Both values are empty, so the result is Nothing.
                result.StatusEndDt = value.StatusEndDtAsSaved
            End If

            ' Copy result property: StfP_ID
            result.StfP_ID = value.StfP_ID

            Return result
        End Function

        ''' <summary>
        ''' Convert from service to business result
        ''' </summary>
        ''' <param name="service">The translator service the is performing the translation</param>
        ''' <param name="Value">Value to be translated</param>
        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As objTalmebexSvcBO.UserClinics) As objTalmebexBus.cUserClinics
            Dim result As New objTalmebexBus.cUserClinics()
            ' The snapshot is reset so that only this load's values are compared later.
            result.OriginalValues.Clear()
            ' Copy result property: ID
            result.ID = value.ID

            result.OriginalValues.Add("ID", value.ID)

            ' Copy result property: LA_ID
            result.LA_ID = value.LA_ID

            result.OriginalValues.Add("LA_ID", value.LA_ID)

            ' Copy result property: FFClinicID
            result.FFClinicID = value.FFClinicID

            result.OriginalValues.Add("FFClinicID", value.FFClinicID)

            ' Copy result property: FFLocalAgencyID
            result.FFLocalAgencyID = value.FFLocalAgencyID

            result.OriginalValues.Add("FFLocalAgencyID", value.FFLocalAgencyID)

            ' Copy result property: Name
            result.Name = value.Name

            result.OriginalValues.Add("Name", value.Name)

            ' Copy result property: StatusEffectiveDt
            result.StatusEffectiveDt = value.StatusEffectiveDt.ToLocalTime()
            ' Set DateTimeOffset
            result.StatusEffectiveDtAsSaved = value.StatusEffectiveDt
            ' Set Date Value
            result.StatusEffectiveDtDate = value.StatusEffectiveDt.Date

            ' The original is stored in local form, matching what the property holds, so an
            ' unedited date compares equal.
            result.OriginalValues.Add("StatusEffectiveDt", result.StatusEffectiveDt)

            ' Copy result property: StatusEndDt
            If value.StatusEndDt.HasValue Then
                ' Set DateTimeOffset to Local
                result.StatusEndDt = value.StatusEndDt.Value.ToLocalTime()
                ' Set DateTimeOffset
                result.StatusEndDtAsSaved = value.StatusEndDt
                ' Set Date Value
                result.StatusEndDtDate = value.StatusEndDt.Value.Date
            Else
                result.StatusEndDt = value.StatusEndDt
                result.StatusEndDtAsSaved = value.StatusEndDt
                ' With no end date, the Date field is also empty.
                result.StatusEndDtDate = Nothing
            End If

            result.OriginalValues.Add("StatusEndDt", result.StatusEndDt)

            ' Copy result property: StfP_ID
            result.StfP_ID = value.StfP_ID

            result.OriginalValues.Add("StfP_ID", value.StfP_ID)

            Return result
        End Function

#End Region 'Override Protected Methods 

    End Class
End Namespace
