' Stand-in for the product's main window at /default.aspx: it frames the expiring-passwords
' calendar and defines openPasswordWindow(url, width, height), which shows url in a frame of
' that size above the calendar.
Namespace Stubs

    Public Class MainWindow
        Inherits Page

        Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
            writer.Write("<!DOCTYPE html><html><head><title>Main window</title><script type=""text/javascript"">" &
                "function openPasswordWindow(url, width, height) { var w = document.getElementById('passwordWindow');" &
                " w.width = width; w.height = height; w.src = url; w.style.display = 'block'; }</script></head><body>" &
                "<iframe id=""calendar"" src=""/passwords/expiring/Default.aspx"" style=""width:100%;height:640px;border:0""></iframe>" &
                "<iframe id=""passwordWindow"" style=""display:none;position:fixed;top:40px;left:40px;background:#fff;border:2px solid #555""></iframe>" &
                "</body></html>")
        End Sub
    End Class

End Namespace
