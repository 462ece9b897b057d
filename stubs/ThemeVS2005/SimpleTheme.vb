' Stand-in for the DockPanelSuite theme packages: a plain theme whose parts (captions, tabs, auto-hide tabs, splitters, dock indicators) the dock panel draws with.
Imports System.Drawing
Imports System.Windows.Forms

Namespace WeifenLuo.WinFormsUI.Docking

    ''' <summary>
    ''' Fills every factory of the dock panel with the plain parts of this assembly. A derived theme
    ''' gives the tool strip renderer and may change the colours of the palette.
    ''' </summary>
    Public MustInherit Class SimpleTheme
        Inherits ThemeBase
        Implements IPaletteFactory

        Protected Sub New(Renderer As ToolStripRenderer)
            Skin = New DockPanelSkin
            ToolStripRenderer = Renderer
            ColorPalette = New DockPanelColorPalette(Me)
            Dim f As New SimpleFactories
            With Extender
                .DockPaneCaptionFactory = f
                .DockPaneStripFactory = f
                .AutoHideStripFactory = f
                .AutoHideWindowFactory = f
                .DockWindowFactory = f
                .DockPaneSplitterControlFactory = f
                .WindowSplitterControlFactory = f
                .PaneIndicatorFactory = f
                .PanelIndicatorFactory = f
                .DockOutlineFactory = f
                .DockIndicatorFactory = f
            End With
        End Sub

        ''' <summary>
        ''' System colours; called by the palette's constructor.
        ''' </summary>
        Public Overridable Sub Initialize(Palette As DockPanelColorPalette) Implements IPaletteFactory.Initialize
            Palette.MainWindowActive.Background = SystemColors.AppWorkspace
            Palette.MainWindowStatusBarDefault.Background = SystemColors.Control
            Palette.MainWindowStatusBarDefault.Text = SystemColors.ControlText
            Palette.ToolWindowCaptionActive.Background = SystemColors.ActiveCaption
            Palette.ToolWindowCaptionActive.Text = SystemColors.ActiveCaptionText
            Palette.ToolWindowCaptionInactive.Background = SystemColors.InactiveCaption
            Palette.ToolWindowCaptionInactive.Text = SystemColors.InactiveCaptionText
            Palette.TabSelectedActive.Background = SystemColors.Window
            Palette.TabSelectedActive.Text = SystemColors.WindowText
            Palette.TabSelectedInactive.Background = SystemColors.Control
            Palette.TabSelectedInactive.Text = SystemColors.ControlText
            Palette.TabUnselected.Background = SystemColors.ControlDark
            Palette.TabUnselected.Text = SystemColors.ControlText
            Palette.AutoHideStripDefault.Background = SystemColors.Control
            Palette.AutoHideStripDefault.Border = SystemColors.ControlDark
            Palette.AutoHideStripDefault.Text = SystemColors.ControlText
        End Sub

    End Class

    Friend Class SimpleFactories
        Implements DockPanelExtender.IDockPaneCaptionFactory, DockPanelExtender.IDockPaneStripFactory,
            DockPanelExtender.IAutoHideStripFactory, DockPanelExtender.IAutoHideWindowFactory,
            DockPanelExtender.IDockWindowFactory, DockPanelExtender.IDockPaneSplitterControlFactory,
            DockPanelExtender.IWindowSplitterControlFactory, DockPanelExtender.IPaneIndicatorFactory,
            DockPanelExtender.IPanelIndicatorFactory, DockPanelExtender.IDockOutlineFactory,
            DockPanelExtender.IDockIndicatorFactory

        Public Function CreateDockPaneCaption(Pane As DockPane) As DockPaneCaptionBase Implements DockPanelExtender.IDockPaneCaptionFactory.CreateDockPaneCaption
            Return New SimpleDockPaneCaption(Pane)
        End Function

        Public Function CreateDockPaneStrip(Pane As DockPane) As DockPaneStripBase Implements DockPanelExtender.IDockPaneStripFactory.CreateDockPaneStrip
            Return New SimpleDockPaneStrip(Pane)
        End Function

        Public Function CreateAutoHideStrip(Panel As DockPanel) As AutoHideStripBase Implements DockPanelExtender.IAutoHideStripFactory.CreateAutoHideStrip
            Return New SimpleAutoHideStrip(Panel)
        End Function

        Public Function CreateAutoHideWindow(Panel As DockPanel) As DockPanel.AutoHideWindowControl Implements DockPanelExtender.IAutoHideWindowFactory.CreateAutoHideWindow
            Return New DockPanel.AutoHideWindowControl(Panel)
        End Function

        Public Function CreateDockWindow(Panel As DockPanel, State As DockState) As DockWindow Implements DockPanelExtender.IDockWindowFactory.CreateDockWindow
            Return New SimpleDockWindow(Panel, State)
        End Function

        Public Function CreatePaneSplitter(Pane As DockPane) As DockPane.SplitterControlBase Implements DockPanelExtender.IDockPaneSplitterControlFactory.CreateSplitterControl
            Return New DockPane.SplitterControlBase(Pane)
        End Function

        Public Function CreateWindowSplitter(Host As ISplitterHost) As SplitterBase Implements DockPanelExtender.IWindowSplitterControlFactory.CreateSplitterControl
            Return New SimpleWindowSplitter(Host)
        End Function

        ''' <summary>
        ''' The Theme argument is ignored, and the indicator is always built with the fixed style
        ''' Fill; the library's pane indicator instead offers a cross of hot spots, one for each of
        ''' the four sides and one for the centre.
        ''' </summary>
        Public Function CreatePaneIndicator(Theme As ThemeBase) As DockPanel.IPaneIndicator Implements DockPanelExtender.IPaneIndicatorFactory.CreatePaneIndicator
            Return New SimpleIndicator(DockStyle.Fill)
        End Function

        Public Function CreatePanelIndicator(Style As DockStyle, Theme As ThemeBase) As DockPanel.IPanelIndicator Implements DockPanelExtender.IPanelIndicatorFactory.CreatePanelIndicator
            Return New SimpleIndicator(Style)
        End Function

        Public Function CreateDockOutline() As DockOutlineBase Implements DockPanelExtender.IDockOutlineFactory.CreateDockOutline
            Return New SimpleDockOutline
        End Function

        Public Function CreateDockIndicator(Handler As DockPanel.DockDragHandler) As DockPanel.DockDragHandler.DockIndicator Implements DockPanelExtender.IDockIndicatorFactory.CreateDockIndicator
            Return New DockPanel.DockDragHandler.DockIndicator(Handler)
        End Function

    End Class

    ''' <summary>
    ''' The library's dock window, whose constructor only a derived class may call.
    ''' </summary>
    Friend Class SimpleDockWindow
        Inherits DockWindow

        Public Sub New(Panel As DockPanel, State As DockState)
            MyBase.New(Panel, State)
        End Sub

    End Class

    ''' <summary>
    ''' Splitter between a dock window (or the auto-hide window) and the rest; dragging it resizes the window.
    ''' </summary>
    Friend Class SimpleWindowSplitter
        Inherits SplitterBase

        Private ReadOnly m_Host As ISplitterHost

        Public Sub New(Host As ISplitterHost)
            m_Host = Host
            BackColor = SystemColors.Control
        End Sub

        Protected Overrides ReadOnly Property SplitterSize As Integer
            Get
                Dim m = m_Host.DockPanel.Theme.Measures
                Return If(m_Host.IsDockWindow, m.SplitterSize, m.AutoHideSplitterSize)
            End Get
        End Property

        Protected Overrides Sub StartDrag()
            m_Host.DockPanel.BeginDrag(m_Host, RectangleToScreen(ClientRectangle))
        End Sub

    End Class

End Namespace
