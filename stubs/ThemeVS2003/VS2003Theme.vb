' Stand-in for the DockPanelSuite VS2003 theme: the plain theme in system colours with the system tool strip renderer.
Imports System.Windows.Forms

Namespace WeifenLuo.WinFormsUI.Docking

    Public Class VS2003Theme
        Inherits SimpleTheme

        Public Sub New()
            MyBase.New(New ToolStripSystemRenderer)
        End Sub

    End Class

End Namespace
