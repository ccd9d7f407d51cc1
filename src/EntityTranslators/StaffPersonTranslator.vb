Imports TALMEBEX.Infrastructure.Interface.Services
Imports objTalmebexLib = TALMEBEX.Infrastructure.Interface
Imports objTalmebexSvc = TALMEBEX.Services.SystemAdministration
Imports objTalmebexBus = TALMEBEX.UserController.Interface.BusinessEntities
Imports objTalmebexInfLibEntityTranslator = TALMEBEX.Infrastructure.Library.EntityTranslators
Imports objTalmebexSvcBO = TALMEBEX.Services.SystemAdministration.BusinessObjects
Namespace EntityTranslators
    ''' <summary>
    ''' Converts a staff person and their clinic lists. The business side holds each date both as a
    ''' local-time value for editing and as an AsSaved value exactly as loaded. On the way back, a
    ''' date the user did not edit is sent as its AsSaved value.
    ''' </summary>
    Public Class StaffPersonTranslator
        Inherits objTalmebexInfLibEntityTranslator.EntityMapperTranslator(Of objTalmebexBus.cStaffPerson, objTalmebexSvcBO.StaffPerson)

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

#End Region 'Public Properties 

#Region " Override Protected Methods "

        ''' <summary>
        ''' Convert from business to service result
        ''' </summary>
        ''' <param name="service">The translator service the is performing the translation</param>
        ''' <param name="Value">Value to be translated</param>
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As objTalmebexBus.cStaffPerson) As objTalmebexSvcBO.StaffPerson
            Dim result As New objTalmebexSvcBO.StaffPerson()

            ' These flags are copied first because they decide the InsertDt and ModifyDt stamps
            ' further down.
            result.isNew = value.isNew
            result.isChanged = value.isChanged

            ' Copy result property: ID
            result.ID = value.ID

            ' Copy result property: UserID
            result.UserID = value.UserID

            ' Copy result property: FirstName
            result.FirstName = value.FirstName

            ' Copy result property: MiddleInitial
            result.MiddleInitial = value.MiddleInitial

            ' Copy result property: LastName
            result.LastName = value.LastName

            ' Copy result property: LastNameSuffix
            result.LastNameSuffix = value.LastNameSuffix

            ' Copy result property: EmailAddress
            result.EmailAddress = value.EmailAddress

            ' Copy result property: JobTitleCd
            result.JobTitleCd = value.JobTitleCd

            ' Copy result property: StaffTypeCd
            result.StaffTypeCd = value.StaffTypeCd

            ' Copy result property: EncrAppPassword
            result.EncrAppPassword = value.EncrAppPassword

            ' Copy result property: PWExpirationDt
            If value.PWExpirationDtAsSaved.ToLocalTime() = value.PWExpirationDt Then
                ' Converting the saved value to local time gives the value the entity holds, so
                ' the field was not edited and is sent exactly as loaded. For example, if 14:00
                ' +00:00 was loaded on a machine at -05:00, the entity holds 09:00 -05:00 and
                ' 14:00 +00:00 goes out.
                result.PWExpirationDt = value.PWExpirationDtAsSaved
            Else
                ' The field was edited, so the user's local-time value is sent.
                result.PWExpirationDt = value.PWExpirationDt
            End If

            ' Copy result property: PWLockedIn
            result.PWLockedIn = value.PWLockedIn

            ' Copy result property: LastLogonDt
            If value.LastLogonDtAsSaved.ToLocalTime() = value.LastLogonDt Then
                result.LastLogonDt = value.LastLogonDtAsSaved
            Else
                result.LastLogonDt = value.LastLogonDt
            End If

            ' Copy result property: LogonAttemptsNr
            result.LogonAttemptsNr = value.LogonAttemptsNr

            ' Copy result property: PrevPassword1
            result.PrevPassword1 = value.PrevPassword1

            ' Copy result property: PrevPassword2
            result.PrevPassword2 = value.PrevPassword2

            ' Copy result property: PrevPassword3
            result.PrevPassword3 = value.PrevPassword3

            ' Copy result property: PWResetIn
            result.PWResetIn = value.PWResetIn

            ' Copy result property: LastPWChgDt
            If value.LastPWChgDt.HasValue Then
                If value.LastPWChgDtAsSaved.HasValue Then
                    If value.LastPWChgDtAsSaved.Value.ToLocalTime() = value.LastPWChgDt.Value Then
                        result.LastPWChgDt = value.LastPWChgDtAsSaved
                    Else
                        result.LastPWChgDt = value.LastPWChgDt
                    End If
                Else
                    ' There was no saved value to compare with, so a date set after load is sent
                    ' as entered.
                    result.LastPWChgDt = value.LastPWChgDt
                End If
            ElseIf value.LastPWChgDtAsSaved.HasValue Then
                ' The date was cleared after load. Sending LastPWChgDt sends Nothing, not the old
                ' saved value.
                result.LastPWChgDt = value.LastPWChgDt
            Else
                ' Both values are empty, so the result is Nothing.
                result.LastPWChgDt = value.LastPWChgDtAsSaved
            End If

            ' Copy result property: Status
            result.Status = value.Status

            ' Copy result property: InsertStfpID
            result.InsertStfpID = value.InsertStfpID

            ' Copy result property: InsertDt
            If value.isNew Then
                ' A new record is stamped with the current UTC time. An existing record keeps its
                ' loaded InsertDt, so saving it again does not move the insert time.
                result.InsertDt = Date.UtcNow
            Else
                result.InsertDt = value.InsertDt
            End If

            ' Copy result property: ModifyStfpID
            result.ModifyStfpID = value.ModifyStfpID

            ' Copy result property: ModifyDt
            If value.isChanged Or value.isNew Then
                ' Changed or new records are stamped with the current UTC time. An untouched
                ' record keeps its loaded ModifyDt.
                result.ModifyDt = Date.UtcNow
            Else
                result.ModifyDt = value.ModifyDt
            End If

            ' Copy result property: CacheNr
            result.CacheNr = value.CacheNr

            ' Copy result property: UpdateStfpId
            result.UpdateStfpId = value.UpdateStfpId

            ' Copy result property: UpdateDt
            If value.UpdateDt.HasValue Then
                If value.UpdateDtAsSaved.HasValue Then
                    If value.UpdateDtAsSaved.Value.ToLocalTime() = value.UpdateDt.Value Then
                        result.UpdateDt = value.UpdateDtAsSaved
                    Else
                        result.UpdateDt = value.UpdateDt
                    End If
                Else
                    result.UpdateDt = value.UpdateDt
                End If
            ElseIf value.UpdateDtAsSaved.HasValue Then
                result.UpdateDt = value.UpdateDt
            Else
                result.UpdateDt = value.UpdateDtAsSaved
            End If

            ' Copy result property: ClinicStaffList
            result.ClinicStaffList = service.Translate(Of objTalmebexSvcBO.ClinicStaff())(value.cClinicStaffList.ToArray())

            ' Copy result property: ClinicStaffDeletedList
            result.ClinicStaffDeletedList = service.Translate(Of objTalmebexSvcBO.ClinicStaff())(value.cClinicStaffDeletedList.ToArray())

            ' Copy result property: UserClinicsList
            result.UserClinicsList = service.Translate(Of objTalmebexSvcBO.UserClinics())(value.cUserClinicsList.ToArray())

            ' Copy result property: UserClinicsDeletedList
            result.UserClinicsDeletedList = service.Translate(Of objTalmebexSvcBO.UserClinics())(value.cUserClinicsDeletedList.ToArray())
            Return result
        End Function

        ''' <summary>
        ''' Convert from service to business result
        ''' </summary>
        ''' <param name="service">The translator service the is performing the translation</param>
        ''' <param name="Value">Value to be translated</param>
        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As objTalmebexSvcBO.StaffPerson) As objTalmebexBus.cStaffPerson
            Dim result As New objTalmebexBus.cStaffPerson()
            ' The snapshot is cleared first so that it holds only values from this load. Each key
            ' is added once below.
            result.OriginalValues.Clear()
            ' Copy result property: ID
            result.ID = value.ID

            result.OriginalValues.Add("ID", value.ID)

            ' Copy result property: UserID
            result.UserID = value.UserID

            result.OriginalValues.Add("UserID", value.UserID)

            ' Copy result property: FirstName
            result.FirstName = value.FirstName

            result.OriginalValues.Add("FirstName", value.FirstName)

            ' Copy result property: MiddleInitial
            result.MiddleInitial = value.MiddleInitial

            result.OriginalValues.Add("MiddleInitial", value.MiddleInitial)

            ' Copy result property: LastName
            result.LastName = value.LastName

            result.OriginalValues.Add("LastName", value.LastName)

            ' Copy result property: LastNameSuffix
            result.LastNameSuffix = value.LastNameSuffix

            result.OriginalValues.Add("LastNameSuffix", value.LastNameSuffix)

            ' Copy result property: EmailAddress
            result.EmailAddress = value.EmailAddress

            result.OriginalValues.Add("EmailAddress", value.EmailAddress)

            ' Copy result property: JobTitleCd
            result.JobTitleCd = value.JobTitleCd

            result.OriginalValues.Add("JobTitleCd", value.JobTitleCd)

            ' Copy result property: StaffTypeCd
            result.StaffTypeCd = value.StaffTypeCd

            result.OriginalValues.Add("StaffTypeCd", value.StaffTypeCd)

            ' Copy result property: EncrAppPassword
            result.EncrAppPassword = value.EncrAppPassword

            result.OriginalValues.Add("EncrAppPassword", value.EncrAppPassword)

            ' Copy result property: PWExpirationDt
            result.PWExpirationDt = value.PWExpirationDt.ToLocalTime()
            ' Set DateTimeOffset
            result.PWExpirationDtAsSaved = value.PWExpirationDt
            ' Set Date Value
            result.PWExpirationDtDate = value.PWExpirationDt.Date

            ' The original is recorded in the same local form the property holds, so an unedited
            ' field compares equal. The Date field above takes the calendar day of the saved
            ' value, not of local time. For example, 02:00 +00:00 shows locally at -05:00 as 21:00
            ' on the previous day, but the Date keeps the saved day.
            result.OriginalValues.Add("PWExpirationDt", result.PWExpirationDt)

            ' Copy result property: PWLockedIn
            result.PWLockedIn = value.PWLockedIn

            result.OriginalValues.Add("PWLockedIn", value.PWLockedIn)

            ' Copy result property: LastLogonDt
            result.LastLogonDt = value.LastLogonDt.ToLocalTime()
            ' Set DateTimeOffset
            result.LastLogonDtAsSaved = value.LastLogonDt
            ' Set Date Value
            result.LastLogonDtDate = value.LastLogonDt.Date

            result.OriginalValues.Add("LastLogonDt", result.LastLogonDt)

            ' Copy result property: LogonAttemptsNr
            result.LogonAttemptsNr = value.LogonAttemptsNr

            result.OriginalValues.Add("LogonAttemptsNr", value.LogonAttemptsNr)

            ' Copy result property: PrevPassword1
            result.PrevPassword1 = value.PrevPassword1

            result.OriginalValues.Add("PrevPassword1", value.PrevPassword1)

            ' Copy result property: PrevPassword2
            result.PrevPassword2 = value.PrevPassword2

            result.OriginalValues.Add("PrevPassword2", value.PrevPassword2)

            ' Copy result property: PrevPassword3
            result.PrevPassword3 = value.PrevPassword3

            result.OriginalValues.Add("PrevPassword3", value.PrevPassword3)

            ' Copy result property: PWResetIn
            result.PWResetIn = value.PWResetIn

            result.OriginalValues.Add("PWResetIn", value.PWResetIn)

            ' Copy result property: LastPWChgDt
            If value.LastPWChgDt.HasValue Then
                ' Set DateTimeOffset to Local
                result.LastPWChgDt = value.LastPWChgDt.Value.ToLocalTime()
                ' Set DateTimeOffset
                result.LastPWChgDtAsSaved = value.LastPWChgDt
                ' Set Date Value
                result.LastPWChgDtDate = value.LastPWChgDt.Value.Date
            Else
                ' With no date, all three fields are left empty, so the nullable comparison on the
                ' way back takes its empty branches.
                result.LastPWChgDt = value.LastPWChgDt
                result.LastPWChgDtAsSaved = value.LastPWChgDt
                result.LastPWChgDtDate = Nothing
            End If

            ' This is recorded after the branch so that the original is either the local value or
            ' Nothing.
            result.OriginalValues.Add("LastPWChgDt", result.LastPWChgDt)

            ' Copy result property: Status
            result.Status = value.Status

            result.OriginalValues.Add("Status", value.Status)

            ' Copy result property: InsertStfpID
            result.InsertStfpID = value.InsertStfpID

            result.OriginalValues.Add("InsertStfpID", value.InsertStfpID)

            ' Copy result property: InsertDt
            result.InsertDt = value.InsertDt

            ' InsertDt is kept as loaded, not converted, so that an existing record sends it back
            ' unchanged.
            result.OriginalValues.Add("InsertDt", value.InsertDt)

            ' The local copy is only for display; the value sent back is InsertDt.
            result.LocalInsertDt = value.InsertDt.ToLocalTime()

            ' Copy result property: ModifyStfpID
            result.ModifyStfpID = value.ModifyStfpID

            result.OriginalValues.Add("ModifyStfpID", value.ModifyStfpID)

            ' Copy result property: ModifyDt
            result.ModifyDt = value.ModifyDt

            result.OriginalValues.Add("ModifyDt", value.ModifyDt)

            ' ModifiedDate uses the saved offset, while LocalModifiedDate uses local time, so the
            ' two can differ by a day near midnight. In a custom format, "/" becomes the current
            ' culture's date separator.
            result.ModifiedDate = value.ModifyDt.ToString("MM/dd/yyyy")
            result.LocalModifiedDt = value.ModifyDt.ToLocalTime()
            result.LocalModifiedDate = value.ModifyDt.ToLocalTime().ToString("MM/dd/yyyy")

            ' Copy result property: CacheNr
            result.CacheNr = value.CacheNr

            result.OriginalValues.Add("CacheNr", value.CacheNr)

            ' Copy result property: UpdateStfpId
            result.UpdateStfpId = value.UpdateStfpId

            result.OriginalValues.Add("UpdateStfpId", value.UpdateStfpId)

            ' Copy result property: UpdateDt
            If value.UpdateDt.HasValue Then
                ' Set DateTimeOffset to Local
                result.UpdateDt = value.UpdateDt.Value.ToLocalTime()
                ' Set DateTimeOffset
                result.UpdateDtAsSaved = value.UpdateDt
                ' Set Date Value
                result.UpdateDtDate = value.UpdateDt.Value.Date
            Else
                result.UpdateDt = value.UpdateDt
                result.UpdateDtAsSaved = value.UpdateDt
                result.UpdateDtDate = Nothing
            End If

            result.OriginalValues.Add("UpdateDt", result.UpdateDt)

            ' Copy result property: cClinicStaffList
            Dim cClinicStaffListResults() As objTalmebexBus.cClinicStaff = service.Translate(Of objTalmebexBus.cClinicStaff())(value.ClinicStaffList)
            ' The result is wrapped in a new ClientList, so the entity does not share the service
            ' array.
            result.cClinicStaffList = New objTalmebexLib.BusinessEntities.ClientList(Of objTalmebexBus.cClinicStaff)(cClinicStaffListResults)

            ' Copy result property: cClinicStaffDeletedList
            Dim cClinicStaffDeletedListResults() As objTalmebexBus.cClinicStaff = service.Translate(Of objTalmebexBus.cClinicStaff())(value.ClinicStaffDeletedList)
            result.cClinicStaffDeletedList = New objTalmebexLib.BusinessEntities.ClientList(Of objTalmebexBus.cClinicStaff)(cClinicStaffDeletedListResults)

            ' Copy result property: cUserClinicsList
            Dim cUserClinicsListResults() As objTalmebexBus.cUserClinics = service.Translate(Of objTalmebexBus.cUserClinics())(value.UserClinicsList)
            result.cUserClinicsList = New objTalmebexLib.BusinessEntities.ClientList(Of objTalmebexBus.cUserClinics)(cUserClinicsListResults)

            ' Copy result property: cUserClinicsDeletedList
            Dim cUserClinicsDeletedListResults() As objTalmebexBus.cUserClinics = service.Translate(Of objTalmebexBus.cUserClinics())(value.UserClinicsDeletedList)
            result.cUserClinicsDeletedList = New objTalmebexLib.BusinessEntities.ClientList(Of objTalmebexBus.cUserClinics)(cUserClinicsDeletedListResults)
            Return result
        End Function

#End Region 'Override Protected Methods 

    End Class
End Namespace
