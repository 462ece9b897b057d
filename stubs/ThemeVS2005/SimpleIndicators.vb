' Stand-in parts of the DockPanelSuite theme packages: the dock indicators shown while dragging and the outline of the drop place.
Imports System.Drawing
Imports System.Windows.Forms

Namespace WeifenLuo.WinFormsUI.Docking

    ''' <summary>
    ''' Dock indicator. With Fill it is the cross over a pane: five squares for its four edges and its
    ''' middle. Otherwise it is one square with an arrow for that edge of the dock panel.
    ''' </summary>
    Friend Class SimpleIndicator
        Inherits Control
        Implements DockPanel.IPaneIndicator, DockPanel.IPanelIndicator, DockPanel.IHitTest

        Private Const U As Integer = 32
        Private ReadOnly m_Dock As DockStyle
        Private m_Status As DockStyle = DockStyle.None

        Public Sub New(Dock As DockStyle)
            m_Dock = Dock
            Size = If(Dock = DockStyle.Fill, New Size(3 * U, 3 * U), New Size(U, U))
            Region = New Region(DisplayingGraphicsPath)
        End Sub

        Private ReadOnly Property Zones As DockStyle()
            Get
                If m_Dock <> DockStyle.Fill Then Return {m_Dock}
                Return {DockStyle.Top, DockStyle.Left, DockStyle.Fill, DockStyle.Right, DockStyle.Bottom}
            End Get
        End Property

        Private Function ZoneBounds(Zone As DockStyle) As Rectangle
            If m_Dock <> DockStyle.Fill Then Return ClientRectangle
            Select Case Zone
                Case DockStyle.Top : Return New Rectangle(U, 0, U, U)
                Case DockStyle.Left : Return New Rectangle(0, U, U, U)
                Case DockStyle.Right : Return New Rectangle(2 * U, U, U, U)
                Case DockStyle.Bottom : Return New Rectangle(U, 2 * U, U, U)
                Case Else : Return New Rectangle(U, U, U, U)
            End Select
        End Function

        ''' <summary>
        ''' Tests the point against plain square bounds, unlike the DockPanelSuite VS2005 theme,
        ''' whose pane indicator looks the point up in a hot-spot bitmap.
        ''' </summary>
        Public Function HitTest(pt As Point) As DockStyle Implements DockPanel.IHitTest.HitTest
            Dim c = PointToClient(pt)
            For Each z In Zones
                If Visible AndAlso ZoneBounds(z).Contains(c) Then Return z
            Next
            Return DockStyle.None
        End Function

        Public Property Status As DockStyle Implements DockPanel.IHitTest.Status
            Get
                Return m_Status
            End Get
            Set(value As DockStyle)
                m_Status = value
                Invalidate()
            End Set
        End Property

        Public ReadOnly Property DisplayingGraphicsPath As Drawing2D.GraphicsPath Implements DockPanel.IPaneIndicator.DisplayingGraphicsPath
            Get
                Dim Path As New Drawing2D.GraphicsPath(Drawing2D.FillMode.Winding)
                For Each z In Zones
                    Path.AddRectangle(ZoneBounds(z))
                Next
                Return Path
            End Get
        End Property

        ''' <summary>
        ''' Paints flat squares in system colours with a drawn triangle or square mark, unlike the
        ''' DockPanelSuite VS2005 theme, which draws its indicators from bitmaps.
        ''' </summary>
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            For Each z In Zones
                Dim r = ZoneBounds(z)
                e.Graphics.FillRectangle(If(z = m_Status, SystemBrushes.Highlight, SystemBrushes.Control), r)
                e.Graphics.DrawRectangle(SystemPens.ControlDark, r.X, r.Y, r.Width - 1, r.Height - 1)
                Dim cx = r.X + U \ 2, cy = r.Y + U \ 2, a = U \ 4
                Dim Mark As Point()
                Select Case z
                    Case DockStyle.Top : Mark = {New Point(cx - a, cy + a \ 2), New Point(cx + a, cy + a \ 2), New Point(cx, cy - a)}
                    Case DockStyle.Bottom : Mark = {New Point(cx - a, cy - a \ 2), New Point(cx + a, cy - a \ 2), New Point(cx, cy + a)}
                    Case DockStyle.Left : Mark = {New Point(cx + a \ 2, cy - a), New Point(cx + a \ 2, cy + a), New Point(cx - a, cy)}
                    Case DockStyle.Right : Mark = {New Point(cx - a \ 2, cy - a), New Point(cx - a \ 2, cy + a), New Point(cx + a, cy)}
                    Case Else : Mark = {New Point(cx - a, cy - a), New Point(cx + a, cy - a), New Point(cx + a, cy + a), New Point(cx - a, cy + a)}
                End Select
                e.Graphics.FillPolygon(SystemBrushes.ControlDarkDark, Mark)
            Next
        End Sub

