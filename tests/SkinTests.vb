Imports System.Drawing
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports quameVik.CoreFoundation

''' <summary>
''' The tests drive the form's WM_COPYDATA handling directly and compare its drawn background before
''' and after a skin reload.
''' </summary>
Public Class SkinTests
    ' Sends WM_COPYDATA to the form as the main program does, after Config.ini names the skin.
    Private Shared Sub Send(ByVal frm As frmFeedback, ByVal strSkin As String, ByVal intWParam As Integer, ByVal strText As String)
        ' Only the first Skin= line is read, so within one test the first name appended stays in
        ' force. Start rewrites Config.ini for each test.
        File.AppendAllText(Folder.ConfigIniFile, vbCrLf & "Skin=" & strSkin)
        Dim ptr = Marshal.AllocHGlobal(64)
        ' cbData counts the text and its terminating null.
        Marshal.StructureToPtr(New COPYDATASTRUCT With {.cbData = strText.Length + 1, .lpData = strText}, ptr, False)
        ' &H4A is WM_COPYDATA. Calling WndProc by reflection handles the message at once on the
        ' test thread. In these tests only wParam 61728 together with the text "ReloadSkin" leads
        ' to a repaint.
        GetType(Form).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, {Message.Create(frm.Handle, &H4A, New IntPtr(intWParam), ptr)})
    End Sub

    Private Shared Function Background(ByVal frm As frmFeedback) As Color
        Using bmp As New Bitmap(frm.Width, frm.Height)
            frm.DrawToBitmap(bmp, New Rectangle(Point.Empty, frm.Size))
            Return bmp.GetPixel(300, frm.Height - 10)
        End Using
    End Function

    <Fact>
    Public Sub ReloadSkinMessageRepaintsTheFormWithTheNamedSkin()
        Dim strSkin = Directory.CreateDirectory(Path.Combine(Folder.AppFolder, "Skin", "Green")).FullName
        ' The image is all green, so any stretched part of it is green.
        Using bmp As New Bitmap(40, 80)
            Graphics.FromImage(bmp).Clear(Color.Green)
            bmp.Save(Path.Combine(strSkin, "frm_bg_state.png"))
        End Using
        Using frm = FeedbackWindow.Start("")
            Dim before = Background(frm)
            Send(frm, "Green", 61728, "OtherText")
            Send(frm, "Green", 61729, "ReloadSkin")
            ' A different text, or the other wParam, must leave the background as it was.
            Assert.Equal(before, Background(frm))
            Send(frm, "Green", 61728, "ReloadSkin")
            Assert.Equal(Color.Green.ToArgb(), Background(frm).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub UnreadableSkinIsLoggedAndTheWindowStaysOpen()
        Dim strSkin = Directory.CreateDirectory(Path.Combine(Folder.AppFolder, "Skin", "Broken")).FullName
        ' Loading this file as a bitmap fails. The failure is expected in Exception.log under the
        ' tag ReloadSkinThread.
        File.WriteAllText(Path.Combine(strSkin, "frm_bg_state.png"), "not an image")
        Dim strLog = Path.Combine(Folder.AppFolder, "Exception.log")
        File.Delete(strLog)
        Using frm = FeedbackWindow.Start("")
            Send(frm, "Broken", 61728, "ReloadSkin")
            Assert.Contains("[ReloadSkinThread]", File.ReadAllText(strLog))
            Assert.True(frm.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub FormOpenedDuringReloadLeavesTheLaterFormsReskinned()
        ' The other form is a second skinned form, and opened is a plain form. BeginInvoke only
        ' queues opened.Show, so opened can appear only if messages are pumped during the reload.
        Using frm = FeedbackWindow.Start(""), other As New tbBaseGuiForm(), opened As New Form()
            Dim intPaints = 0
            AddHandler other.Paint, Sub() intPaints += 1
            other.Show()
            FeedbackWindow.WaitFor(Function() intPaints > 0)
            ' This reset counts only the paints made after the reload.
            intPaints = 0
            frm.BeginInvoke(New MethodInvoker(AddressOf opened.Show))
            ' With an empty skin name, images come from the built-in resources.
            Send(frm, "", 61728, "ReloadSkin")
            Assert.True(opened.Visible)
            Assert.True(intPaints > 0)
        End Using
    End Sub
End Class
