Namespace Passwordstate

    ''' <summary>
    ''' Shared helpers of the portal's pages: the session check, the styling, debug information and the
    ''' database behind them.
    ''' </summary>
    Public Class Common

        ''' <summary>
        ''' Sends the browser to the session expired page, ending the response, when no user is signed in.
        ''' </summary>
        Public Shared Sub QuerySessionStatus(ByVal strPage As String)
            If (System.Web.HttpContext.Current.Session("UserID") Is Nothing) Then
                System.Web.HttpContext.Current.Session("FunctionCall") = "Page = " + strPage + ", Method = " + System.Reflection.MethodBase.GetCurrentMethod().Name.ToString()
                System.Web.HttpContext.Current.Response.Redirect("/error/sessionexpired.aspx", True)
            End If
        End Sub

        ''' <summary>
        ''' The style element that pages put into their head.
        ''' </summary>
        Public Shared Function ReturnCSSStyling() As String
            Return "<style type=""text/css"">" + Environment.NewLine +
                "    body { font-family: 'Segoe UI', Arial, sans-serif; font-size: 13px; color: #333; }" + Environment.NewLine +
                "    .paddingContainer { padding: 15px; }" + Environment.NewLine +
                "    .title { font-size: 15px; font-weight: bold; }" + Environment.NewLine +
                "    .line { border-bottom: 1px solid #ccc; margin: 5px 0 10px 0; }" + Environment.NewLine +
                "</style>"
        End Function

        ''' <summary>
        ''' Returns True if any row of the table holds the value in the column.
        ''' </summary>
        Public Shared Function QueryValueExistsInDataTable(ByVal DataTable As DataTable, ByVal strColumn As String, ByVal strValue As String) As Boolean
            For Each Row As DataRow In DataTable.Rows
                If (Row(strColumn).ToString() = strValue) Then
                    Return True
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' Writes a row of debug information for the signed-in user, without redirecting.
        ''' </summary>
        Public Shared Sub AddDebugInfoDataNoRedirect(ByVal strCategory As String, ByVal strMessage As String, ByVal strType As String)
            Try
                ExecuteSQL("INSERT INTO [DebugInfo] (DateTime, UserID, Category, Message, Type) VALUES (@p0, @p1, @p2, @p3, @p4)", DateTime.Now, System.Web.HttpContext.Current.Session("UserID"), strCategory, strMessage, strType)
            Catch ex As Exception
                ' Nowhere is left to write the failure to.
            End Try
        End Sub

        ''' <summary>
        ''' Runs the SQL with the values as the parameters @p0, @p1, … on the database of the
        ''' PasswordstateConnectionString, through the provider that its providerName names.
        ''' </summary>
        Friend Shared Function ExecuteSQL(ByVal strSQL As String, ByVal ParamArray Values() As Object) As DataTable
            Dim Setting As ConnectionStringSettings = ConfigurationManager.ConnectionStrings("PasswordstateConnectionString")
            Dim DataTable As New DataTable

            Using Connection As DbConnection = DbProviderFactories.GetFactory(Setting.ProviderName).CreateConnection()
                Connection.ConnectionString = Setting.ConnectionString
                Connection.Open()
                Using Command As DbCommand = Connection.CreateCommand()
                    Command.CommandText = strSQL
                    For i As Integer = 0 To Values.Length - 1
                        Dim Parameter As DbParameter = Command.CreateParameter()
                        Parameter.ParameterName = "@p" & i
                        Parameter.Value = If(Values(i), DBNull.Value)
                        Command.Parameters.Add(Parameter)
                    Next
                    Using Reader As DbDataReader = Command.ExecuteReader()
                        DataTable.Load(Reader)
                    End Using
                End Using
            End Using

            Return DataTable
        End Function

    End Class

End Namespace
