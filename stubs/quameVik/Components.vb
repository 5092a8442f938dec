' Stand-in for the maker's quameVik.Components library: the skinned form and button that the
' Feedback window is built from.
Imports System.Drawing.Drawing2D
Imports quameVik.CoreFoundation

Namespace Components

    Public Enum ImageState
        Normal
        Hover
    End Enum

    Friend Module tbPainter
        ' Draws the src part of img into dest, sliced by strSplit ("left,top,right,bottom"): the
        ' corners keep their size, the edges and the middle stretch.
        Friend Sub DrawSplit(ByVal g As Graphics, ByVal img As Image, ByVal src As Rectangle, ByVal strSplit As String, ByVal dest As Rectangle)
            Dim s = Array.ConvertAll(strSplit.Split(","c), Function(v) CInt(v))
            Dim sx = {src.Left, src.Left + s(0), src.Right - s(2), src.Right}, sy = {src.Top, src.Top + s(1), src.Bottom - s(3), src.Bottom}
            Dim dx = {dest.Left, dest.Left + s(0), dest.Right - s(2), dest.Right}, dy = {dest.Top, dest.Top + s(1), dest.Bottom - s(3), dest.Bottom}
            For i As Integer = 0 To 2
                For j As Integer = 0 To 2
                    ' By its corner points: libgdiplus leaves a rectangle that is stretched on one axis only unstretched.
                    Dim points = {New Point(dx(i), dy(j)), New Point(dx(i + 1), dy(j)), New Point(dx(i), dy(j + 1))}
                    g.DrawImage(img, points, Rectangle.FromLTRB(sx(i), sy(j), sx(i + 1), sy(j + 1)), GraphicsUnit.Pixel)
                Next
            Next
        End Sub
    End Module

    Public Class tbBaseGuiForm
        Inherits Form

        Public tbGuiBackground As Image
        Public tbSplit As String = "0,0,0,0"
        Public FilletRadius As Integer
        Public tbShowTitleOnForm, tbAutoSetFormSize, CanResize As Boolean
        Public Language As LanguageInterface

        Public Sub New()
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
            Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        End Sub

        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            Me.InitControls()
            Me.SetInterface()
            MyBase.OnLoad(e)
        End Sub

        Protected Overridable Sub InitControls()
            If Me.Controls.ContainsKey("btn_close") Then AddHandler Me.Controls("btn_close").Click, Sub() Me.Close()
        End Sub

        Protected Overridable Sub SetInterface()
        End Sub

        ' Repaints the form and its controls, after the skin's bitmaps have changed.
        Public Sub OverridSkin()
            Me.Refresh()
        End Sub

        Protected Overrides Sub OnSizeChanged(ByVal e As EventArgs)
            MyBase.OnSizeChanged(e)
            If FilletRadius <= 0 Then Return
            Dim d = FilletRadius * 2
            Using path As New GraphicsPath()
                path.AddArc(0, 0, d, d, 180, 90)
                path.AddArc(Width - d, 0, d, d, 270, 90)
                path.AddArc(Width - d, Height - d, d, d, 0, 90)
                path.AddArc(0, Height - d, d, d, 90, 90)
                Me.Region = New Region(path)
            End Using
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            If tbGuiBackground IsNot Nothing Then DrawSplit(e.Graphics, tbGuiBackground, New Rectangle(Point.Empty, tbGuiBackground.Size), tbSplit, ClientRectangle)
            If tbShowTitleOnForm Then TextRenderer.DrawText(e.Graphics, Text, Font, New Rectangle(10, 0, Width - 20, CInt(tbSplit.Split(","c)(1))), ForeColor, TextFormatFlags.VerticalCenter)
            MyBase.OnPaint(e)
        End Sub
    End Class

    Public Class tbButton
        Inherits Button

        Private mState As ImageState = ImageState.Normal
        Public BindingForm As Form
        Public tbBackgroundImage, tbIconImage, tbIconMouseDown, tbIconMouseHover, tbIconMouseLeave, tbIconReadOnly, tbImageMouseDown, tbImageMouseHover, tbImageMouseLeave As Image
        Public tbBackgroundImageState, tbIconImageState As ImageState
        Public Selectable, tbAdriftIconWhenHover, tbAutoSize, tbAutoSizeEx, tbEndEllipsis, tbIconHoldPlace, tbIconMore, tbReadOnly, tbReadOnlyText, tbShadow, tbShowNew, tbShowToolTipOnButton As Boolean
        Public tbBadgeNumber, tbIconPlaceText, tbTextMouseDownPlace As Integer
        Public tbBadgeNumberOffset, tbShadowOffset As Point
        Public tbShadowColor, tbTextColor, tbTextColorDisable, tbTextColorDown, tbTextColorHover, tbToolTipColor As Color
        Public tbIconImageAlign, tbTextAlign, tbToolTipTextAlign As ContentAlignment
        Public tbSplit As String = "0,0,0,0"
        Public tbText, tbToolTip As String
        Public tbToolTipFont As Font

        Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
            mState = ImageState.Hover
            Me.Invalidate()
            MyBase.OnMouseEnter(e)
        End Sub

        Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
            mState = ImageState.Normal
            Me.Invalidate()
            MyBase.OnMouseLeave(e)
        End Sub

        ' tbBackgroundImage holds a frame for each state up to tbBackgroundImageState, side by side.
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            If tbBackgroundImage IsNot Nothing Then
                Dim intWidth = tbBackgroundImage.Width \ (tbBackgroundImageState + 1)
                Dim src As New Rectangle(intWidth * Math.Min(mState, tbBackgroundImageState), 0, intWidth, tbBackgroundImage.Height)
                DrawSplit(e.Graphics, tbBackgroundImage, src, tbSplit, ClientRectangle)
            End If
            TextRenderer.DrawText(e.Graphics, tbText, Font, ClientRectangle, tbTextColor)
        End Sub
    End Class

End Namespace
