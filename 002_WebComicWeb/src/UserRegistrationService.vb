' Registers new accounts through a client-callable invoke operation. CreateUser makes sure the
' default role exists, creates the membership user, and on success adds the user to that role and
' writes FriendlyName into a new profile. Any other membership status is translated by
' ConvertStatus into the CreateUserStatus returned to the client.
Option Strict On
Imports System.ComponentModel.DataAnnotations
Imports System.ServiceModel.DomainServices.Hosting
Imports System.ServiceModel.DomainServices.Server
Imports System.Web.Security
Imports System.Web.Profile

<EnableClientAccess()>
Public Class UserRegistrationService
    Inherits DomainService

    Public Const DefaultRole As String = "Registered Users"

    ''' <summary>
    ''' The password must be 7 to 50 characters long and contain at least one character outside a-z,
    ''' A-Z and 0-9. For example, "secret1!" passes while "secret12" fails the pattern.
    ''' </summary>
    <Invoke(HasSideEffects:=True)>
    Public Function CreateUser(
        ByVal user As RegistrationData,
        <RegularExpression("^.*[^a-zA-Z0-9].*$", ErrorMessageResourceName:="ValidationErrorBadPasswordStrength", ErrorMessageResourceType:=GetType(ValidationErrorResources)),
         Required(ErrorMessageResourceName:="ValidationErrorRequiredField", ErrorMessageResourceType:=GetType(ValidationErrorResources)),
         StringLength(50, MinimumLength:=7, ErrorMessageResourceName:="ValidationErrorBadPasswordLength", ErrorMessageResourceType:=GetType(ValidationErrorResources))>
        ByVal password As String) As CreateUserStatus

        If user Is Nothing Then
            Throw New ArgumentNullException("user")
        End If
        ' The role is created on the first registration so that AddUserToRole below has an
        ' existing role to add to.
        If Not Roles.RoleExists(DefaultRole) Then
            Roles.CreateRole(DefaultRole)
        End If
        Dim status As MembershipCreateStatus
        ' True creates the account already approved, and Nothing lets the provider generate the
        ' user key. The outcome comes back through status instead of an exception.
        Membership.CreateUser(user.UserName, password, user.Email, user.Question, user.Answer, True, Nothing, status)
        If status = MembershipCreateStatus.Success Then
            ' Runs only after a successful create, so a failed registration never adds a role
            ' membership or a profile.
            Roles.AddUserToRole(user.UserName, DefaultRole)

            ' Save the Friendly Name to the Profile
            '   Warning: Profile properties which have been marked as allowAnonymous="true" 
            '   can be overwritten by unauthenticated users. Do not store sensitive information 
            '   or default passwords in profile properties. All data in the profile should be 
            '   considered unsecured and inappropriate for sensitive data.

            ' Initialize profile for current user and set its FriendlyName
            Dim userProfile = ProfileBase.Create(user.UserName, True)
            ' The profile is created as an authenticated one, and nothing is persisted until Save
            ' is called.
            userProfile.SetPropertyValue("FriendlyName", user.FriendlyName)
            userProfile.Save()
            Return CreateUserStatus.Success
        End If

        Return ConvertStatus(status)
    End Function

    Public Function GetUsers() As IEnumerable(Of RegistrationData)
        Throw New NotSupportedException()
    End Function

    ''' <summary>
    ''' Maps each matching membership status to the same-named CreateUserStatus. Every other value,
    ''' such as ProviderError or UserRejected, becomes Failure.
    ''' </summary>
    Private Shared Function ConvertStatus(
                         ByVal createStatus As System.Web.Security.MembershipCreateStatus) As CreateUserStatus

        Select Case createStatus
            Case MembershipCreateStatus.Success
                Return CreateUserStatus.Success
            Case MembershipCreateStatus.InvalidUserName
                Return CreateUserStatus.InvalidUserName
            Case MembershipCreateStatus.InvalidPassword
                Return CreateUserStatus.InvalidPassword
            Case MembershipCreateStatus.InvalidQuestion
                Return CreateUserStatus.InvalidQuestion
            Case MembershipCreateStatus.InvalidAnswer
                Return CreateUserStatus.InvalidAnswer
            Case MembershipCreateStatus.InvalidEmail
                Return CreateUserStatus.InvalidEmail
            Case MembershipCreateStatus.DuplicateUserName
                Return CreateUserStatus.DuplicateUserName
            Case MembershipCreateStatus.DuplicateEmail
                Return CreateUserStatus.DuplicateEmail
            Case Else
                Return CreateUserStatus.Failure
        End Select
    End Function

End Class
