' Stand-in for the product's sign-in at /logon.aspx, which is not rebuilt: it puts the user name
' that it is given into the session, with no password check, and sends the browser back to
' ReturnUrl, else to the main window.
Namespace Stubs

    Public Class SignIn
        Inherits Page
        Implements SessionState.IRequiresSessionState

        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            If Not String.IsNullOrEmpty(Request("UserName")) Then
                Session("UserID") = Request("UserName")
                Response.Redirect(If(Request.QueryString("ReturnUrl"), "/default.aspx"))
            End If
        End Sub

        Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
            writer.Write("<!DOCTYPE html><html><head><title>Sign in</title></head><body><form method=""post"">" &
                "User name <input name=""UserName"" /> <input type=""submit"" value=""Sign in"" /></form></body></html>")
        End Sub
    End Class

End Namespace
