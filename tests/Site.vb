''' <summary>
''' The site as the start command serves it, on its own port with the sample data, for the tests that drive
''' it over HTTP.
''' </summary>
Public Class Site
    Implements IDisposable

    Public Const HelpdeskSid As String = "S-1-5-21-1000-1000-1000-1200"
    Public Const Base As String = "http://127.0.0.1:8089"
    Public ReadOnly Root As String = AppDomain.CurrentDomain.BaseDirectory
    Private ReadOnly Server As Process

    Public Sub New()
        While Not File.Exists(Path.Combine(Root, "serve.sh"))
            Root = Path.GetDirectoryName(Root.TrimEnd("/"c))
        End While
        Dim Start As New ProcessStartInfo("bash", "serve.sh") With {.WorkingDirectory = Root, .UseShellExecute = False}
        Start.EnvironmentVariables("PORT") = "8089"
        Server = Process.Start(Start)
        Dim Deadline As DateTime = DateTime.Now.AddMinutes(5)
        While Not Answers()
            If Server.HasExited OrElse DateTime.Now > Deadline Then Throw New InvalidOperationException("serve.sh did not start")
            Threading.Thread.Sleep(1000)
        End While
    End Sub

    Private Function Answers() As Boolean
        Try
            Return Client(Nothing).GetAsync("/signin.axd?ReturnUrl=/").Result.StatusCode = HttpStatusCode.Redirect
        Catch ex As AggregateException
            Return False
        End Try
    End Function

    ''' <summary>The URL of the sign-in stand-in that signs the user in with the privileged account, then goes on.</summary>
    Public Shared Function SignInUrl(ByVal UserID As String, ByVal ReturnUrl As String) As String
        Return "/signin.axd?UserID=" & UserID & "&PrivilegedAccountUserName=CORP%5Csvc-portal&PrivilegedAccountPassword=Sample-Passw0rd&ReturnUrl=" & Uri.EscapeDataString(ReturnUrl)
    End Function

    Public Shared Function PageUrl(ByVal Group As String, ByVal NetBIOSName As String, ByVal Sid As String, ByVal DomainName As String) As String
        Return "/admin/passwordresetportal/securitygroups/queryadmembers.aspx?SecurityGroupName=" & Group & "&NetBIOSDomainName=" & NetBIOSName & "&ObjectSID=" & Sid & "&DomainName=" & DomainName
    End Function

    ''' <summary>A client that keeps its session and follows no redirect, signed in as the user unless Nothing.</summary>
    Public Function Client(ByVal UserID As String) As HttpClient
        Dim Browser As New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False, .CookieContainer = New CookieContainer}) With {.BaseAddress = New Uri(Base)}
        If UserID IsNot Nothing Then Browser.GetAsync(SignInUrl(UserID, "/")).Wait()
        Return Browser
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Process.Start("kill", "-TERM " & Server.Id).WaitForExit()
        Server.WaitForExit(10000)
    End Sub
End Class

<CollectionDefinition("Site")>
Public Class SiteCollection
    Implements ICollectionFixture(Of Site)
End Class
