Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Opens frmFeedback as My.MyApplication does, with the command line and Config.ini [Setting] given;
' the test host is no program with a version of its own, so one follows the settings.
Public Module FeedbackWindow
    Sub New()
        Dim server As New Thread(AddressOf FeedbackServer.Program.Main) With {.IsBackground = True}
        server.Start()
    End Sub

    Public Function Start(ByVal strSettings As String, ParamArray args() As String) As frmFeedback
        File.WriteAllText(quameVik.CoreFoundation.Folder.ConfigIniFile, "[Setting]" & vbCrLf & strSettings & vbCrLf & "Version=1.0.0.0")
        Dim app = GetType(frmFeedback).Assembly.GetType("quameVik.Feedback.My.MyProject").GetProperty("Application", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        app.GetType().GetProperty("InternalCommandLine", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(app, Array.AsReadOnly(args))
        Dim frm As New frmFeedback()
        frm.Show()
        Return frm
    End Function

    Public Function Browser(ByVal frm As frmFeedback) As tbWebBrowserEx
        Return CType(frm.Controls("wbNavigate"), tbWebBrowserEx)
    End Function

    ' Starts the window and waits until its page has loaded.
    Public Function LoadPage(ByVal strSettings As String, ParamArray args() As String) As frmFeedback
        Dim frm = Start(strSettings, args)
        WaitFor(Function() Browser(frm).Document IsNot Nothing)
        Return frm
    End Function

    Public Sub WaitFor(ByVal condition As Func(Of Boolean))
        Dim timeout = Now.AddSeconds(10)
        Do Until condition() OrElse Now > timeout
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
    End Sub
End Module
