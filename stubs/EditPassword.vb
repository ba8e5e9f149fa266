' Stand-in for the product's password details at /passwords/shared/editpassword.aspx: it shows
' the PasswordID, PasswordListID and PasswordList that the session holds.
Namespace Stubs

    Public Class EditPassword
        Inherits Page
        Implements SessionState.IRequiresSessionState

        Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
            writer.Write("<!DOCTYPE html><html><head><title>Password details</title></head><body>")
            For Each key As String In New String() {"PasswordID", "PasswordListID", "PasswordList"}
                writer.Write("<p>" & key & ": <span id=""" & key & """>" & HttpUtility.HtmlEncode(Convert.ToString(Session(key))) & "</span></p>")
            Next
            writer.Write("</body></html>")
        End Sub
    End Class

End Namespace
