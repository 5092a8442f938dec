Imports System.Globalization
Imports System.Threading

Public Class WindowTests
    <Fact>
    Public Sub StartOpensTheSkinnedWindowWithTheLanguagesTitle()
        ' The title comes from the en-US language file. The form's region clips the corner: (0,0)
        ' lies outside it and (5,5) inside.
        Using frm = FeedbackWindow.Start("Language=en-US")
            Assert.Equal("Feedback", frm.Text)
            Assert.Equal(New Drawing.Size(560, 420), frm.Size)
            Assert.Equal(frm.ClientSize.Width - 3, frm.Controls("btn_close").Right)
            Assert.False(frm.Region.IsVisible(0, 0))
            Assert.True(frm.Region.IsVisible(5, 5))
        End Using
    End Sub

    <Fact>
    Public Sub ConfigLanguageNamesTheCultureAndAnInvalidOneKeepsTheCurrent()
        Dim current = Thread.CurrentThread.CurrentCulture
        Try
            ' A Language set in Config.ini overrides the thread culture. When the name is not a
            ' valid culture, the thread culture (zh-CN here) is used.
            Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
            Using frm = FeedbackWindow.Start("Language=zh-CN")
                Assert.Equal("意见反馈", frm.Text)
            End Using
            Thread.CurrentThread.CurrentCulture = New CultureInfo("zh-CN")
            Using frm = FeedbackWindow.Start("Language=no-such-culture!")
                Assert.Equal("意见反馈", frm.Text)
            End Using
        Finally
            ' The culture is restored so that later tests run under the original one.
            Thread.CurrentThread.CurrentCulture = current
        End Try
    End Sub

    <Fact>
    Public Sub CloseButtonClosesTheWindow()
        Dim frm = FeedbackWindow.Start("")
        ' The Click handler that InitControls attaches to btn_close closes the form. A form shown
        ' without a modal loop is disposed when it closes.
        CType(frm.Controls("btn_close"), Button).PerformClick()
        Assert.True(frm.IsDisposed)
    End Sub
End Class