#Region "The indicator interfaces, answered by the control itself"
        Private Property IndicatorLocation As Point Implements DockPanel.IPaneIndicator.Location, DockPanel.IPanelIndicator.Location
            Get
                Return Location
            End Get
            Set(value As Point)
                Location = value
            End Set
        End Property

        Private Property IndicatorVisible As Boolean Implements DockPanel.IPaneIndicator.Visible, DockPanel.IPanelIndicator.Visible
            Get
                Return Visible
            End Get
            Set(value As Boolean)
                Visible = value
            End Set
        End Property

        Private ReadOnly Property IndicatorBounds As Rectangle Implements DockPanel.IPanelIndicator.Bounds
            Get
                Return Bounds
            End Get
        End Property

        Private ReadOnly Property IndicatorClientRectangle As Rectangle Implements DockPanel.IPaneIndicator.ClientRectangle
            Get
                Return ClientRectangle
            End Get
        End Property

        Private ReadOnly Property IndicatorWidth As Integer Implements DockPanel.IPaneIndicator.Width, DockPanel.IPanelIndicator.Width
            Get
                Return Width
            End Get
        End Property

        Private ReadOnly Property IndicatorHeight As Integer Implements DockPanel.IPaneIndicator.Height, DockPanel.IPanelIndicator.Height
            Get
                Return Height
            End Get
        End Property

        Private ReadOnly Property IndicatorLeft As Integer Implements DockPanel.IPaneIndicator.Left
            Get
                Return Left
            End Get
        End Property

        Private ReadOnly Property IndicatorTop As Integer Implements DockPanel.IPaneIndicator.Top
            Get
                Return Top
            End Get
        End Property

        Private ReadOnly Property IndicatorRight As Integer Implements DockPanel.IPaneIndicator.Right
            Get
                Return Right
            End Get
        End Property

        Private ReadOnly Property IndicatorBottom As Integer Implements DockPanel.IPaneIndicator.Bottom
            Get
                Return Bottom
            End Get
        End Property
#End Region

    End Class

    ''' <summary>
    ''' Half-transparent window over the place where the dragged content would land.
    ''' </summary>
    Friend Class SimpleDockOutline
        Inherits DockOutlineBase

        Private ReadOnly m_Form As New DragForm With {.BackColor = SystemColors.ActiveCaption, .Opacity = 0.5}

        Protected Overrides Sub OnShow()
            Dim r As Rectangle
            If DockTo Is Nothing Then
                r = FloatWindowBounds
            Else
                r = DockTo.RectangleToScreen(DockTo.ClientRectangle)
                ' An edge of the whole dock panel gets a quarter of it, an edge of a pane a half.
                Dim Part = If(TypeOf DockTo Is DockPanel, 4, 2)
                Select Case Dock
                    Case DockStyle.Top : r.Height \= Part
                    Case DockStyle.Left : r.Width \= Part
                    Case DockStyle.Bottom : r = Rectangle.FromLTRB(r.Left, r.Bottom - r.Height \ Part, r.Right, r.Bottom)
                    Case DockStyle.Right : r = Rectangle.FromLTRB(r.Right - r.Width \ Part, r.Top, r.Right, r.Bottom)
                End Select
            End If
            m_Form.Bounds = r
            If Not m_Form.Visible Then m_Form.Show(False)
        End Sub

        Protected Overrides Sub OnClose()
            m_Form.Hide()
        End Sub

    End Class

End Namespace
