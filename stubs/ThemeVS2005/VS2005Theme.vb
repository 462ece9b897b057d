' Stand-in for the DockPanelSuite VS2005 theme: the plain theme with the professional tool strip renderer and lighter tabs.
Imports System.Drawing
Imports System.Windows.Forms

Namespace WeifenLuo.WinFormsUI.Docking

    Public Class VS2005Theme
        Inherits SimpleTheme

        Public Sub New()
            MyBase.New(New ToolStripProfessionalRenderer)
        End Sub

        Public Overrides Sub Initialize(Palette As DockPanelColorPalette)
            MyBase.Initialize(Palette)
            Palette.MainWindowStatusBarDefault.Background = ProfessionalColors.StatusStripGradientEnd
            Palette.TabUnselected.Background = SystemColors.ControlLight
            Palette.ToolWindowCaptionInactive.Background = SystemColors.Control
            Palette.ToolWindowCaptionInactive.Text = SystemColors.ControlText
        End Sub

    End Class

End Namespace
