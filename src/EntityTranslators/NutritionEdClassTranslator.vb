' Translates nutrition education class records between the client-side cNutritionEdClass and the
' service-side NutritionEdClass. The outbound path copies the identifying and display fields and
' uses the isNew and isChanged flags to decide whether InsertDt and ModifyDt are replaced with the
' current UTC time. The inbound path copies each stored field, records it in OriginalValues under
' its property name, and derives local-time and text forms of the audit dates. The constructors
' only seed the StfpID value and a Guid-to-String dictionary held by the instance.
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.NutritionClassTitlesController.Interface.BusinessEntities
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects

Namespace EntityTranslators
    Public Class NutritionEdClassTranslator
        Inherits EntityMapperTranslator(Of cNutritionEdClass, NutritionEdClass)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' The dictionary is kept by reference, not copied, so later changes made by the caller
        ''' show through.
        ''' </summary>
        Public Sub New(ByVal stfpId As Guid, ByVal users As Dictionary(Of Guid, String))
            Me._stfpId = stfpId
            Me._users = users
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

        ''' <summary>
        ''' Guid-keyed strings supplied by the two-argument constructor; the field is Nothing when
        ''' the parameterless constructor is used.
        ''' </summary>
        Private _users As Dictionary(Of Guid, String)

        Protected Overrides Function BusinessToService(ByVal service As TALMEBEX.Infrastructure.Interface.Services.IEntityTranslatorService, ByVal value As TALMEBEX.NutritionClassTitlesController.Interface.BusinessEntities.cNutritionEdClass) As TALMEBEX.Services.SystemAdministration.BusinessObjects.NutritionEdClass
            Dim edClass As New NutritionEdClass

            ' The flags are copied unchanged; the stamp decisions below read them from the source
            ' object.
            edClass.isNew = value.isNew
            edClass.isChanged = value.isChanged

            edClass.ID = value.ID
            edClass.LA_ID = value.LA_ID
            edClass.Name = value.Name
            edClass.DisplaySeqNr = value.DisplaySeqNr
            ' DisplaySeqNr and Status are passed through with no range check or default.
            edClass.Status = value.Status
            If value.isNew Then
                edClass.InsertStfpID = value.InsertStfpID
            Else
                edClass.InsertStfpID = value.InsertStfpID
            End If

            ' A new class gets InsertDt set to the current UTC time, while an existing one keeps
            ' its stored value; for example, a record that is loaded, edited and saved keeps its
            ' original InsertDt.
            If value.isNew Then
                edClass.InsertDt = DateTime.UtcNow
            Else
                edClass.InsertDt = value.InsertDt
            End If

            If value.isChanged Or value.isNew Then
                edClass.ModifyStfpID = value.ModifyStfpID
            Else
                edClass.ModifyStfpID = value.ModifyStfpID
            End If

            ' With isNew False and isChanged False the stored ModifyDt survives. Setting either
            ' flag replaces it with UtcNow, which is read separately from the InsertDt stamp.
            If value.isChanged Or value.isNew Then
                edClass.ModifyDt = DateTime.UtcNow
            Else
                edClass.ModifyDt = value.ModifyDt
            End If

            Return edClass
        End Function

        Protected Overrides Function ServiceToBusiness(ByVal service As TALMEBEX.Infrastructure.Interface.Services.IEntityTranslatorService, ByVal value As TALMEBEX.Services.SystemAdministration.BusinessObjects.NutritionEdClass) As TALMEBEX.NutritionClassTitlesController.Interface.BusinessEntities.cNutritionEdClass
            Dim cEdClass As New cNutritionEdClass
            ' Cleared so the snapshot holds exactly the keys added below.
            cEdClass.OriginalValues.Clear()

            cEdClass.ID = value.ID
            cEdClass.OriginalValues.Add("ID", value.ID)
            cEdClass.LA_ID = value.LA_ID
            cEdClass.OriginalValues.Add("LA_ID", value.LA_ID)
            cEdClass.Name = value.Name
            cEdClass.OriginalValues.Add("Name", value.Name)
            cEdClass.DisplaySeqNr = value.DisplaySeqNr
            cEdClass.OriginalValues.Add("DisplaySeqNr", value.DisplaySeqNr)
            cEdClass.Status = value.Status
            cEdClass.OriginalValues.Add("Status", value.Status)
            cEdClass.InsertStfpID = value.InsertStfpID
            cEdClass.OriginalValues.Add("InsertStfpID", value.InsertStfpID)
            cEdClass.InsertDt = value.InsertDt
            cEdClass.OriginalValues.Add("InsertDt", value.InsertDt)
            ' LocalInsertDt and LocalModifiedDt are derived views and are not stored in
            ' OriginalValues.
            cEdClass.LocalInsertDt = value.InsertDt.ToLocalTime()

            cEdClass.ModifyStfpID = value.ModifyStfpID
            cEdClass.OriginalValues.Add("ModifyStfpID", value.ModifyStfpID)
            ' No user name is resolved here, so the field starts empty.
            cEdClass.ModifiedUserName = String.Empty
            cEdClass.ModifyDt = value.ModifyDt
            cEdClass.OriginalValues.Add("ModifyDt", value.ModifyDt)
            ' The text comes from the stored ModifyDt, not from the local value, and its '/' is
            ' the current culture's date separator.
            cEdClass.ModifiedDate = value.ModifyDt.ToString("MM/dd/yyyy")
            cEdClass.LocalModifiedDt = value.ModifyDt.ToLocalTime()

            Return cEdClass
        End Function
    End Class
End Namespace
