' Stand-in for the maker's embedded browser control (quameVik.Components): Mono has no browser
' engine here. It downloads the page over HTTP and shows it as plain text, each link as its
' address; it runs no script.
Imports System.Net
Imports System.Text.RegularExpressions

Namespace Components

    Public Class tbWebBrowserEx
        Inherits LinkLabel

        Public AllowWebBrowserDrop, IsWebBrowserContextMenuEnabled, Jailbreaked, ScrollBarsEnabled, ShowLoadingWait, ShowNavigateErrorPage, ShowProgress, ScriptErrorsSuppressed As Boolean
        Public LoadingColor As Color
        Public LoadingFont As Font
        Public LoadingGif As Image
        Private mDocument As tbWebDocument
        Private mUrl As String

        Public Event NewWindow3(ByVal sender As tbWebBrowserEx, ByRef ppDisp As Object, ByRef Cancel As Boolean, ByVal dwFlags As UInteger, ByVal bstrUrlContext As String, ByVal bstrUrl As String)
        Public Event DocumentCompleted As WebBrowserDocumentCompletedEventHandler

        ' Mono's LinkLabel fails on a mouse move while its text is empty, so a blank page is one space.
        Public Sub New()
            Me.Text = " "
        End Sub

        ' Nothing until a page has loaded.
        Public ReadOnly Property Document As tbWebDocument
            Get
                Return mDocument
            End Get
        End Property

        Public Sub Navigate(ByVal strUrl As String)
            mUrl = strUrl
            mDocument = Nothing
            Me.Links.Clear()
            Me.Text = " "
            If ShowLoadingWait Then Me.Image = LoadingGif
            Dim client As New WebClient With {.Encoding = System.Text.Encoding.UTF8}
            AddHandler client.DownloadStringCompleted, AddressOf OnDownloadStringCompleted
            client.DownloadStringAsync(New Uri(strUrl))
        End Sub

        Private Sub OnDownloadStringCompleted(ByVal sender As Object, ByVal e As DownloadStringCompletedEventArgs)
            Me.Image = Nothing
            If e.Error IsNot Nothing Then
                If ShowNavigateErrorPage Then Me.Text = "The page could not be loaded: " & e.Error.Message
                Return
            End If
            Dim lstLinks As New List(Of String)
            Dim strHtml = Regex.Replace(e.Result, "<(head|script|style)\b.*?</\1>|\s+", " ", RegexOptions.Singleline Or RegexOptions.IgnoreCase)
            strHtml = Regex.Replace(strHtml, "<a\s[^>]*?href=""([^""]*)"".*?</a>", Function(m)
                                                                                 lstLinks.Add(WebUtility.HtmlDecode(m.Groups(1).Value))
                                                                                 Return m.Groups(1).Value
                                                                             End Function, RegexOptions.Singleline Or RegexOptions.IgnoreCase)
            strHtml = Regex.Replace(strHtml, "<br\s*/?>|</(p|div|h\d|li|tr|textarea)>", vbLf, RegexOptions.IgnoreCase)
            Dim strText = Regex.Replace(WebUtility.HtmlDecode(Regex.Replace(strHtml, "<[^>]*>", "")), " *\n\s*", vbCrLf).Trim()
            Me.Text = strText
            Dim intStart = 0
            For Each strLink In lstLinks
                intStart = strText.IndexOf(strLink, intStart)
                Me.Links.Add(intStart, strLink.Length, strLink)
                intStart += strLink.Length
            Next
            mDocument = New tbWebDocument(Me)
            RaiseEvent DocumentCompleted(Me, New WebBrowserDocumentCompletedEventArgs(New Uri(mUrl)))
        End Sub

        ' A link asks for a new window; the control goes there itself only when no handler cancels.
        Protected Overrides Sub OnLinkClicked(ByVal e As LinkLabelLinkClickedEventArgs)
            Dim blnCancel As Boolean = False
            RaiseEvent NewWindow3(Me, Nothing, blnCancel, 0, mUrl, CStr(e.Link.LinkData))
            If Not blnCancel Then Me.Navigate(CStr(e.Link.LinkData))
            MyBase.OnLinkClicked(e)
        End Sub
    End Class

    Public Class tbWebDocument
        Private ReadOnly mBrowser As tbWebBrowserEx

        Friend Sub New(ByVal browser As tbWebBrowserEx)
            mBrowser = browser
        End Sub

        ' Runs no script: shows the arguments under the page text.
        Public Function InvokeScript(ByVal strName As String, ByVal args As Object()) As Object
            mBrowser.Text &= vbCrLf & String.Join(vbCrLf, args)
            Return Nothing
        End Function
    End Class

End Namespace
