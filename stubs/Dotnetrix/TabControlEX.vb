' Stand-in for the Dotnetrix tab control library (Dotnetrix.Controls): a TabControl that asks before the
' selected tab changes and, without visual styles, draws its tabs with the colours the forms give it.
Namespace Global.Dotnetrix.Controls
    Public Class TabControlEX
        Inherits TabControl

        ' Raised before another tab is selected, by the user or from code; Cancel keeps the current tab.
        Public Event SelectedIndexChanging(ByVal sender As Object, ByVal e As TabPageChangeEventArgs)

        Private mAppearance As TabAppearanceEX
        Private mUseVisualStyles As Boolean = True
        Private hotIndex As Integer = -1

        ' The pages are always held in Controls from the start; the setting is kept for the designer code.
        Public Property AutoLoadTabPages As Boolean
        Public Property HotColor As Color = SystemColors.ControlLight
        Public Property SelectedTabColor As Color = SystemColors.Window
        Public Property SelectedTabFontStyle As FontStyle = FontStyle.Regular

        Public Shadows Property Appearance As TabAppearanceEX
            Get
                Return mAppearance
            End Get
            Set(ByVal value As TabAppearanceEX)
                mAppearance = value
                MyBase.Appearance = If(value = TabAppearanceEX.Flat, TabAppearance.Normal, CType(value, TabAppearance))
            End Set
        End Property

        ' True: the system draws the tabs. False: they are drawn here with SelectedTabColor,
        ' SelectedTabFontStyle and HotColor.
        Public Property UseVisualStyles As Boolean
            Get
                Return mUseVisualStyles
            End Get
            Set(ByVal value As Boolean)
                mUseVisualStyles = value
                DrawMode = If(value, TabDrawMode.Normal, TabDrawMode.OwnerDrawFixed)
            End Set
        End Property

        Protected Overrides Sub OnSelecting(ByVal e As TabControlCancelEventArgs)
            Dim args As New TabPageChangeEventArgs(e.TabPage)
            RaiseEvent SelectedIndexChanging(Me, args)
            ' Mono marks the next tab selected before asking, so a refused tab is repainted afterwards.
            If args.Cancel Then e.Cancel = True : Invalidate()
            MyBase.OnSelecting(e)
        End Sub

        Protected Overrides Sub OnDrawItem(ByVal e As DrawItemEventArgs)
            Dim page As TabPage = TabPages(e.Index)
            Dim selected As Boolean = (e.Index = SelectedIndex)
            Dim back As Color = If(selected, SelectedTabColor, If(HotTrack AndAlso e.Index = hotIndex, HotColor, BackColor))
            Using b As New SolidBrush(back), f As New Font(Font, If(selected, SelectedTabFontStyle, Font.Style))
                e.Graphics.FillRectangle(b, e.Bounds)
                TextRenderer.DrawText(e.Graphics, page.Text, f, e.Bounds, page.ForeColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine)
            End Using
            MyBase.OnDrawItem(e)
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            Dim index As Integer = -1
            For i As Integer = 0 To TabCount - 1
                If GetTabRect(i).Contains(e.Location) Then index = i
            Next
            SetHotIndex(index)
            MyBase.OnMouseMove(e)
        End Sub

        Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
            SetHotIndex(-1)
            MyBase.OnMouseLeave(e)
        End Sub

        Private Sub SetHotIndex(ByVal index As Integer)
            If index = hotIndex Then Return
            hotIndex = index
            If HotTrack AndAlso Not mUseVisualStyles Then Invalidate()
        End Sub
    End Class

    Public Class TabPageEX
        Inherits TabPage
    End Class

    Public Class TabPageChangeEventArgs
        Inherits EventArgs
        ' The page about to be selected.
        Public ReadOnly NextTab As TabPage
        ' Set to True to keep the current page.
        Public Cancel As Boolean

        Public Sub New(ByVal nextTab As TabPage)
            Me.NextTab = nextTab
        End Sub
    End Class

    ' 0 to 2 are the TabAppearance values; Flat is normal tabs (drawn flat without visual styles).
    Public Enum TabAppearanceEX
        Normal = 0
        Buttons = 1
        FlatButtons = 2
        Flat = 4
    End Enum
End Namespace
