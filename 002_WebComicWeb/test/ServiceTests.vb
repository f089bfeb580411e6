Imports System.Net.Http
Imports System.Web.Script.Serialization

''' <summary>
''' Calls the registration and authentication services over HTTP on the site that the Site fixture
''' starts. xUnit builds a new instance for each test, so each test gets its own cookie jar and
''' client.
''' </summary>
Public Class ServiceTests
    Implements IClassFixture(Of Site)

    Private Shared ReadOnly Json As New JavaScriptSerializer()
    ''' <summary>
    ''' Holds the Forms authentication cookie between calls, which is how a Login reaches the later
    ''' GetUser, UpdateUser and Logout calls.
    ''' </summary>
    Private ReadOnly _cookies As New CookieContainer()
    Private ReadOnly _client As New HttpClient(New HttpClientHandler() With {.CookieContainer = _cookies})

    ''' <summary>
    ''' Sends the parameters as a JSON object whose keys must match the operation's parameter names.
    ''' Returns the deserialized body, or Nothing for a JSON null such as a failed Login, and
    ''' reports the HTTP code through status.
    ''' </summary>
    Private Function Post(ByVal operation As String, ByVal parameters As Object, Optional ByRef status As HttpStatusCode = 0) As Object
        Dim response = _client.PostAsync(Site.Url & operation, New StringContent(Json.Serialize(parameters))).Result
        status = response.StatusCode
        Dim body = response.Content.ReadAsStringAsync().Result
        Return If(body = "null", Nothing, Json.DeserializeObject(body))
    End Function

    Private Shared Function NewUser() As Dictionary(Of String, Object)
        ' "u" plus 12 hex digits gives a 13-character name that passes the length and character
        ' rules, and makes a clash with users from earlier runs unlikely.
        Dim name = "u" & Guid.NewGuid().ToString("N").Substring(0, 12)
        Return New Dictionary(Of String, Object) From {
            {"UserName", name}, {"Email", name & "@example.com"}, {"FriendlyName", "Friend " & name}, {"Question", "Pet?"}, {"Answer", "Rex"}}
    End Function

    Private Function CreateUser(ByVal user As Object, Optional ByVal password As String = "abc123!", Optional ByRef status As HttpStatusCode = 0) As Object
        ' The anonymous type takes its property names from the variables, so the body carries
        ' "user" and "password" keys.
        Return Post("UserRegistrationService.svc/CreateUser", New With {user, password}, status)
    End Function

    Private Function Login(ByVal userName As Object, ByVal password As String) As Object
        Return Post("AuthenticationService.svc/Login", New With {userName, password, .isPersistent = False})
    End Function

    Private Function SignIn() As Dictionary(Of String, Object)
        Dim user = NewUser()
        CreateUser(user)
        ' The cookie from this Login lands in _cookies, so later calls on this instance are signed
        ' in.
        Login(user("UserName"), "abc123!")
        Return user
    End Function

    Private Function GetUser() As Object
        Return Post("AuthenticationService.svc/GetUser", New Object())
    End Function

    <Fact>
    Public Sub CreateUserAddsTheUserToItsRoleWithItsFriendlyName()
        Dim user = NewUser()
        Assert.Equal("Success", CreateUser(user))
        Dim signedIn = Login(user("UserName"), "abc123!")
        ' JavaScriptSerializer gives JSON arrays back as Object(), so the expected roles are built
        ' as one.
        Assert.Equal(New Object() {"Registered Users"}, signedIn("Roles"))
        Assert.Equal(user("FriendlyName"), signedIn("FriendlyName"))
    End Sub

    <Theory>
    <InlineData("Question", Nothing, "The Security question field is required.")>
    <InlineData("UserName", "abc", "The User name must be between 4 and 255 characters long.")>
    <InlineData("UserName", "ab-cd", "The User name may contain only letters, digits and underscores.")>
    <InlineData("Email", "not-an-email", "The E-mail is not a valid e-mail address.")>
    <InlineData("password", "ab!", "The password must be between 7 and 50 characters long.")>
    <InlineData("password", "abcdefgh", "The password must contain at least one character that is not a letter or a digit.")>
    Public Sub CreateUserRejectsInvalidDataWithItsMessage(ByVal field As String, ByVal value As String, ByVal message As String)
        Dim user = NewUser()
        Dim password = "abc123!"
        ' The password is a separate operation parameter, not a user field, so it is swapped on
        ' its own. A Nothing value is sent as null, as in the missing Question case.
        If field = "password" Then password = value Else user(field) = value
        Dim status As HttpStatusCode
        ' A validation failure answers with the list of ValidationResult objects, so
        ' (0)("ErrorMessage") reads the first message.
        Assert.Equal(message, CreateUser(user, password, status)(0)("ErrorMessage"))
        Assert.Equal(HttpStatusCode.BadRequest, status)
        ' A null Login shows that no user was stored from the rejected data.
        Assert.Null(Login(user("UserName"), password))
    End Sub

    <Fact>
    Public Sub CreateUserAnswersDuplicatesAsAStatus()
        Dim user = NewUser()
        CreateUser(user)
        Dim other = NewUser()
        other("UserName") = user("UserName")
        ' Duplicates are not validation errors: the CreateUserStatus result comes back as its
        ' name.
        Assert.Equal("DuplicateUserName", CreateUser(other))
        other = NewUser()
        other("Email") = user("Email")
        Assert.Equal("DuplicateEmail", CreateUser(other))
    End Sub

    <Fact>
    Public Sub LoginIssuesTheCookieOnlyForTheRightPassword()
        Dim user = NewUser()
        CreateUser(user)
        Assert.Null(Login(user("UserName"), "wrong!!"))
        ' A wrong password must leave no cookie at all.
        Assert.Empty(_cookies.GetCookies(New Uri(Site.Url)))
        ' DisplayName shows FriendlyName while one is set.
        Assert.Equal(user("FriendlyName"), Login(user("UserName"), "abc123!")("DisplayName"))
        Assert.NotEmpty(_cookies.GetCookies(New Uri(Site.Url)))
    End Sub

    <Fact>
    Public Sub GetUserAnswersTheSignedInUserElseTheAnonymousOne()
        ' Before any login, the anonymous user has an empty role list.
        Assert.Empty(GetUser()("Roles"))
        Dim user = SignIn()
        Assert.Equal(user("UserName"), GetUser()("Name"))
    End Sub

    <Fact>
    Public Sub LogoutMakesTheUserAnonymous()
        SignIn()
        ' Logout answers the anonymous user, whose Name is empty, and clears the cookie, so the
        ' next GetUser is anonymous too.
        Assert.Equal("", Post("AuthenticationService.svc/Logout", New Object())("Name"))
        Assert.Equal("", GetUser()("Name"))
    End Sub

    <Fact>
    Public Sub UpdateUserSavesTheProfileAndDisplayNameFallsBackToName()
        Dim user = SignIn()
        ' Only FriendlyName is sent. The cookie from SignIn authorizes the update.
        Post("AuthenticationService.svc/UpdateUser", New With {.user = New With {.FriendlyName = "Renamed"}})
        Assert.Equal("Renamed", GetUser()("DisplayName"))
        Post("AuthenticationService.svc/UpdateUser", New With {.user = New With {.FriendlyName = ""}})
        ' An empty FriendlyName makes DisplayName fall back to the user name.
        Assert.Equal(user("UserName"), GetUser()("DisplayName"))
    End Sub

    <Fact>
    Public Sub GetUsersAnswersAnError()
        ' A 500 rather than the module's 404 for an unknown operation means the operation is found
        ' and its call fails.
        Dim response = _client.PostAsync(Site.Url & "UserRegistrationService.svc/GetUsers", Nothing).Result
        Assert.Equal(HttpStatusCode.InternalServerError, response.StatusCode)
    End Sub

End Class
