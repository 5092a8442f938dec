' Stand-in for the maker's quameVik.CoreReses library: the skin that the Feedback window draws with.
' A skin is a folder Skin\<name> beside the program, named by Config.ini [Setting] Skin.
Imports System.Drawing.Drawing2D
Imports System.Globalization
Imports System.Resources
Imports quameVik.CoreFoundation

Namespace CoreReses

    Public Class Skin
        Private Shared mInstance As Skin
        Private mSkinName As String
        Private ReadOnly mBitmaps As New List(Of Tuple(Of String, ResourceManager, CultureInfo, Bitmap))

        Public Shared Function Instance() As Skin
            If mInstance Is Nothing Then
                mInstance = New Skin()
                mInstance.GetSkin(False)
            End If
            Return mInstance
        End Function

        ' Reads the skin's name; on a reload every bitmap handed out is redrawn in place from the new skin.
        Public Sub GetSkin(ByVal blnReload As Boolean)
            mSkinName = IniClass.GetIniSectionKey("Setting", "Skin", Folder.ConfigIniFile)
            If Not blnReload Then Return
            For Each item In mBitmaps
                Using img = LoadImage(item.Item1, item.Item2, item.Item3), g = Graphics.FromImage(item.Item4)
                    g.CompositingMode = CompositingMode.SourceCopy
                    g.DrawImage(img, New Rectangle(Point.Empty, item.Item4.Size))
                End Using
            Next
        End Sub

        Public Function GetSkinBitmap(ByVal strName As String, ByVal manager As ResourceManager, ByVal dict As Dictionary(Of String, Object), ByVal culture As CultureInfo) As Object
            If Not dict.ContainsKey(strName) Then
                Using img = LoadImage(strName, manager, culture)
                    Dim bmp As New Bitmap(img)
                    mBitmaps.Add(Tuple.Create(strName, manager, culture, bmp))
                    dict(strName) = bmp
                End Using
            End If
            Return dict(strName)
        End Function

        ' The skin's image of that name, else the built-in resource.
        Private Function LoadImage(ByVal strName As String, ByVal manager As ResourceManager, ByVal culture As CultureInfo) As Image
            Dim strFile = Path.Combine(Folder.AppFolder, "Skin", mSkinName, strName & ".png")
            If mSkinName.Length > 0 AndAlso File.Exists(strFile) Then Return New Bitmap(strFile)
            Return CType(manager.GetObject(strName, culture), Image)
        End Function
    End Class

End Namespace
