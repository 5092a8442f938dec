' Stand-in for the maker's quameVik.CoreFoundation library: only the members that the Feedback
' window uses. Install facts that the maker's main program knows are read from Config.ini [Setting].
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography

Namespace CoreFoundation

    Public Enum RunType
        quameVik
        iRem
        iFun
        mFun
        Other
    End Enum

    Public Enum LanguageType
        Standard
        Eilte
    End Enum

    Public Class WebUrl
        ' The feedback page of the stand-in server (stubs/FeedbackServer) on this machine.
        Public Const PageFeedback As String = "http://localhost:8731/Feedback.aspx?lang={0}&len={1}&info={2}&type={3}"
    End Class

    <StructLayout(LayoutKind.Sequential)>
    Public Structure COPYDATASTRUCT
        Public dwData As IntPtr
        Public cbData As Integer
        Public lpData As String
    End Structure

    Public Class Folder
        Public Shared ReadOnly AppFolder As String = AppDomain.CurrentDomain.BaseDirectory
        Public Shared ReadOnly ConfigIniFile As String = Path.Combine(AppFolder, "Config.ini")

        Public Shared ReadOnly Property AppName As String
            Get
                Return IniClass.GetIniSectionKey("Setting", "AppName", ConfigIniFile)
            End Get
        End Property

        Public Shared ReadOnly Property AppType As RunType
            Get
                Return ParseSetting("AppName", RunType.Other)
            End Get
        End Property

        Public Shared ReadOnly Property LangType As LanguageType
            Get
                Return ParseSetting("LangType", LanguageType.Standard)
            End Get
        End Property

        Private Shared Function ParseSetting(Of T As Structure)(ByVal strKey As String, ByVal other As T) As T
            Dim value As T = other
            Dim strValue = IniClass.GetIniSectionKey("Setting", strKey, ConfigIniFile)
            If IsNumeric(strValue) OrElse Not [Enum].TryParse(strValue, True, value) Then Return other
            Return value
        End Function

        Public Shared Function GetMainSoftVersion() As String
            Dim strVersion = IniClass.GetIniSectionKey("Setting", "Version", ConfigIniFile)
            If strVersion.Length = 0 Then strVersion = Reflection.Assembly.GetEntryAssembly().GetName().Version.ToString()
            Return strVersion
        End Function
    End Class

    Public Class IniClass
        ' "" when the file, the section or the key is missing.
        Public Shared Function GetIniSectionKey(ByVal strSection As String, ByVal strKey As String, ByVal strFile As String) As String
            If Not File.Exists(strFile) Then Return ""
            Dim strCurrent = ""
            For Each strLine In File.ReadAllLines(strFile)
                strLine = strLine.Trim()
                Dim intIndex = strLine.IndexOf("="c)
                If strLine.StartsWith("[") AndAlso strLine.EndsWith("]") Then
                    strCurrent = strLine.Substring(1, strLine.Length - 2)
                ElseIf intIndex > 0 AndAlso String.Compare(strCurrent, strSection, True) = 0 AndAlso
                        String.Compare(strLine.Substring(0, intIndex).Trim(), strKey, True) = 0 Then
                    Return strLine.Substring(intIndex + 1).Trim()
                End If
            Next
            Return ""
        End Function
    End Class

    Public Class LanguageInfo
        Public LangName As String
    End Class

    Public Class LanguageInterface
        Public ReadOnly CurrentLanguage As New LanguageInfo

        ' The language file of the culture's name, en-US when there is none.
        Public Shared Function Instance(ByVal culture As Globalization.CultureInfo) As LanguageInterface
            Dim lang As New LanguageInterface
            lang.CurrentLanguage.LangName = culture.Name
            If Not File.Exists(lang.LanguageFile) Then lang.CurrentLanguage.LangName = "en-US"
            Return lang
        End Function

        Private ReadOnly Property LanguageFile As String
            Get
                Return Path.Combine(Folder.AppFolder, "Language", CurrentLanguage.LangName & ".ini")
            End Get
        End Property

        Public Function GetString(ByVal strKey As String) As String
            Return IniClass.GetIniSectionKey("Language", strKey, LanguageFile)
        End Function
    End Class

    Public Class Common
        Public Shared Function GetOsType() As String
            Return My.Computer.Info.OSFullName
        End Function

        Public Shared Function GetPCMemory() As String
            Return My.Computer.Info.TotalPhysicalMemory \ 1048576 & "MB"
        End Function

        Public Shared Function GetPCVirtualMemory() As String
            Return My.Computer.Info.TotalVirtualMemory \ 1048576 & "MB"
        End Function

        ' The main program's version is of the 3.0 line.
        Public Shared Function VerIs30() As Boolean
            Dim strVersion = Folder.GetMainSoftVersion()
            Return CompareVer(strVersion, "3.0") >= 0 AndAlso CompareVer(strVersion, "3.1") < 0
        End Function

        ' Dotted versions compared part by part as numbers: -1, 0 or 1.
        Public Shared Function CompareVer(ByVal strVer1 As String, ByVal strVer2 As String) As Integer
            Dim arrVer1 = strVer1.Split("."c), arrVer2 = strVer2.Split("."c)
            For i As Integer = 0 To Math.Max(arrVer1.Length, arrVer2.Length) - 1
                Dim intCompare = If(i < arrVer1.Length, Val(arrVer1(i)), 0).CompareTo(If(i < arrVer2.Length, Val(arrVer2(i)), 0))
                If intCompare <> 0 Then Return intCompare
            Next
            Return 0
        End Function

        ' Opens the url in the system browser, by xdg-open: Mono does not hand a URL on to it itself.
        ' A failure is logged, not thrown.
        Public Shared Sub OpenExplorer(ByVal strUrl As String)
            Try
                Process.Start("xdg-open", """" & strUrl & """")
            Catch ex As Exception
                LogException(ex.ToString, "OpenExplorer")
            End Try
        End Sub

        Public Shared Sub LogException(ByVal strText As String, ByVal strTag As String)
            File.AppendAllText(Path.Combine(Folder.AppFolder, "Exception.log"), String.Format("{0:yyyy-MM-dd HH:mm:ss} [{1}] {2}{3}", Now, strTag, strText, vbCrLf))
        End Sub
    End Class

    Public Class Utility
        ' AES with zero padding; the text's UTF-8 byte count tells the reader where it ends.
        Private Shared Function CreateCipher() As SymmetricAlgorithm
            Dim cipher As SymmetricAlgorithm = Aes.Create()
            cipher.Key = Text.Encoding.ASCII.GetBytes("quameVikFeedback")
            cipher.IV = cipher.Key
            cipher.Padding = PaddingMode.Zeros
            Return cipher
        End Function

        ' The cipher of the text as hex, so that it passes in a URL; intLen gets its byte count.
        Public Shared Function EncryptToArray(ByVal strText As String, ByRef intLen As Integer) As String
            Dim arrData = Text.Encoding.UTF8.GetBytes(strText)
            intLen = arrData.Length
            Using cipher = CreateCipher()
                Return BitConverter.ToString(cipher.CreateEncryptor().TransformFinalBlock(arrData, 0, intLen)).Replace("-", "")
            End Using
        End Function

        Public Shared Function DecryptFromArray(ByVal strHex As String, ByVal intLen As Integer) As String
            Dim arrData(strHex.Length \ 2 - 1) As Byte
            For i As Integer = 0 To arrData.Length - 1
                arrData(i) = Convert.ToByte(strHex.Substring(i * 2, 2), 16)
            Next
            Using cipher = CreateCipher()
                Return Text.Encoding.UTF8.GetString(cipher.CreateDecryptor().TransformFinalBlock(arrData, 0, arrData.Length), 0, intLen)
            End Using
        End Function
    End Class

End Namespace
