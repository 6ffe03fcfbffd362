Namespace Passwordstate

    ''' <summary>
    ''' The roles of security administrators.
    ''' </summary>
    Public Class SecurityAdmin

        ''' <summary>
        ''' Returns True if the signed-in user holds the security administrator role.
        ''' </summary>
        Public Shared Function QueryIfSecurityAdminRole(ByVal strRole As String) As Boolean
            Try
                Return Common.ExecuteSQL("SELECT * FROM [SecurityAdminRoles] WHERE (UserID = @p0) AND (Role = @p1)", System.Web.HttpContext.Current.Session("UserID"), strRole).Rows.Count > 0
            Catch ex As Exception
                Common.AddDebugInfoDataNoRedirect("General Error", "Error querying security administrator roles - Error: " + ex.Message.ToString(), "Error")
                Return False
            End Try
        End Function

    End Class

End Namespace
