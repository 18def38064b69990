' Stand-in for the MACTrackBar slider library (EConTech.Windows.MACUI.MACTrackBar and MACTrackBarLib):
' a self-painted slider with the properties and events the forms use.
Namespace Global.EConTech.Windows.MACUI
    Public Class MACTrackBar
        Inherits Control

        ' Raised only when the user moves the slider (mouse or keyboard), never when Value is set in code.
        Public Event Scroll(ByVal sender As Object, ByVal e As EventArgs)
        ' Raised on every change of Value, from code or from the user.
        Public Event ValueChanged(ByVal sender As Object, ByVal value As Decimal)

        Private mValue As Integer
        Private mMinimum As Integer
        Private mMaximum As Integer = 10
        Private mTickFrequency As Integer = 1
        Private mTrackLineHeight As Integer = 3
        Private mTrackerColor As Color = SystemColors.Highlight
        Private dragging As Boolean

        Public Property Orientation As Orientation = Orientation.Horizontal
        Public Property SmallChange As Integer = 1
        Public Property LargeChange As Integer = 5
        Public Property IndentWidth As Integer
        Public Property IndentHeight As Integer
        Public Property TickStyle As TickStyle = TickStyle.BottomRight
        Public Property TextTickStyle As TickStyle = TickStyle.None
        Public Property TickHeight As Integer = 4
        Public Property TickColor As Color = SystemColors.ControlDark
        Public Property TrackLineColor As Color = SystemColors.ControlDarkDark
        Public Property BorderColor As Color = SystemColors.ActiveBorder
        Public Property TrackerSize As Size = New Size(8, 16)

        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        End Sub

        Public Property Value As Integer
            Get
                Return mValue
            End Get
            Set(ByVal value As Integer)
                value = MACTrackBarLib.TrackGeometry.Clamp(value, mMinimum, mMaximum)
                If value <> mValue Then
                    mValue = value
                    Invalidate()
                    RaiseEvent ValueChanged(Me, value)
                End If
            End Set
        End Property

        Public Property Minimum As Integer
            Get
                Return mMinimum
            End Get
            Set(ByVal value As Integer)
                mMinimum = value
                If mMaximum < value Then mMaximum = value
                Me.Value = mValue
                Invalidate()
            End Set
        End Property

        Public Property Maximum As Integer
            Get
                Return mMaximum
            End Get
            Set(ByVal value As Integer)
                mMaximum = value
                If mMinimum > value Then mMinimum = value
                Me.Value = mValue
                Invalidate()
            End Set
        End Property

        Public Property TickFrequency As Integer
            Get
                Return mTickFrequency
            End Get
            Set(ByVal value As Integer)
                mTickFrequency = value
                Invalidate()
            End Set
        End Property

        Public Property TrackLineHeight As Integer
            Get
                Return mTrackLineHeight
            End Get
            Set(ByVal value As Integer)
                mTrackLineHeight = value
                Invalidate()
            End Set
        End Property

        Public Property TrackerColor As Color
            Get
                Return mTrackerColor
            End Get
            Set(ByVal value As Color)
                mTrackerColor = value
                Invalidate()
            End Set
        End Property

        ' Geometry along the track: the thumb's centre runs from FirstPos (Minimum) to LastPos
        ' (Maximum); a vertical slider has Minimum at the bottom.
        Private ReadOnly Property Horizontal As Boolean
            Get
                Return Orientation = Orientation.Horizontal
            End Get
        End Property
        Private ReadOnly Property ThumbAlong As Integer
            Get
                Return If(Horizontal, TrackerSize.Width, TrackerSize.Height)
            End Get
        End Property
        Private ReadOnly Property FirstPos As Integer
            Get
                Return If(Horizontal, IndentWidth, IndentHeight) + ThumbAlong \ 2
            End Get
        End Property
        Private ReadOnly Property LastPos As Integer
            Get
                Return Math.Max(FirstPos, If(Horizontal, Width - IndentWidth, Height - IndentHeight) - ThumbAlong \ 2 - 1)
            End Get
        End Property

        Private Function PositionOf(ByVal v As Integer) As Integer
            Dim offset As Integer = MACTrackBarLib.TrackGeometry.ValueToOffset(v, mMinimum, mMaximum, LastPos - FirstPos)
            Return If(Horizontal, FirstPos + offset, LastPos - offset)
        End Function

        Private Function ValueAt(ByVal p As Point) As Integer
            Dim offset As Integer = If(Horizontal, p.X - FirstPos, LastPos - p.Y)
            Return MACTrackBarLib.TrackGeometry.OffsetToValue(offset, mMinimum, mMaximum, LastPos - FirstPos)
        End Function

        ' A rectangle given along / across the track, turned for a vertical slider.
        Private Function Place(ByVal along As Integer, ByVal across As Integer, ByVal alongSize As Integer, ByVal acrossSize As Integer) As Rectangle
            Return If(Horizontal, New Rectangle(along, across, alongSize, acrossSize), New Rectangle(across, along, acrossSize, alongSize))
        End Function

        ' A user move: Value changes (ValueChanged) and Scroll follows.
        Private Sub MoveByUser(ByVal v As Integer)
            Dim before As Integer = mValue
            Value = v
            If mValue <> before Then RaiseEvent Scroll(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            Dim cross As Integer = If(Horizontal, Height, Width)
            Dim indentAcross As Integer = If(Horizontal, IndentHeight, IndentWidth)
            Dim middle As Integer = cross \ 2
            Using b As New SolidBrush(TrackLineColor)
                g.FillRectangle(b, Place(FirstPos, middle - mTrackLineHeight \ 2, LastPos - FirstPos + 1, mTrackLineHeight))
            End Using
            ' Ticks every TickFrequency, drawn only while they stay at least 2 pixels apart.
            If mTickFrequency > 0 AndAlso (mMaximum - mMinimum) \ mTickFrequency <= (LastPos - FirstPos) \ 2 Then
                Using pen As New Pen(TickColor), textBrush As New SolidBrush(ForeColor)
                    For v As Integer = mMinimum To mMaximum Step mTickFrequency
                        Dim pos As Integer = PositionOf(v)
                        If TickStyle = TickStyle.TopLeft OrElse TickStyle = TickStyle.Both Then
                            Dim r As Rectangle = Place(pos, indentAcross, 0, TickHeight)
                            g.DrawLine(pen, r.Left, r.Top, r.Right, r.Bottom)
                        End If
                        If TickStyle = TickStyle.BottomRight OrElse TickStyle = TickStyle.Both Then
                            Dim r As Rectangle = Place(pos, cross - indentAcross - TickHeight - 1, 0, TickHeight)
                            g.DrawLine(pen, r.Left, r.Top, r.Right, r.Bottom)
                        End If
                        If TextTickStyle <> TickStyle.None Then
                            Dim text As String = CStr(v)
                            Dim size As SizeF = g.MeasureString(text, Font)
                            Dim topLeft As PointF = If(Horizontal, New PointF(Math.Min(Math.Max(0, pos - size.Width / 2), Width - size.Width), indentAcross), New PointF(indentAcross, Math.Min(Math.Max(0, pos - size.Height / 2), Height - size.Height)))
                            If TextTickStyle <> TickStyle.BottomRight Then g.DrawString(text, Font, textBrush, topLeft)
                            If TextTickStyle <> TickStyle.TopLeft Then
                                If Horizontal Then topLeft.Y = cross - indentAcross - size.Height Else topLeft.X = cross - indentAcross - size.Width
                                g.DrawString(text, Font, textBrush, topLeft)
                            End If
                        End If
                    Next
                End Using
            End If
            Dim thumbAcross As Integer = If(Horizontal, TrackerSize.Height, TrackerSize.Width)
            Dim thumb As Rectangle = Place(PositionOf(mValue) - ThumbAlong \ 2, middle - thumbAcross \ 2, ThumbAlong, thumbAcross)
            Using b As New SolidBrush(If(Enabled, mTrackerColor, SystemColors.ControlDark)), pen As New Pen(BorderColor)
                g.FillRectangle(b, thumb)
                g.DrawRectangle(pen, thumb)
            End Using
            If Focused AndAlso ShowFocusCues Then ControlPaint.DrawFocusRectangle(g, ClientRectangle)
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            If e.Button = MouseButtons.Left Then
                Focus()
                dragging = True
                MoveByUser(ValueAt(e.Location))
            End If
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            If dragging Then MoveByUser(ValueAt(e.Location))
            MyBase.OnMouseMove(e)
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            dragging = False
            MyBase.OnMouseUp(e)
        End Sub

        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            Select Case keyData
                Case Keys.Left, Keys.Right, Keys.Up, Keys.Down
                    Return True
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            Select Case e.KeyCode
                Case Keys.Left, Keys.Down
                    MoveByUser(mValue - SmallChange)
                Case Keys.Right, Keys.Up
                    MoveByUser(mValue + SmallChange)
                Case Keys.PageDown
                    MoveByUser(mValue - LargeChange)
                Case Keys.PageUp
                    MoveByUser(mValue + LargeChange)
                Case Keys.Home
                    MoveByUser(mMinimum)
                Case Keys.End
                    MoveByUser(mMaximum)
            End Select
            MyBase.OnKeyDown(e)
        End Sub

        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            Invalidate()
            MyBase.OnGotFocus(e)
        End Sub

        Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
            Invalidate()
            MyBase.OnLostFocus(e)
        End Sub
    End Class
End Namespace

Namespace Global.MACTrackBarLib
    ''' <summary>Value / pixel mapping along a slider's track.</summary>
    Public NotInheritable Class TrackGeometry
        Private Sub New()
        End Sub

        Public Shared Function Clamp(ByVal value As Integer, ByVal minimum As Integer, ByVal maximum As Integer) As Integer
            Return Math.Min(Math.Max(value, minimum), maximum)
        End Function

        ''' <summary>Pixels from the track's start for a value, the track being span pixels long.</summary>
        Public Shared Function ValueToOffset(ByVal value As Integer, ByVal minimum As Integer, ByVal maximum As Integer, ByVal span As Integer) As Integer
            If maximum <= minimum Then Return 0
            Return CInt(CLng(value - minimum) * span \ (CLng(maximum) - minimum))
        End Function

        ''' <summary>The value nearest to a pixel offset from the track's start, within minimum..maximum.</summary>
        Public Shared Function OffsetToValue(ByVal offset As Integer, ByVal minimum As Integer, ByVal maximum As Integer, ByVal span As Integer) As Integer
            If span <= 0 Then Return minimum
            Return Clamp(minimum + CInt(Math.Round(offset * (CDbl(maximum) - minimum) / span)), minimum, maximum)
        End Function
    End Class
End Namespace
