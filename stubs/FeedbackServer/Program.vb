' Stand-in for the maker's feedback web server: on this machine, at the address that
' WebUrl.PageFeedback names, it answers the feedback page for the query it gets.
Imports System.Net
Imports quameVik.CoreFoundation

Public Module Program
    Private Const PAGE As String = "<html><head><title>Feedback</title><script>
function initNote(text) {{ document.getElementById('note').value = text; }}
</script></head><body><h3>Feedback</h3>
<p>Language: {0}</p><p>Type: {1}</p><p>AppName: {2}</p><p>Info: {3}</p>
<textarea id=""note""></textarea>
<p><a href=""{4}/Help.aspx"" target=""_blank"">Help</a></p></body></html>"

    Public Sub Main()
        Dim strHost = New Uri(WebUrl.PageFeedback).GetLeftPart(UriPartial.Authority)
        Dim listener As New HttpListener()
        listener.Prefixes.Add(strHost & "/")
        listener.Start()
        Do
            Dim context = listener.GetContext()
            Dim query = context.Request.QueryString
            Dim strInfo = ""
            Try
                strInfo = Utility.DecryptFromArray(query("info"), CInt(query("len")))
            Catch ex As Exception
            End Try
            Dim arrPage = Text.Encoding.UTF8.GetBytes(String.Format(PAGE, WebUtility.HtmlEncode(query("lang")),
                WebUtility.HtmlEncode(query("type")), WebUtility.HtmlEncode(query("AppName")), WebUtility.HtmlEncode(strInfo), strHost))
            context.Response.ContentType = "text/html; charset=utf-8"
            context.Response.OutputStream.Write(arrPage, 0, arrPage.Length)
            context.Response.Close()
        Loop
    End Sub
End Module
