Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D

''' <summary>
''' A clickable button drawn as an elongated shape with rounded ends: a vertical gradient
''' background, a border and its Text. Pressed and disabled states use their own colours.
''' </summary>
Public Class ElongatedButton
    Inherits Control

    ''' <summary>
    ''' The two ends of the normal fill gradient, top to bottom; a pressed button draws them
    ''' swapped.
    ''' </summary>
    Public Property BackgroundTopColor As Color
    Public Property BackgroundBottomColor As Color
    ''' <summary>
    ''' These colour only the inner outline, while the outer outline always uses DefaultBorderColor.
    ''' </summary>
    Public Property BorderTopColor As Color
    Public Property BorderBottomColor As Color
    Public Property DefaultBorderColor As Color
    ''' <summary>
    ''' Used for the fill and text whenever Enabled is False, whatever the mouse state.
    ''' </summary>
    Public Property DisabledTopColor As Color
    Public Property DisbaledBottomColor As Color
    Public Property FontColor As Color
    Public Property PressedFontColor As Color
    Public Property DisabledFontColor As Color

    Private m_ColorScheme As EnmColorScheme
    ''' <summary>
    ''' Set only by a left-button press, and cleared by any mouse-up or by the pointer leaving the
    ''' control.
    ''' </summary>
    Private m_Pressed As Boolean

    Public Sub New()
        ' UserPaint with double buffering makes OnPaint draw the whole surface without flicker,
        ' and ResizeRedraw repaints it on every resize; SupportsTransparentBackColor is what
        ' allows the Transparent BackColor set next.
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint Or ControlStyles.SupportsTransparentBackColor, True)
        BackColor = Color.Transparent
        ' Assigned through the property so its setter loads the colours and invalidates.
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
            BackgroundTopColor = Color.FromArgb(230, 233, 208)
            BackgroundBottomColor = Color.FromArgb(193, 201, 140)
            BorderTopColor = Color.FromArgb(193, 201, 140)
            BorderBottomColor = Color.FromArgb(230, 233, 208)
            DefaultBorderColor = Color.FromArgb(167, 168, 127)
            DisabledTopColor = Color.FromArgb(241, 236, 212)
            DisbaledBottomColor = Color.FromArgb(216, 198, 159)
            FontColor = Color.FromArgb(105, 110, 26)
            PressedFontColor = Color.Black
            DisabledFontColor = Color.FromArgb(156, 147, 113)
            ' Repaints so the new colours show at once.
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        ' Only the left button gives the pressed look.
        If e.Button = MouseButtons.Left Then
            m_Pressed = True
            Invalidate()
        End If
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        m_Pressed = False
        Invalidate()
        MyBase.OnMouseUp(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        ' Dragging out of the control while the button is held releases the pressed look, even
        ' though no mouse-up has come yet.
        m_Pressed = False
        Invalidate()
        MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
        Invalidate()
        MyBase.OnTextChanged(e)
    End Sub

    Protected Overrides Sub OnEnabledChanged(ByVal e As EventArgs)
        Invalidate()
        MyBase.OnEnabledChanged(e)
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        ' One pixel is taken off each size so the outline's right and bottom edges stay inside the
        ' client area; below 2 pixels nothing is drawn.
        Dim rect As New Rectangle(0, 0, Width - 1, Height - 1)
        If rect.Width < 2 OrElse rect.Height < 2 Then Return
        Dim topColor, bottomColor, textColor As Color
        ' Disabled is tested first, so a disabled button never shows the pressed colours.
        If Not Enabled Then
            topColor = DisabledTopColor
            bottomColor = DisbaledBottomColor
            textColor = DisabledFontColor
        ElseIf m_Pressed Then
            ' Swapping the gradient ends makes the pressed face darker at the top.
            topColor = BackgroundBottomColor
            bottomColor = BackgroundTopColor
            textColor = PressedFontColor
        Else
            topColor = BackgroundTopColor
            bottomColor = BackgroundBottomColor
            textColor = FontColor
        End If

        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        Using path As GraphicsPath = ElongatedPath(rect)
            Using brush As New LinearGradientBrush(rect, topColor, bottomColor, LinearGradientMode.Vertical)
                e.Graphics.FillPath(brush, path)
            End Using
            Using pen As New Pen(DefaultBorderColor)
                e.Graphics.DrawPath(pen, path)
            End Using
        End Using
        ' A second, inner outline in the border gradient gives the relief.
        Dim inner As New Rectangle(1, 1, Width - 3, Height - 3)
        ' The inner outline sits one pixel inside the outer one; for a 100x30 control the outer
        ' rect is 99x29 and the inner one 97x27.
        If inner.Width >= 2 AndAlso inner.Height >= 2 Then
            Using path As GraphicsPath = ElongatedPath(inner)
                ' The gradient spans the outer rect, so its colours line up with the fill rather
                ' than restarting on the smaller inner shape.
                Using brush As New LinearGradientBrush(rect, BorderTopColor, BorderBottomColor, LinearGradientMode.Vertical)
                    Using pen As New Pen(brush)
                        e.Graphics.DrawPath(pen, path)
                    End Using
                End Using
            End Using
        End If

        Using format As New StringFormat
            format.Alignment = StringAlignment.Center
            format.LineAlignment = StringAlignment.Center
            ' Text stays on one line, centred in the full client area rather than in the shape.
            format.FormatFlags = StringFormatFlags.NoWrap
            Using brush As New SolidBrush(textColor)
                e.Graphics.DrawString(Text, Font, brush, New RectangleF(0, 0, Width, Height), format)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' The outline: straight top and bottom edges joined by half circles at both ends.
    ''' </summary>
    Private Shared Function ElongatedPath(ByVal rect As Rectangle) As GraphicsPath
        ' d is the diameter of both end arcs: for a 99x29 rect, d is 29, with the left arc at x 0
        ' and the right one at x 70. If the rect is taller than wide, d is the width and the two
        ' arcs coincide as a circle at the top.
        Dim d As Integer = Math.Min(rect.Height, rect.Width)
        Dim path As New GraphicsPath
        ' Angles run clockwise from the right, so this arc goes from the bottom through the left
        ' to the top; AddArc then joins it to the next arc with the straight top edge.
        path.AddArc(rect.X, rect.Y, d, d, 90, 180)
        path.AddArc(rect.Right - d, rect.Y, d, d, 270, 180)
        ' Closing draws the straight bottom edge back to the first arc's start.
        path.CloseFigure()
        Return path
    End Function

End Class
