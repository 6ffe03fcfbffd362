Namespace Passwordstate.PasswordResetPortal

    ''' <summary>
    ''' The Active Directory domains that the password reset portal knows, and names derived from them.
    ''' </summary>
    Public Class ActiveDirectory

        ''' <summary>
        ''' Returns the domains with the NetBIOS name.
        ''' </summary>
        Public Shared Function QueryADDomainByNetBIOSName(ByVal strNetBIOSName As String) As DataTable
            Try
                Return Common.ExecuteSQL("SELECT * FROM [PR_ADDomains] WHERE (ADDomainNetBIOS = @p0)", strNetBIOSName)
            Catch ex As Exception
                Common.AddDebugInfoDataNoRedirect("General Error", "Error querying Active Directory domains - Error: " + ex.Message.ToString(), "Error")
                Return New DataTable
            End Try
        End Function

        ''' <summary>
        ''' Returns all domains, the longest FQDN first, so a child domain comes before its parent.
        ''' </summary>
        Public Shared Function QueryAllDomainsSortedByFQDNLength() As DataTable
            Try
                Return Common.ExecuteSQL("SELECT * FROM [PR_ADDomains] ORDER BY LENGTH(FQDN) DESC")
            Catch ex As Exception
                Common.AddDebugInfoDataNoRedirect("General Error", "Error querying Active Directory domains - Error: " + ex.Message.ToString(), "Error")
                Return New DataTable
            End Try
        End Function

        ''' <summary>
        ''' Joins the DC= parts of a distinguished name with dots, for example
        ''' "CN=Tier2,OU=Groups,DC=emea,DC=corp,DC=example,DC=com" gives "emea.corp.example.com".
        ''' </summary>
        Public Shared Function GetDomainFQDN(ByVal strDistinguishedName As String) As String
            Dim Parts As New List(Of String)
            For Each Part As String In strDistinguishedName.Split(","c)
                If (Part.Trim().StartsWith("DC=", StringComparison.OrdinalIgnoreCase)) Then
                    Parts.Add(Part.Trim().Substring(3))
                End If
            Next
            Return String.Join(".", Parts)
        End Function

        ''' <summary>
        ''' Returns "netbios\account" in lower case for the first domain of the table that the user's
        ''' domain equals or lies under, or "" if there is none. The table is sorted longest FQDN first,
        ''' so a child domain wins over its parent.
        ''' </summary>
        Public Shared Function GetUsersDomainNetBIOSFromDistinguishedName(ByVal AllDomainsDataTable As DataTable, ByVal strSamAccountName As String, ByVal strDistinguishedName As String, ByVal strUserName As String, ByVal strPassword As String) As String
            Dim strDomainFQDN As String = GetDomainFQDN(strDistinguishedName)

            For Each Row As DataRow In AllDomainsDataTable.Rows
                Dim strFQDN As String = Row("FQDN").ToString()
                If (strDomainFQDN.Equals(strFQDN, StringComparison.OrdinalIgnoreCase) OrElse strDomainFQDN.EndsWith("." + strFQDN, StringComparison.OrdinalIgnoreCase)) Then
                    Return LCase(Row("ADDomainNetBIOS").ToString() & "\" & strSamAccountName)
                End If
            Next

            Return ""
        End Function

    End Class

End Namespace
