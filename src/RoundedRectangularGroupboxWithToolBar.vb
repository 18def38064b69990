Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D

''' <summary>
''' A container drawn as a rounded rectangle with a drop shadow: a toolbar band ToolbarWidth high
''' across the top holding the Text, an interior gradient below it and a border BorderWidth wide.
''' </summary>
Public Class RoundedRectangularGroupboxWithToolBar
    Inherits Panel

    Public Property BorderWidth As Integer
    Public Property ShadowColor As Color
    Public Property ToolbarWidth As Integer

    Private m_ColorScheme As EnmColorScheme
    Private m_ToolbarTopColor, m_ToolbarBottomColor, m_TextColor, m_InteriorTopColor, m_InteriorBottomColor As Color

    Public Sub New()
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint Or ControlStyles.SupportsTransparentBackColor, True)
        BackColor = Color.Transparent
        BorderWidth = 6
        ToolbarWidth = 30
        ColorScheme = EnmColorScheme.Green
    End Sub

    ''' <summary>
    ''' Setting the scheme loads its colours (ShadowColor included; set it afterwards to change it).
    ''' </summary>
    Public Property ColorScheme As EnmColorScheme
        Get
            Return m_ColorScheme
        End Get
        Set(ByVal value As EnmColorScheme)
            m_ColorScheme = value
            m_ToolbarTopColor = Color.FromArgb(225, 225, 183)
            m_ToolbarBottomColor = Color.FromArgb(167, 168, 127)
            m_TextColor = Color.Black
            m_InteriorTopColor = Color.FromArgb(245, 243, 219)
            m_InteriorBottomColor = Color.FromArgb(214, 209, 153)
            ShadowColor = Color.FromArgb(142, 143, 116)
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
        Const shadow As Integer = 4
        Const radius As Integer = 12
        Dim g As Graphics = e.Graphics
        Dim w As Integer = Math.Max(BorderWidth, 1)
        Dim box As New Rectangle(0, 0, Width - shadow - 1, Height - shadow - 1)
        Dim bar As Integer = Math.Max(ToolbarWidth, w)
        If box.Width <= 2 * radius OrElse box.Height <= bar + 2 * radius Then Return

        g.SmoothingMode = SmoothingMode.AntiAlias
        Using path As GraphicsPath = RoundedPath(New Rectangle(shadow, shadow, box.Width, box.Height), radius)
            Using brush As New SolidBrush(ShadowColor)
                g.FillPath(brush, path)
            End Using
        End Using
        ' The border is the outline filled in the bottom toolbar colour; the toolbar band and the
        ' interior are painted over it.
        Using path As GraphicsPath = RoundedPath(box, radius)
            Using brush As New SolidBrush(m_ToolbarBottomColor)
                g.FillPath(brush, path)
            End Using
            Dim saved As Region = g.Clip
            g.SetClip(path, CombineMode.Intersect)
            Using brush As New LinearGradientBrush(New Rectangle(0, -1, Width, bar + 2), m_ToolbarTopColor, m_ToolbarBottomColor, LinearGradientMode.Vertical)
                g.FillRectangle(brush, New Rectangle(0, 0, Width, bar))
            End Using
            g.Clip = saved
        End Using

        Dim interior As New Rectangle(w, bar, box.Width - 2 * w, box.Height - bar - w)
        Using path As GraphicsPath = RoundedPath(interior, radius \ 2)
            Using brush As New LinearGradientBrush(New Rectangle(interior.X, interior.Y - 1, interior.Width + 1, interior.Height + 2), m_InteriorTopColor, m_InteriorBottomColor, LinearGradientMode.Vertical)
                g.FillPath(brush, path)
            End Using
        End Using

        Using format As New StringFormat
            format.LineAlignment = StringAlignment.Center
            format.Trimming = StringTrimming.EllipsisCharacter
            format.FormatFlags = StringFormatFlags.NoWrap
            Using brush As New SolidBrush(m_TextColor)
                g.DrawString(Text, Font, brush, New RectangleF(radius, 0, box.Width - 2 * radius, bar), format)
            End Using
        End Using
    End Sub

    Private Shared Function RoundedPath(ByVal r As Rectangle, ByVal radius As Integer) As GraphicsPath
        Dim d As Integer = 2 * radius
        Dim path As New GraphicsPath
        path.AddArc(r.X, r.Y, d, d, 180, 90)
        path.AddArc(r.Right - d, r.Y, d, d, 270, 90)
        path.AddArc(r.Right - d, r.Bottom - d, d, d, 0, 90)
        path.AddArc(r.X, r.Bottom - d, d, d, 90, 90)
        path.CloseFigure()
        Return path
    End Function

End Class
