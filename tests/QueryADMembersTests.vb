Imports Passwordstate.PasswordResetPortal

''' <summary>
''' xUnit builds one Site for the whole collection and hands it to the constructor, so these tests
''' share one server and its database and don't run in parallel with each other.
''' </summary>
<Collection("Site")>
Public Class QueryADMembersTests
    Private ReadOnly Site As Site

    Public Sub New(ByVal Site As Site)
        Me.Site = Site
    End Sub

    ''' <summary>
    ''' Members are the title attributes of li elements, and the list box writes a title only for an
    ''' item with a tooltip, so an item without one is not returned.
    ''' </summary>
    Private Shared Function Members(ByVal Response As HttpResponseMessage) As String()
        Assert.Equal(HttpStatusCode.OK, Response.StatusCode)
        Return Regex.Matches(Response.Content.ReadAsStringAsync().Result, "<li [^>]*title=""([^""]*)""").Cast(Of Match)().Select(Function(Item) Item.Groups(1).Value).ToArray()
    End Function

    ''' <summary>
    ''' Counts DebugInfo rows about the lab controller in the served SQLite database, so the lab
    ''' case can check that exactly one row was added.
    ''' </summary>
    Private Function DebugRows() As Long
        Using Connection As DbConnection = DbProviderFactories.GetFactory("Mono.Data.Sqlite").CreateConnection()
            Connection.ConnectionString = "Data Source=" & Path.Combine(Site.Root, "src", "App_Data", "data.db")
            Connection.Open()
            Dim Command As DbCommand = Connection.CreateCommand()
            Command.CommandText = "SELECT COUNT(*) FROM [DebugInfo] WHERE Message LIKE '%dc1.lab.example.net%'"
            Return CLng(Command.ExecuteScalar())
        End Using
    End Function

    <Fact>
    Public Sub ListsAGroupsMembers()
        Dim Admin As HttpClient = Site.Client("admin")

        ' Nested groups included, Tier2 through EMEA's own controller and not CORP's, the cycle back to
        ' Helpdesk stopped, the computer left out; the child domain EMEA wins over its parent CORP.
        Assert.Equal({"Anna Berg (emea\aberg)", "Jane Smith (corp\jsmith)", "Omar Haddad (emea\ohaddad)"},
                     Members(Admin.GetAsync(Site.PageUrl("Helpdesk", "CORP", Site.HelpdeskSid, "corp.example.com")).Result))
        ' An empty group and a SID that names no group both render the single "No members found"
        ' item.
        Assert.Equal({"No members found"}, Members(Admin.GetAsync(Site.PageUrl("Empty", "CORP", "S-1-5-21-1000-1000-1000-1201", "corp.example.com")).Result))
        Assert.Equal({"No members found"}, Members(Admin.GetAsync(Site.PageUrl("Gone", "CORP", "S-1-5-21-1000-1000-1000-9999", "corp.example.com")).Result))

        ' A NetBIOS name that no domain row holds redirects instead of rendering.
        Assert.Equal("/error/recordnotfound.aspx", Admin.GetAsync(Site.PageUrl("Helpdesk", "NOPE", Site.HelpdeskSid, "corp.example.com")).Result.Headers.Location.OriginalString)

        ' For the lab domain the test expects a redirect to the AD error page that carries its
        ' names, and one more DebugInfo row naming dc1.lab.example.net.
        Dim Before As Long = DebugRows()
        Assert.Equal("/error/aderror.aspx?FQDN=lab.example.net&domainname=lab.example.net&netbiosname=LAB",
                     Admin.GetAsync(Site.PageUrl("Lab", "LAB", "S-1-5-21-3000-3000-3000-1200", "lab.example.net")).Result.Headers.Location.OriginalString)
        Assert.Equal(Before + 1, DebugRows())
    End Sub

    <Fact>
    Public Sub RefusesWhoMayNotSeeIt()
        Dim Url As String = Site.PageUrl("Helpdesk", "CORP", Site.HelpdeskSid, "corp.example.com")
        ' Nothing gives a client with no session, so QuerySessionStatus sends it away; the auditor
        ' is signed in but is expected to lack the security administrator role.
        Assert.Equal("/error/sessionexpired.aspx", Site.Client(Nothing).GetAsync(Url).Result.Headers.Location.OriginalString)
        Assert.Equal("/error/nonsecurityadmin.aspx", Site.Client("auditor").GetAsync(Url).Result.Headers.Location.OriginalString)
    End Sub

    <Fact>
    Public Sub SizesTheRadWindowThatItClosesIn()
        Dim Profile As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Dim Url As String = Site.Base & "/radwindow.html?url=" & Uri.EscapeDataString(Site.SignInUrl("admin", Site.PageUrl("Helpdesk", "CORP", Site.HelpdeskSid, "corp.example.com")))
        ' --dump-dom prints the DOM once the page has loaded; the output is read to its end before
        ' WaitForExit, so a full pipe can't stall Chromium.
        Dim Chromium As Process = Process.Start(New ProcessStartInfo("chromium", "--headless --no-sandbox --disable-gpu --disable-quic --no-first-run --disable-background-networking --disable-component-update --disable-sync --user-data-dir=" & Profile & " --dump-dom """ & Url & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim Dom As String = Chromium.StandardOutput.ReadToEnd()
        Chromium.WaitForExit()

        ' ResizeWindow found the window object through the frame and sized it: the frame's default
        ' 300 x 150 inside, with 35 added to the height.
        Assert.Matches("<iframe id=""radWindowFrame"" style=""[^""]*width: 300px; height: 185px;", Dom)
    End Sub
End Class

Public Class ActiveDirectoryTests

    <Fact>
    Public Sub AChildDomainWinsOverItsParent()
        Dim Domains As New DataTable
        Domains.Columns.Add("ADDomainNetBIOS")
        Domains.Columns.Add("FQDN")
        ' The child comes first, as QueryAllDomainsSortedByFQDNLength orders them; with CORP
        ' first, emea.corp.example.com would end in ".corp.example.com" and match CORP.
        Domains.Rows.Add("EMEA", "emea.corp.example.com")
        Domains.Rows.Add("CORP", "corp.example.com")

        Assert.Equal("emea\ohaddad", ActiveDirectory.GetUsersDomainNetBIOSFromDistinguishedName(Domains, "OHaddad", "CN=Omar Haddad,OU=Users,DC=emea,DC=corp,DC=example,DC=com", "", ""))
        ' Splitting on commas turns "CN=Smith\, Jane" into "CN=Smith\" and " Jane", and neither is
        ' a DC= part, so the FQDN is still corp.example.com.
        Assert.Equal("corp\jsmith", ActiveDirectory.GetUsersDomainNetBIOSFromDistinguishedName(Domains, "JSmith", "CN=Smith\, Jane,OU=Users,DC=corp,DC=example,DC=com", "", ""))
        ' A domain whose name only ends in a known one lies under none: the page falls back.
        Assert.Equal("", ActiveDirectory.GetUsersDomainNetBIOSFromDistinguishedName(Domains, "AB", "CN=A B,DC=notcorp,DC=example,DC=com", "", ""))
    End Sub
End Class
