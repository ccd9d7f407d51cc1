' Converts interview starters between the client-side cInterviewStarter and the service-side
' InterviewStarter through the two conversion functions overridden from EntityMapperTranslator.
' Going out to the service, the isNew and isChanged flags decide which audit timestamps are
' replaced with the current UTC time and which are carried over. Coming in, each stored field is
' copied and also recorded in OriginalValues under its property name. The local-time and display
' forms of the dates are then derived from those values.
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.InterviewStarterController.Interface.BusinessEntities

Namespace EntityTranslators
    ''' -----------------------------------------------------------------------------
    ''' Project	 : CacheConfigController
    ''' Class	 : EntityTranslators.InterviewStarterTranslator
    ''' 
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' EntityTranslator implementation that translates cInterviewStarter (Business Object)
    ''' to InterviewStarter (Service Entity) and vice versa.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Class InterviewStarterTranslator
        Inherits EntityMapperTranslator(Of cInterviewStarter, InterviewStarter)

        Public Sub New()
        End Sub
        ''' <summary>
        ''' Lets a caller set StfpID at construction instead of through the property.
        ''' </summary>
        Public Sub New(ByVal stfpId As Guid)
            Me._stfpId = stfpId
        End Sub


        Private _stfpId As Guid

        Public Overridable Property StfpID() As Guid
            Get
                Return Me._stfpId
            End Get
            Set(ByVal value As Guid)
                Me._stfpId = value
            End Set
        End Property

        '** Converting cInterviewStarter (Business Object) to InterviewStarter (Service Entity) **		
        Protected Overrides Function BusinessToService(ByVal service As TALMEBEX.Infrastructure.Interface.Services.IEntityTranslatorService, ByVal value As cInterviewStarter) As InterviewStarter
            Dim starter As New InterviewStarter
            ' The flags are copied as they are; the timestamp rules below read them from the
            ' business object, not from this copy.
            starter.isNew = value.isNew
            starter.isChanged = value.isChanged
            starter.ID = value.ID
            starter.PartTypeCd = value.PartTypeCd
            starter.SectionCd = value.SectionCd
            starter.StarterText = value.StarterText
            ' InsertStfpID is taken from the business object whether or not the item is new.
            If value.isNew Then
                starter.InsertStfpID = value.InsertStfpID
            Else
                starter.InsertStfpID = value.InsertStfpID
            End If
            ' A new item gets InsertDt stamped with the current UTC time, replacing whatever the
            ' business object holds; an existing item keeps its stored InsertDt.
            If value.isNew Then
                starter.InsertDt = DateTime.UtcNow
            Else
                starter.InsertDt = value.InsertDt
            End If
            If value.isChanged Or value.isNew Then
                starter.ModifyStfpID = value.ModifyStfpID
            Else
                starter.ModifyStfpID = value.ModifyStfpID
            End If
            ' ModifyDt is restamped when either flag is set. An existing edited item (isNew False,
            ' isChanged True) keeps InsertDt but gets a fresh ModifyDt, while an untouched
            ' existing item keeps both dates. UtcNow is read separately here and for InsertDt, so
            ' a new item's two stamps can differ by a tick.
            If value.isChanged Or value.isNew Then
                starter.ModifyDt = DateTime.UtcNow
            Else
                starter.ModifyDt = value.ModifyDt
            End If
            Return starter
        End Function

        '** Converting InterviewStarter (Service Entity) to cInterviewStarter (Business Object) **
        Protected Overrides Function ServiceToBusiness(ByVal service As TALMEBEX.Infrastructure.Interface.Services.IEntityTranslatorService, ByVal value As InterviewStarter) As cInterviewStarter
            Dim starter As New cInterviewStarter
            ' Emptied first so the snapshot holds only the keys added below, each once.
            starter.OriginalValues.Clear()

            starter.ID = value.ID
            ' Each assigned field is paired with an OriginalValues entry keyed by its property
            ' name, which keeps the loaded value beside the live one; the derived local and
            ' display fields are not recorded.
            starter.OriginalValues.Add("ID", value.ID)
            starter.PartTypeCd = value.PartTypeCd
            starter.OriginalValues.Add("PartTypeCd", value.PartTypeCd)
            starter.SectionCd = value.SectionCd
            starter.OriginalValues.Add("SectionCd", value.SectionCd)
            starter.StarterText = value.StarterText
            starter.OriginalValues.Add("StarterText", value.StarterText)
            starter.InsertStfpID = value.InsertStfpID
            starter.OriginalValues.Add("InsertStfpID", value.InsertStfpID)
            starter.InsertDt = value.InsertDt
            starter.OriginalValues.Add("InsertDt", value.InsertDt)
            ' ToLocalTime treats an Unspecified-kind value as UTC and leaves a Local-kind value
            ' unchanged.
            starter.LocalInsertDt = value.InsertDt.ToLocalTime()
            starter.ModifyStfpID = value.ModifyStfpID
            starter.OriginalValues.Add("ModifyStfpID", value.ModifyStfpID)
            ' No name is looked up for ModifyStfpID here, so the field starts empty.
            starter.ModifiedUserName = String.Empty
            starter.ModifyDt = value.ModifyDt
            starter.OriginalValues.Add("ModifyDt", value.ModifyDt)
            ' The text is formatted from the stored ModifyDt rather than from the local conversion
            ' below, so near midnight it can fall a day apart from LocalModifiedDt. The '/'
            ' follows the current culture's date separator; for example, month 3 and day 5 give
            ' '03/05' followed by the four-digit year.
            starter.ModifiedDate = value.ModifyDt.ToString("MM/dd/yyyy")
            starter.LocalModifiedDt = value.ModifyDt.ToLocalTime()

            ' isNew and isChanged are not set here, so the result carries whatever
            ' cInterviewStarter starts with.
            Return starter
        End Function

    End Class
End Namespace
