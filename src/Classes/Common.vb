Namespace Passwordstate

    ''' <summary>
    ''' The session check, the site's styling and the database access that the pages share.
    ''' </summary>
    Public Class Common

        ''' <summary>
        ''' A session is valid when it holds the signed-in user. Otherwise the request is sent to
        ''' the sign-in page, with ReturnUrl as the address to come back to, and ends there.
        ''' </summary>
        Public Shared Sub QuerySessionStatus(ByVal ReturnUrl As String)
            If HttpContext.Current.Session("UserID") Is Nothing Then
                HttpContext.Current.Response.Redirect("/logon.aspx?ReturnUrl=" & HttpUtility.UrlEncode(ReturnUrl), True)
            End If
        End Sub

        ''' <summary>
        ''' The site's CSS styling from the CSSStyling setting, as a style block for the head; an
        ''' empty string when the setting is empty.
        ''' </summary>
        Public Shared Function ReturnCSSStyling() As String
            Dim css As String = System.Configuration.ConfigurationManager.AppSettings("CSSStyling")
            If String.IsNullOrEmpty(css) Then Return String.Empty
            Return "<style type=""text/css"">" & css & "</style>"
        End Function

        ''' <summary>
        ''' Runs sql with the signed-in user as @UserID and returns its rows.
        ''' </summary>
        Friend Shared Function ReturnUserTable(ByVal sql As String) As DataTable
            Dim dt As New DataTable
            Using conn As New SqliteConnection(System.Configuration.ConfigurationManager.ConnectionStrings("Security").ConnectionString)
                Using cmd As New SqliteCommand(sql, conn)
                    cmd.Parameters.AddWithValue("@UserID", HttpContext.Current.Session("UserID"))
                    Using da As New SqliteDataAdapter(cmd)
                        da.Fill(dt)
                    End Using
                End Using
            End Using
            Return dt
        End Function

    End Class

End Namespace
