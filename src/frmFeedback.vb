' Shows a feedback web page in an embedded browser and can fill it with crash text read from a
' file named on the command line. The constructor parses the argument and loads the text.
' InitControls builds the page address from the language, an encrypted system summary and a
' product type code. Shown navigates there, and DocumentCompleted hands the loaded text to the
' page's initNote script. A WM_COPYDATA message carrying "ReloadSkin" re-skins every open base
' form.
Imports quameVik.CoreFoundation
Imports quameVik.Components

Public Class frmFeedback
    Inherits quameVik.Components.tbBaseGuiForm
#Region "变量定义"
    ''' <summary>
    ''' Used as a format string, receiving language name, encrypted length, encrypted data and type
    ''' code as arguments 0 to 3.
    ''' </summary>
    Private mUrl As String = CoreFoundation.WebUrl.PageFeedback
    ''' <summary>
    ''' Stays empty until InitControls fills it, and Shown navigates to whatever it holds.
    ''' </summary>
    Private mUrlNavigate As String = String.Empty
    Private mStrException As String = String.Empty
    Private mBlnShowHeader As Boolean = False
#End Region

#Region "方法定义"
    Public Sub New()
        MyBase.New()

        '该调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

        '在 InitializeComponent() 调用之后添加任何初始化。
        Me.tbGuiBackground = My.Resources.frm_bg_state
        Me.tbSplit = "10,33,10,33"
        Me.BackColor = Color.FromArgb(233, 237, 243)
        Me.FilletRadius = 5

        ' Only exactly one argument is looked at; with none or several, no crash text is loaded.
        If My.Application.CommandLineArgs.Count = 1 Then
            Dim strArg As String = My.Application.CommandLineArgs.Item(0)
            ' Default file, kept when the argument carries no path of its own.
            Dim strExceptionPath = System.IO.Path.Combine(CoreFoundation.Folder.AppFolder, "Exception\Exception.dat")

            ' Splits on every '@' and drops empty pieces, so "/e@@C:\x.dat" gives "/e" and
            ' "C:\x.dat"; any further pieces are ignored.
            Dim strArgs() As String = strArg.Split("@@".ToCharArray(), StringSplitOptions.RemoveEmptyEntries)
            If strArgs.Length > 1 Then
                strArg = strArgs(0)
                strExceptionPath = strArgs(1)
            End If

            ' Case-insensitive; "/e" asks for a localized header above the text and "/d" for the
            ' bare text. A missing file leaves the text empty, and then nothing is sent to the
            ' page.
            If String.Compare(strArg, "/e", True) = 0 Then
                If System.IO.File.Exists(strExceptionPath) Then
                    Using tr As System.IO.StreamReader = New System.IO.StreamReader(strExceptionPath, System.Text.Encoding.UTF8)
                        mStrException = tr.ReadToEnd()
                    End Using
                End If
                mBlnShowHeader = True
            ElseIf String.Compare(strArg, "/d", True) = 0 Then
                If System.IO.File.Exists(strExceptionPath) Then
                    Using tr As System.IO.StreamReader = New System.IO.StreamReader(strExceptionPath, System.Text.Encoding.UTF8)
                        mStrException = tr.ReadToEnd()
                    End Using
                End If
                mBlnShowHeader = False
            End If
        End If
    End Sub

    Protected Overrides Sub InitControls()
        MyBase.InitControls()

        Me.Icon = My.Resources.quameVik
        Me.Size = New Size(560, 420)
        Me.tbAutoSetFormSize = True
        Me.tbShowTitleOnForm = True
        Me.CanResize = False
        Me.wbNavigate.ShowProgress = False
        Me.wbNavigate.ScriptErrorsSuppressed = True

        '语言
        Dim currentcultureinfo As Globalization.CultureInfo = Globalization.CultureInfo.CurrentCulture
        Dim strLan = Me.GetLanguage()
        ' An empty setting keeps the current culture, and an invalid culture name throws inside
        ' the Try, which also keeps it.
        If strLan.Length > 0 Then
            Try
                currentcultureinfo = New Globalization.CultureInfo(strLan)
            Catch ex As Exception

            End Try
        End If
        Me.Language = CoreFoundation.LanguageInterface.Instance(currentcultureinfo)

        '版本信息
        Dim strAppVer = CoreFoundation.Folder.GetMainSoftVersion()
        ' Pipe-separated fields for version, OS, memory and virtual memory, ending with two pipes.
        Dim strCrashInfo = strAppVer & "|" & CoreFoundation.Common.GetOsType & "|" & _
                CoreFoundation.Common.GetPCMemory & "|" & CoreFoundation.Common.GetPCVirtualMemory & "||"

        Dim intlen As Integer
        ' intlen is handed to EncryptToArray and sent in the address next to its result.
        Dim strCrashValue As String = CoreFoundation.Utility.EncryptToArray(strCrashInfo, intlen)
        Dim strType = "1"
        ' App types not listed here keep "1" for the version check below.
        Select Case CoreFoundation.Folder.AppType
            Case CoreFoundation.RunType.quameVik
                strType = "2"
            Case CoreFoundation.RunType.iRem
                strType = "5"
            Case CoreFoundation.RunType.iFun
                strType = "6"
            Case CoreFoundation.RunType.mFun
                strType = "8"
        End Select
        If strType = "1" Then
            If CoreFoundation.Common.VerIs30 OrElse CoreFoundation.Common.CompareVer(strAppVer, "3.0.0.0") >= 0 Then
                strType = "7"
            End If
        End If
        Me.mUrlNavigate = String.Format(Me.mUrl, Me.Language.CurrentLanguage.LangName, intlen, strCrashValue, strType)
        Me.mUrlNavigate &= String.Format("&AppName={0}", CoreFoundation.Folder.AppName)

        '处理elite版聊天
        If CoreFoundation.Folder.LangType <> CoreFoundation.LanguageType.Eilte Then
            Me.wbNavigate.LoadingGif = My.Resources.gif_loading_24
        End If
    End Sub

    Protected Overrides Sub SetInterface()
        MyBase.SetInterface()

        Me.Text = Me.Language.GetString("Main.Button.Feedback")
    End Sub
#End Region

#Region "事件方法"
    Private Sub frmFeedback_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Me.wbNavigate.Navigate(Me.mUrlNavigate)
    End Sub

    ''' <summary>
    ''' Pages the site tries to open in a new window go to the external browser, and the embedded
    ''' popup is cancelled. An empty address lets the default behaviour run.
    ''' </summary>
    Private Sub wbNavigate_NewWindow3(ByVal sender As quameVik.Components.tbWebBrowserEx, ByRef ppDisp As Object, ByRef Cancel As Boolean, ByVal dwFlags As UInteger, ByVal bstrUrlContext As String, ByVal bstrUrl As String) Handles wbNavigate.NewWindow3
        If Not String.IsNullOrEmpty(bstrUrl) Then
            CoreFoundation.Common.OpenExplorer(bstrUrl)
            Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' This can fire more than once per navigation, for frames too, and each time the text is
    ''' pushed again.
    ''' </summary>
    Private Sub wbNavigate_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles wbNavigate.DocumentCompleted
        If Not String.IsNullOrEmpty(Me.mStrException) Then
            Dim strException As String = String.Empty
            If Me.mBlnShowHeader Then
                strException = Me.Language.GetString("Tools.Message.SubmitException") & vbCrLf & Me.mStrException
            Else
                strException = Me.mStrException
            End If
            Me.ShowExceptionOnWeb(strException)
        End If
    End Sub
#End Region

#Region "逻辑方法"
    Private Delegate Sub ShowExceptionOnWebHandler(ByVal strContent As String)
    ''' <summary>
    ''' Re-enters itself through Invoke when called off the UI thread, because the browser document
    ''' must be touched on its own thread. A script failure is logged rather than thrown.
    ''' </summary>
    Private Sub ShowExceptionOnWeb(ByVal strContent As String)
        Try
            If Me.InvokeRequired Then
                Dim handler As New ShowExceptionOnWebHandler(AddressOf ShowExceptionOnWeb)
                Me.Invoke(handler, New Object() {strContent})
            Else
                ' The document can be Nothing if loading has not produced one, and then the call
                ' is skipped.
                If Not Me.wbNavigate.Document Is Nothing Then
                    Me.wbNavigate.Document.InvokeScript("initNote", New Object() {strContent})
                End If
            End If
        Catch ex As Exception
            CoreFoundation.Common.LogException(ex.ToString, "initNote")
        End Try
    End Sub

    Private Function GetLanguage() As String
        Return CoreFoundation.IniClass.GetIniSectionKey("Setting", "Language", CoreFoundation.Folder.ConfigIniFile)
    End Function

    ''' <summary>
    ''' 重载窗体消息处理机制
    ''' </summary>
    ''' <param name="m"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' WM_COPYDATA with wParam 61728 is the only message inspected. The base handler runs for
        ' every message, this one included.
        If m.Msg = &H4A Then
            If m.WParam.ToInt32() = 61728 Then
                Try
                    Dim copyData = DirectCast(m.GetLParam(GetType(CoreFoundation.COPYDATASTRUCT)), CoreFoundation.COPYDATASTRUCT)
                    Dim strReceiveData = copyData.lpData
                    ' An exact, case-sensitive match; any other payload is ignored.
                    If strReceiveData = "ReloadSkin" Then
                        '切换皮肤
                        Me.ReloadSkinThread()
                    End If
                Catch ex As Exception
                    Common.LogException(ex.ToString, "WndProc_ReloadSkin")
                End Try
            End If
        End If
        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' 重新加载皮肤的线程
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ReloadSkinThread()
        Try
            ' The skin is fetched before any form is re-skinned.
            CoreReses.Skin.Instance.GetSkin(True)
            ' A snapshot copy, so forms opened or closed during DoEvents do not break the
            ' enumeration.
            For Each frm As Form In New ArrayList(Application.OpenForms)
                If TypeOf frm Is tbBaseGuiForm Then
                    DirectCast(frm, tbBaseGuiForm).OverridSkin()
                    ' Lets each form repaint before the next one is re-skinned.
                    Application.DoEvents()
                End If
            Next
        Catch ex As Exception
            CoreFoundation.Common.LogException(ex.ToString, "ReloadSkinThread")
        End Try
    End Sub
#End Region

End Class
