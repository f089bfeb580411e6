Imports System.Net.Http

''' <summary>Runs the site with ../serve on 127.0.0.1:8089 while the tests run.</summary>
Public Class Site
    Implements IDisposable

    ''' <summary>
    ''' The trailing dash becomes a dot, so "WebComic-Web-UserRegistrationService" resolves to
    ''' WebComic.Web.UserRegistrationService.
    ''' </summary>
    Public Const Url As String = "http://127.0.0.1:8089/ClientBin/WebComic-Web-"

    ''' <summary>
    ''' Runs the serve script four folders above the test assembly's folder, on port 8089, as soon
    ''' as the fixture is built.
    ''' </summary>
    Private ReadOnly _serve As Process = Process.Start(New ProcessStartInfo("bash", New Uri(New Uri(GetType(Site).Assembly.CodeBase), "../../../../serve").LocalPath & " 8089") With {.UseShellExecute = False})

    Public Sub New()
        Using client As New HttpClient()
            ' Polls up to 120 times, 500 ms apart. If the site never answers, the constructor
            ' still returns and the tests fail on their own.
            For attempt = 1 To 120
                Try
                    client.PostAsync(Url & "AuthenticationService.svc/GetUser", Nothing).Result.EnsureSuccessStatusCode()
                    Return
                Catch ex As Exception
                    Threading.Thread.Sleep(500)
                End Try
            Next
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Process.Start("kill", _serve.Id.ToString()).WaitForExit()
        _serve.WaitForExit()
    End Sub

End Class
