' Stand-in for WCF RIA Services' AuthenticationBase, which no registry here serves: login, logout,
' current user and profile over System.Web's Membership, Roles, profile and Forms authentication.
Imports System.Configuration
Imports System.Web
Imports System.Web.Profile
Imports System.Web.Security

Namespace System.ServiceModel.DomainServices.Server.ApplicationServices
    ''' <summary>
    ''' Login, Logout, GetUser and UpdateUser are fixed here, with none of RIA Services' protected
    ''' overridable hooks such as ValidateUser or GetAuthenticatedUser.
    ''' </summary>
    Public MustInherit Class AuthenticationBase(Of T As {UserBase, New})
        Inherits DomainService

        Public Function Login(ByVal userName As String, ByVal password As String, ByVal isPersistent As Boolean, ByVal customData As String) As T
            If Not Membership.ValidateUser(userName, password) Then
                Return Nothing
            End If
            FormsAuthentication.SetAuthCookie(userName, isPersistent)
            Return GetUser(userName)
        End Function

        Public Function Logout() As T
            FormsAuthentication.SignOut()
            Return GetUser("")
        End Function

        Public Function GetUser() As T
            Dim identity = HttpContext.Current.User.Identity
            Return GetUser(If(identity.IsAuthenticated, identity.Name, ""))
        End Function

        Public Sub UpdateUser(ByVal user As T)
            Dim identity = HttpContext.Current.User.Identity
            If Not identity.IsAuthenticated Then
                Throw New UnauthorizedAccessException()
            End If
            Dim profile = ProfileBase.Create(identity.Name, True)
            For Each setting As SettingsProperty In ProfileBase.Properties
                Dim userProperty = GetType(T).GetProperty(setting.Name)
                If userProperty IsNot Nothing Then
                    profile.SetPropertyValue(setting.Name, userProperty.GetValue(user))
                End If
            Next
            profile.Save()
        End Sub

        Private Shared Function GetUser(ByVal userName As String) As T
            Dim user As New T With {.Name = userName, .Roles = New String() {}}
            If userName <> "" Then
                user.Roles = Roles.GetRolesForUser(userName)
                Dim profile = ProfileBase.Create(userName, True)
                ' Profile values match user properties by name alone, with no counterpart to RIA
                ' Services' ProfileUsage aliases or exclusions.
                For Each setting As SettingsProperty In ProfileBase.Properties
                    Dim userProperty = GetType(T).GetProperty(setting.Name)
                    If userProperty IsNot Nothing AndAlso userProperty.CanWrite Then
                        userProperty.SetValue(user, profile.GetPropertyValue(setting.Name))
                    End If
                Next
            End If
            Return user
        End Function

    End Class
End Namespace
