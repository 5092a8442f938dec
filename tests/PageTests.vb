Imports quameVik.CoreFoundation

Public Class PageTests
    <Fact>
    Public Sub PageShowsTheInstallsLanguageTypeAppNameAndDecryptedInfo()
        ' The Info line of the page must begin with the version and then this string: OS name,
        ' physical memory and virtual memory in MB, then two empty fields. Contains only checks
        ' this prefix, so more may follow.
        Dim strMemory = Common.GetOsType & "|" & Common.GetPCMemory & "|" & Common.GetPCVirtualMemory & "||"
        ' Each row gives AppName, Version and the Type the page must show. The three Other rows
        ' expect the type to change with the version alone: 3.0.5 and 10.0 give 7, and 2.10 gives
        ' 1.
        For Each row In {({"quameVik", "2.0", "2"}), ({"iRem", "2.0", "5"}), ({"iFun", "2.0", "6"}), ({"mFun", "2.0", "8"}),
                         ({"Other", "3.0.5", "7"}), ({"Other", "10.0", "7"}), ({"Other", "2.10", "1"})}
            Using frm = FeedbackWindow.LoadPage("Language=zh-CN" & vbCrLf & "AppName=" & row(0) & vbCrLf & "Version=" & row(1))
                Dim strPage = FeedbackWindow.Browser(frm).Text
                Assert.Contains("Language: zh-CN", strPage)
                Assert.Contains("Type: " & row(2) & vbCrLf, strPage)
                Assert.Contains("AppName: " & row(0) & vbCrLf, strPage)
                ' The server decrypts info using len, so this line also checks that the encrypted
                ' round trip gives back the text.
                Assert.Contains("Info: " & row(1) & "|" & strMemory, strPage)
            End Using
        Next
    End Sub

    <Fact>
    Public Sub ReportSwitchesPushTheReportIntoThePage()
        ' The report holds non-ASCII characters, so the assertions also check that they reach the
        ' page unchanged.
        Dim strReport = Path.Combine(Folder.AppFolder, "Exception", "Exception.dat")
        Directory.CreateDirectory(Path.GetDirectoryName(strReport))
        File.WriteAllText(strReport, "Crash report 报告")
        Dim strHeader = "The program ran into an error. Please send us the report below so that we can fix it:"
        ' /e@@file is expected to show the header and then that file's text. /d names no file, yet
        ' it is expected to show this same file, Exception\Exception.dat beside the program.
        For Each row In {({"/e@@" & strReport, strHeader & vbCrLf & "Crash report 报告"}), ({"/d", "Crash report 报告"})}
            Using frm = FeedbackWindow.LoadPage("Language=en-US", row(0))
                Assert.EndsWith(vbCrLf & row(1), FeedbackWindow.Browser(frm).Text)
                Assert.Equal(row(0).StartsWith("/e"), FeedbackWindow.Browser(frm).Text.Contains(strHeader))
            End Using
        Next
        ' None of these shows a report: an unknown switch, /e with a file that does not exist, and
        ' /d given twice.
        For Each args In {({"/x@@" & strReport}), ({"/e@@" & strReport & ".missing"}), ({"/d", "/d"})}
            Using frm = FeedbackWindow.LoadPage("Language=en-US", args)
                Assert.DoesNotContain("Crash report", FeedbackWindow.Browser(frm).Text)
            End Using
        Next
    End Sub

    <Fact>
    Public Sub NewWindowLinkOpensInTheSystemBrowser()
        ' A shell script named xdg-open is put first on PATH, so OpenExplorer runs it instead of a
        ' browser. It writes its first argument to opened.txt.
        Dim strBin = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "fake-browser")).FullName
        Dim strOpened = Path.Combine(strBin, "opened.txt")
        ' An opened.txt left over from an earlier run would end the wait at once.
        File.Delete(strOpened)
        File.WriteAllText(Path.Combine(strBin, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" > " & strOpened & vbLf)
        Process.Start("chmod", "+x " & Path.Combine(strBin, "xdg-open")).WaitForExit()
        Environment.SetEnvironmentVariable("PATH", strBin & ":" & Environment.GetEnvironmentVariable("PATH"))
        Using frm = FeedbackWindow.LoadPage("")
            Dim browser = FeedbackWindow.Browser(frm)
            ' The server's page has a single link, the Help link at the server's host followed by
            ' /Help.aspx.
            Dim link = browser.Links(0)
            ' OnLinkClicked is protected, so it is reached by reflection. Because it is
            ' overridable, the tbWebBrowserEx override runs and raises NewWindow3.
            GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(browser, {New LinkLabelLinkClickedEventArgs(link)})
            FeedbackWindow.WaitFor(Function() File.Exists(strOpened))
            Assert.Equal(CStr(link.LinkData), File.ReadAllText(strOpened).Trim())
            ' Navigate sets Document to Nothing until a page loads again, so a Document still
            ' present shows the control did not go to the link itself.
            Assert.NotNull(browser.Document)
        End Using
    End Sub

    <Fact>
    Public Sub OnlyTheEilteEditionKeepsTheDesignersLoadingPicture()
        ' An empty LangType fails Enum.TryParse, so it reads as Standard. The checked colour is
        ' the top-left pixel of LoadingGif, given as ARGB hex.
        For Each row In {({"Eilte", "FF7F8C8D"}), ({"", "FF2E86C1"})}
            Using frm = FeedbackWindow.Start("LangType=" & row(0))
                Assert.Equal(row(1), CType(FeedbackWindow.Browser(frm).LoadingGif, Drawing.Bitmap).GetPixel(0, 0).Name.ToUpper())
            End Using
        Next
    End Sub
End Class
