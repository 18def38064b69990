Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D

''' <summary>
''' Colour sets of the painted controls (ElongatedButton, GroupBoxWithChamfer,
''' RoundedRectangularGroupboxWithToolBar).
''' </summary>
Public Enum EnmColorScheme
    Green
End Enum

''' <summary>
''' A container drawn as a box whose top right corner is cut off: a header band in a vertical
''' gradient holding the Text, an interior in a second gradient and a border BorderWidth wide.
''' </summary>
Public Class GroupBoxWithChamfer
    Inherits Panel

    Public Property BorderWidth As Integer
    Public Property GradientTopColor As Color
    Public Property GradientBottomColor As Color
    Public Property HeaderTextColor As Color
    Public Property InteriorGradientTopColor As Color
    Public Property InteriorGradientBottomColor As Color

    Private m_ColorScheme As EnmColorScheme

    Public Sub New()
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint Or ControlStyles.SupportsTransparentBackColor, True)
        BackColor = Color.Transparent
        BorderWidth = 6
        ColorScheme = EnmColorScheme.Green
    End Sub

    ''' <summary>
    ''' Setting the scheme loads its colours; colours set afterwards override them.
    ''' </summary>
    Public Property ColorScheme As EnmColorScheme
        Get
            Return m_ColorScheme
        End Get
        Set(ByVal value As EnmColorScheme)
            m_ColorScheme = value
            GradientTopColor = Color.FromArgb(225, 225, 183)
            GradientBottomColor = Color.FromArgb(167, 168, 127)
            HeaderTextColor = Color.Black
            InteriorGradientTopColor = Color.FromArgb(245, 243, 219)
            InteriorGradientBottomColor = Color.FromArgb(214, 209, 153)
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
        Invalidate()
        MyBase.OnTextChanged(e)
    End Sub

    ''' <summary>
    ''' The whole drawing is done as background, so children with a transparent BackColor show it.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        MyBase.OnPaintBackground(e)
        Dim g As Graphics = e.Graphics
        Dim w As Integer = Math.Max(BorderWidth, 1)
        Dim outer As New Rectangle(0, 0, Width - 1, Height - 1)
        Dim headerHeight As Integer = Font.Height + 6
        If outer.Width <= 2 * w OrElse outer.Height <= headerHeight + w Then Return
        Dim chamfer As Integer = headerHeight

        g.SmoothingMode = SmoothingMode.AntiAlias
        ' The border is the outline filled in the bottom header colour; the header band over it
        ' takes the header gradient.
        Using shape As GraphicsPath = ChamferPath(outer, chamfer, outer.Bottom)
            Using brush As New SolidBrush(GradientBottomColor)
                g.FillPath(brush, shape)
            End Using
        End Using
        Using header As GraphicsPath = ChamferPath(outer, chamfer, headerHeight)
            Using brush As New LinearGradientBrush(New Rectangle(0, -1, Width, headerHeight + 2), GradientTopColor, GradientBottomColor, LinearGradientMode.Vertical)
                g.FillPath(brush, header)
            End Using
        End Using

        Dim interior As New Rectangle(w, headerHeight, Width - 2 * w - 1, Height - headerHeight - w - 1)
        Using brush As New LinearGradientBrush(New Rectangle(interior.X, interior.Y - 1, interior.Width + 1, interior.Height + 2), InteriorGradientTopColor, InteriorGradientBottomColor, LinearGradientMode.Vertical)
            g.FillRectangle(brush, interior)
        End Using

        Using format As New StringFormat
            format.LineAlignment = StringAlignment.Center
            format.Trimming = StringTrimming.EllipsisCharacter
            format.FormatFlags = StringFormatFlags.NoWrap
            Using brush As New SolidBrush(HeaderTextColor)
                g.DrawString(Text, Font, brush, New RectangleF(w + 2, 0, Width - chamfer - w - 2, headerHeight), format)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' The outline from the top down to the given bottom, its top right corner cut at 45 degrees.
    ''' </summary>
    Private Shared Function ChamferPath(ByVal r As Rectangle, ByVal chamfer As Integer, ByVal bottom As Integer) As GraphicsPath
        Dim path As New GraphicsPath
        path.AddPolygon(New Point() {New Point(r.Left, r.Top), New Point(r.Right - chamfer, r.Top), New Point(r.Right, r.Top + chamfer), New Point(r.Right, bottom), New Point(r.Left, bottom)})
        Return path
    End Function

End Class
