' Stand-in parts of the DockPanelSuite theme packages: the pane caption, the tab strip of a pane and the auto-hide tab strip.
Imports System.Drawing
Imports System.Windows.Forms

Namespace WeifenLuo.WinFormsUI.Docking

    ''' <summary>
    ''' Caption of a tool window pane: its text and a close mark at the right end.
    ''' </summary>
    Friend Class SimpleDockPaneCaption
        Inherits DockPaneCaptionBase

        Public Sub New(Pane As DockPane)
            MyBase.New(Pane)
            SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer, True)
        End Sub

        Private ReadOnly Property CloseBounds As Rectangle
            Get
                Return New Rectangle(Width - Height, 0, Height, Height)
            End Get
        End Property

        Protected Overrides Function MeasureHeight() As Integer
            Return Font.Height + 6
        End Function

        Protected Overrides Sub OnRefreshChanges()
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim Palette = DockPane.DockPanel.Theme.ColorPalette
            Dim Colors = If(DockPane.IsActivated, Palette.ToolWindowCaptionActive, Palette.ToolWindowCaptionInactive)
            e.Graphics.Clear(Colors.Background)
            TextRenderer.DrawText(e.Graphics, DockPane.CaptionText, Font, New Rectangle(2, 0, Width - Height - 2, Height), Colors.Text,
                                  TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
            TextRenderer.DrawText(e.Graphics, "×", Font, CloseBounds, Colors.Text, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
        End Sub

        ''' <summary>
        ''' A press on the close mark closes the active content; anywhere else it starts dragging the pane.
        ''' </summary>
        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            If e.Button = MouseButtons.Left AndAlso CloseBounds.Contains(e.Location) Then
                DockPane.CloseActiveContent()
            Else
                MyBase.OnMouseDown(e)
            End If
        End Sub

    End Class

    ''' <summary>
    ''' Tabs of a pane in one row, each as wide as its text. A tool window pane with one content shows no tabs.
    ''' </summary>
    Friend Class SimpleDockPaneStrip
        Inherits DockPaneStripBase

        Public Sub New(Pane As DockPane)
            MyBase.New(Pane)
            SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer, True)
        End Sub

        Private Function TabRectangle(Index As Integer) As Rectangle
            Dim x = 0
            For i = 0 To Index - 1
                x += TabWidth(Tabs(i).Content)
            Next
            Return New Rectangle(x, 0, TabWidth(Tabs(Index).Content), Height)
        End Function

        Private Function TabWidth(Content As IDockContent) As Integer
            Return TextRenderer.MeasureText(If(Content.DockHandler.TabText, ""), Font).Width + 16
        End Function

        Protected Overrides Function MeasureHeight() As Integer
            If Appearance = DockPane.AppearanceStyle.ToolWindow AndAlso Tabs.Count <= 1 Then Return 0
            Return Font.Height + 8
        End Function

        Protected Overrides Function HitTest(Point As Point) As Integer
            For i = 0 To Tabs.Count - 1
                If TabRectangle(i).Contains(Point) Then Return i
            Next
            Return -1
        End Function

        Protected Overrides Function GetTabBounds(t As Tab) As Rectangle
            Return TabRectangle(Tabs.IndexOf(t))
        End Function

        ''' <summary>
        ''' Nothing to scroll: all tabs stand in one row.
        ''' </summary>
        Protected Overrides Sub EnsureTabVisible(Content As IDockContent)
            Invalidate()
        End Sub

        ''' <summary>
        ''' The tab and the pane's displaying area, in screen coordinates.
        ''' </summary>
        Public Overrides Function GetOutline(Index As Integer) As Drawing2D.GraphicsPath
            Dim Path As New Drawing2D.GraphicsPath
            Path.AddRectangle(RectangleToScreen(TabRectangle(Index)))
            Path.AddRectangle(DockPane.RectangleToScreen(DockPane.DisplayingRectangle))
            Return Path
        End Function

        Protected Overrides Sub OnRefreshChanges()
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim Palette = DockPane.DockPanel.Theme.ColorPalette
            e.Graphics.Clear(Palette.MainWindowActive.Background)
            For i = 0 To Tabs.Count - 1
                Dim Active = Tabs(i).Content Is DockPane.ActiveContent
                Dim Back = If(Not Active, Palette.TabUnselected.Background,
                              If(DockPane.IsActivated, Palette.TabSelectedActive.Background, Palette.TabSelectedInactive.Background))
                Dim r = TabRectangle(i)
                Using b As New SolidBrush(Back)
                    e.Graphics.FillRectangle(b, r)
                End Using
                e.Graphics.DrawRectangle(SystemPens.ControlDark, r.X, r.Y, r.Width - 1, r.Height - 1)
                TextRenderer.DrawText(e.Graphics, Tabs(i).Content.DockHandler.TabText, Font, r,
                                      If(Active, Palette.TabSelectedActive.Text, Palette.TabUnselected.Text),
                                      TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
            Next
        End Sub

    End Class

    ''' <summary>
    ''' Tabs of auto-hidden contents along the four edges of the dock panel.
    ''' </summary>
    Friend Class SimpleAutoHideStrip
        Inherits AutoHideStripBase

        Private Shared ReadOnly Sides As DockState() = {DockState.DockTopAutoHide, DockState.DockBottomAutoHide, DockState.DockLeftAutoHide, DockState.DockRightAutoHide}

        Public Sub New(Panel As DockPanel)
            MyBase.New(Panel)
            SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer, True)
        End Sub

        Protected Overrides Function MeasureHeight() As Integer
            Return Font.Height + 8
        End Function

        ''' <summary>
        ''' The strip covers the whole dock panel and relies on its region to show only the edges;
        ''' Mono hides what lies under it all the same, so it keeps behind the dock windows, which
        ''' leave the edges free.
        ''' </summary>
        Protected Overrides Sub OnLayout(e As LayoutEventArgs)
            MyBase.OnLayout(e)
            SendToBack()
        End Sub

        ''' <summary>
        ''' Every tab with its bounds, one after another along the strip of its side.
        ''' </summary>
        Private Function TabBounds() As List(Of KeyValuePair(Of Tab, Rectangle))
            Dim Result As New List(Of KeyValuePair(Of Tab, Rectangle))
            For Each Side In Sides
                Dim Strip = GetTabStripRectangle(Side)
                Dim Vertical = Side = DockState.DockLeftAutoHide OrElse Side = DockState.DockRightAutoHide
                Dim Position = If(Vertical, Strip.Top, Strip.Left)
                For Each p As Pane In GetPanes(Side)
                    For Each t As Tab In p.AutoHideTabs
                        Dim Length = TextRenderer.MeasureText(If(t.Content.DockHandler.TabText, ""), Font).Width + 16
                        Result.Add(New KeyValuePair(Of Tab, Rectangle)(t, If(Vertical,
                            New Rectangle(Strip.Left, Position, Strip.Width, Length), New Rectangle(Position, Strip.Top, Length, Strip.Height))))
                        Position += Length
                    Next
                Next
            Next
            Return Result
        End Function

        Protected Overrides Function HitTest(Point As Point) As IDockContent
            For Each tb In TabBounds()
                If tb.Value.Contains(Point) Then Return tb.Key.Content
            Next
            Return Nothing
        End Function

        Protected Overrides Function GetTabBounds(t As Tab) As Rectangle
            For Each tb In TabBounds()
                If tb.Key Is t Then Return tb.Value
            Next
            Return Rectangle.Empty
        End Function

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim Colors = DockPanel.Theme.ColorPalette.AutoHideStripDefault
            e.Graphics.Clear(Colors.Background)
            Using Text As New SolidBrush(Colors.Text), Border As New Pen(Colors.Border)
                For Each tb In TabBounds()
                    Dim r = tb.Value
                    e.Graphics.DrawRectangle(Border, r.X, r.Y, r.Width - 1, r.Height - 1)
                    Using Format As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
                        If r.Height > r.Width Then Format.FormatFlags = StringFormatFlags.DirectionVertical
                        e.Graphics.DrawString(tb.Key.Content.DockHandler.TabText, Font, Text, r, Format)
                    End Using
                Next
            End Using
        End Sub

    End Class

End Namespace
