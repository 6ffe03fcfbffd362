' Lists the members of one Active Directory security group for an admin who holds the "PR Security
' Groups" role, and expands nested groups recursively. Page_Load checks the session and role, then
' QueryADDomains turns the NetBIOSDomainName query value into the FQDN and DomainControllerFQDN
' controls. QuerySecurityGroupMembership uses those controls to bind over LDAPS and walk the group
' found by its ObjectSID. User members become list items, while nested groups recurse through the
' shared SecurityGroupProcessed table, whose ObjectSID column Page_Load must add first.
' GetUsersNetBIOSDomain supplies a domain name from the database when the directory lookup returns
' none.
Imports Telerik.Web.UI
Imports System.DirectoryServices.AccountManagement
Imports System.Web.UI
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Configuration
Imports Passwordstate

Partial Class admin_passwordresetportal_securitygroups_queryadmembers
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Shared by every recursive membership call to record group SIDs; a new page instance is built
    ''' per request, so its rows last for one request only.
    ''' </summary>
    Public SecurityGroupProcessed As New DataTable


#Region "Event Handlers"
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' The lookup runs on first load only; postbacks skip it entirely.
        If Not Page.IsPostBack Then
            Common.QuerySessionStatus(Page.Request.Url.AbsolutePath)

            litHead.Text = Environment.NewLine + Common.ReturnCSSStyling()

            ' Redirecting with endResponse True stops the request here, so nothing below runs for
            ' a non-admin.
            If (Not Passwordstate.SecurityAdmin.QueryIfSecurityAdminRole("PR Security Groups")) Then
                Response.Redirect("/error/nonsecurityadmin.aspx", True)
            End If

            QueryADDomains()

            ' Must come before the membership query, which adds rows and searches by this column
            ' name.
            SecurityGroupProcessed.Columns.Add("ObjectSID")

            QuerySecurityGroupMembership(Request.QueryString("SecurityGroupName"), FQDN.Text, DomainControllerFQDN.Text, Request.QueryString("ObjectSID"))

            SecurityGroupMembers.SortItems()

            ' The placeholder is added after sorting, so it is the only item whenever it appears.
            If (SecurityGroupMembers.Items.Count = 0) Then
                Dim Item As New RadListBoxItem("No members found", "No members found")
                Item.ToolTip = "No members found"
                SecurityGroupMembers.Items.Add(Item)
            End If

        End If

    End Sub

    Public Sub QueryADDomains()

        Dim DataTable As New DataTable

        ' If several rows match, the loop below leaves the last row's values in the two controls.
        DataTable = PasswordResetPortal.ActiveDirectory.QueryADDomainByNetBIOSName(Request.QueryString("NetBIOSDomainName"))

        If (DataTable.Rows.Count = 0) Then
            ' Records the page and method so the error page can report where the lookup failed.
            System.Web.HttpContext.Current.Session("FunctionCall") = "Page = " + Page.Request.Url.AbsolutePath + ", Method = " + System.Reflection.MethodBase.GetCurrentMethod().Name.ToString()
            Response.Redirect("/error/recordnotfound.aspx", True)
        Else
            For Each Row As DataRow In DataTable.Rows
                FQDN.Text = Row("FQDN").ToString()
                DomainControllerFQDN.Text = Row("DomainControllerFQDN").ToString()
            Next
        End If

        DataTable.Dispose()

    End Sub

    Public Sub QuerySecurityGroupMembership(ByVal strSecurityGroup As String, ByVal FQDN As String, ByVal DomainControllerFQDN As String, ByVal ObjectSID As String)
        Try
            Dim AllDomainsDataTable As New DataTable
            AllDomainsDataTable = PasswordResetPortal.ActiveDirectory.QueryAllDomainsSortedByFQDNLength()

            Dim strFQDN As String = ""
            ' Prefers the configured domain controller; with an empty one and FQDN
            ' "ad.example.com" the bind target becomes "ad.example.com:636".
            If (DomainControllerFQDN = "") Then
                strFQDN = FQDN
            Else
                strFQDN = DomainControllerFQDN
            End If

            ' Port 636 with SecureSocketLayer means LDAPS, authenticated as the privileged account
            ' held in session; a missing session value throws and lands in the catch block.
            Dim Context As New PrincipalContext(ContextType.Domain, strFQDN + ":636", Nothing, ContextOptions.Negotiate Or ContextOptions.SecureSocketLayer, Session("PrivilegedAccountUserName").ToString(), Session("PrivilegedAccountPassword").ToString())
            ' The group is found by SID, so strSecurityGroup plays no part in the lookup.
            Dim SecurityGroup As GroupPrincipal = GroupPrincipal.FindByIdentity(Context, ObjectSID)

            If Not (SecurityGroup Is Nothing) Then

                For Each Principal As Principal In SecurityGroup.GetMembers()

                    Dim strEmailAddress As String
                    Dim strDisplayName As String
                    Dim strNetBiosDomain As String = ""

                    If Principal.StructuralObjectClass <> "group" Then

                        ' Members that don't resolve to a user are skipped silently.
                        Dim Usr As UserPrincipal = UserPrincipal.FindByIdentity(Principal.Context, IdentityType.DistinguishedName, Principal.DistinguishedName)

                        If Not (Usr Is Nothing) Then
                            strDisplayName = Usr.DisplayName
                            strEmailAddress = Usr.EmailAddress

                            strNetBiosDomain = PasswordResetPortal.ActiveDirectory.GetUsersDomainNetBIOSFromDistinguishedName(AllDomainsDataTable, Usr.SamAccountName, Principal.DistinguishedName.ToString(), Session("PrivilegedAccountUserName").ToString(), Session("PrivilegedAccountPassword").ToString())

                            ' Fallback path: the database NetBIOS name is joined to the account
                            ' and lowercased, so "CORP" and "JSmith" give "corp\jsmith"; if that
                            ' lookup is also empty, the member is dropped below.
                            If (strNetBiosDomain = "") Then
                                strNetBiosDomain = GetUsersNetBIOSDomain(FQDN)
                                If (strNetBiosDomain <> "") Then strNetBiosDomain = LCase(strNetBiosDomain & "\" & Usr.SamAccountName)
                            End If

                            ' The item shows the display name and carries the email address as its
                            ' value.
                            Dim Member As New RadListBoxItem(strDisplayName, strEmailAddress)
                            Member.ImageUrl = "~/images/useraccount_12x12.png"

                            Member.ToolTip = strDisplayName & " (" & strNetBiosDomain & ")"

                            If strNetBiosDomain <> "" Then
                                SecurityGroupMembers.Items.Add(Member)
                            End If
                        End If

                    Else
                        ' Check if current group is in list of processed groups
                        SecurityGroupProcessed.Rows.Add(ObjectSID)

                        ' The row added just above holds the SID of the group being expanded, once
                        ' per nested group met; a nested group whose SID is already recorded is
                        ' not expanded.
                        If Not (Common.QueryValueExistsInDataTable(SecurityGroupProcessed, "ObjectSID", Principal.Sid.Value)) Then
                            ' The nested group may live in another domain, so its FQDN is taken
                            ' from its distinguished name, and its domain controller from that
                            ' domain's row ("" where none is configured).
                            Dim strNestedFQDN As String = PasswordResetPortal.ActiveDirectory.GetDomainFQDN(Principal.DistinguishedName)
                            Dim strNestedDomainControllerFQDN As String = ""
                            ' Case-insensitive match, last match wins; with no match the nested
                            ' call falls back to binding on the FQDN.
                            For Each Row As DataRow In AllDomainsDataTable.Rows
                                If (Row("FQDN").ToString().Equals(strNestedFQDN, StringComparison.OrdinalIgnoreCase)) Then strNestedDomainControllerFQDN = Row("DomainControllerFQDN").ToString()
                            Next
                            ' The recursive call fills the same list and processed table, so
                            ' nested members merge into one flat list.
                            QuerySecurityGroupMembership(Principal.Name, strNestedFQDN, strNestedDomainControllerFQDN, Principal.Sid.Value)
                        End If


                    End If

                Next

            End If

            Context.Dispose()
            AllDomainsDataTable.Dispose()

        Catch ex As Exception
            Common.AddDebugInfoDataNoRedirect("General Error", "Error querying Active Directory - Error: " + ex.Message.ToString(), "Error")
            ' Passes the encoded FQDN, domain name and NetBIOS name so the error page can show
            ' which domain failed.
            System.Web.HttpContext.Current.Response.Redirect("/error/aderror.aspx?FQDN=" + System.Web.HttpContext.Current.Server.UrlEncode(FQDN) + "&domainname=" + System.Web.HttpContext.Current.Server.UrlEncode(Request.QueryString("DomainName")) + "&netbiosname=" + System.Web.HttpContext.Current.Server.UrlEncode(Request.QueryString("NetBIOSDomainName")))
        End Try
    End Sub

    Function GetUsersNetBIOSDomain(ByVal FQDN As String) As String
        Dim DomainName As String = ""
        Dim strSQL As String = ""

        Try
            ' The SQL Native Client provider is prefixed to the configured connection string, so
            ' that string must hold no provider of its own.
            Dim Connection As New OleDbConnection("Provider=SQLNCLI11;" + ConfigurationManager.ConnectionStrings("PasswordstateConnectionString").ConnectionString())
            Connection.Open()

            ' Let's query the database first to try and get the users account name based on their SID
            strSQL = "SELECT * FROM [PR_ADDomains] WHERE (FQDN = ?) OR (DomainControllerFQDN = ?)"
            Dim Command As New OleDbCommand(strSQL, Connection)

            ' OLE DB binds "?" markers by position, so these two adds must stay in this order;
            ' both carry the same value, so a row matches whether a domain or a controller name
            ' was passed.
            Command.Parameters.AddWithValue("FQDN", FQDN)
            Command.Parameters.AddWithValue("DomainControllerFQDN", FQDN)
            Dim Reader As OleDbDataReader = Command.ExecuteReader()

            If (Reader.HasRows()) Then

                ' The last matching row wins; with no rows the result stays "".
                While (Reader.Read())
                    DomainName = Reader("ADDomainNetBIOS").ToString()
                End While

            End If

            Reader.Dispose()
            Command.Dispose()
            Connection.Dispose()

        Catch ex As Exception
            Common.AddDebugInfoDataNoRedirect("General Error", "Error querying Active Directory - Error: " + ex.Message.ToString(), "Error")
            ' Any database failure is logged and the request redirected, so the caller receives no
            ' value.
            System.Web.HttpContext.Current.Response.Redirect("/error/aderror.aspx?FQDN=" + System.Web.HttpContext.Current.Server.UrlEncode(FQDN))
        End Try

        Return DomainName

    End Function
#End Region

End Class
