' Stand-in for the shell's sign-in (ILoginService): a fixed user, and the cache entries the
' client's login writes before any cache refresh.

Imports System.IO
Imports System.Xml.Serialization
Imports TALMEBEX.ApplicationBlocks.Caching
Imports TALMEBEX.LoginController.Interface.BusinessEntities
Imports TALMEBEX.LoginController.Interface.Services

Namespace TALMEBEX.Stubs

    ''' <summary>
    ''' The signed-in user: its login id and whether the login was made disconnected.
    ''' </summary>
    Public Class LoginService
        Implements ILoginService

#Region " Member Variables "
        Private ReadOnly _userId As String
        Private ReadOnly _isDisconnectedLogin As Boolean
#End Region

#Region " Constructors "
        Public Sub New(ByVal userId As String, ByVal isDisconnectedLogin As Boolean)
            Me._userId = userId
            Me._isDisconnectedLogin = isDisconnectedLogin
        End Sub
#End Region

#Region " Methods "
        Public Function GetUserApplicationSetting() As cLoginUserApplicationSetting Implements ILoginService.GetUserApplicationSetting
            Return New cLoginUserApplicationSetting With {.UserID = Me._userId, .IsDisconnectedLogin = Me._isDisconnectedLogin}
        End Function

        ''' <summary>
        ''' Does what the client's login does before any cache refresh: the user's settings go to
        ''' the "UserSetting" cache under "Data", and the user's login data, with one staff clinic
        ''' for each clinic ID in &lt;dataFolder&gt;/Login.xml (none when the file is missing), to the
        ''' "UserRole" cache under the login id.
        ''' </summary>
        Public Sub SignIn(ByVal dataFolder As String)
            Dim login As New cLoginDatasetEntity
            For Each clinicId As Guid In LoginService.LoadClinicIds(Path.Combine(dataFolder, "Login.xml"))
                login.cStaffClinicsList.Add(New cStaffClinics With {.Cln_ID = clinicId})
            Next

            CacheFactory.GetCacheManager("UserSetting").Add("Data", New cUserApplicationSettings With {.UserID = Me._userId})
            CacheFactory.GetCacheManager("UserRole").Add(Me._userId, login)
        End Sub

        ''' <summary>
        ''' The clinic IDs the file holds (XmlSerializer of a Guid array); none when it is missing.
        ''' </summary>
        Private Shared Function LoadClinicIds(ByVal path As String) As Guid()
            If Not File.Exists(path) Then
                Return New Guid() {}
            End If
            Using stream As New FileStream(path, FileMode.Open, FileAccess.Read)
                Dim clinicIds As Guid() = CType(New XmlSerializer(GetType(Guid())).Deserialize(stream), Guid())
                Return If(clinicIds, New Guid() {})
            End Using
        End Function
#End Region

    End Class

End Namespace
