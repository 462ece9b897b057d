' Hosts the application's documents, a message side panel and calculator windows around a
' DockPanel, and routes menu and toolbar clicks to them. The constructor adds four
' ToolStripPanels, reorders the docked bars and applies the starting style through SetAppStyle.
' SetAppStyle closes every document and float window through CloseAllContents before it switches
' DocumentStyle and theme. New documents are opened as MDI children or in the dock panel,
' depending on the current DocumentStyle. The edit commands find the focused text box by walking
' ActiveControl chains, and Сообщить appends text to a message panel that is created the first
' time it is needed.
Imports System.Drawing.Printing
Imports WeifenLuo.WinFormsUI.Docking
Imports System.ComponentModel
Partial Public NotInheritable Class ГлавноеОкноОбычногоПриложения



#Region "Fields"

    ''' <summary>
    ''' A single renderer instance, assigned as the extender's DefaultRenderer in the constructor.
    ''' </summary>
    Private ReadOnly _toolStripProfessionalRenderer As ToolStripRenderer = New ToolStripProfessionalRenderer

    ''' <summary>
    ''' Created on first use by either the menu item or Сообщить, and kept across style changes:
    ''' CloseAllContents only detaches it from the dock panel, so later Show calls reuse the same
    ''' instance and its accumulated text.
    ''' </summary>
    Private m_outputWindow As БоковаяПанельСообщений


#End Region

    Friend Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        AddStripPanels()
        ' Запрет на перемещения поверх панели
        СтрокаСостояния.SendToBack()
        ' WinForms docks controls in reverse z-order, so sending these bars to the back docks them
        ' first and gives them the outermost edges, outside the tool strip panels and the dock
        ' panel.
        MainMenu.SendToBack()
        Me.AutoScaleMode = Windows.Forms.AutoScaleMode.Dpi
        ' Задание панелей
        CreateStandardControls()
        ' настройка стилей
        vsToolStripExtender1.DefaultRenderer = _toolStripProfessionalRenderer
        ' Nothing as sender skips the confirmation prompt and applies the Начальный style, so the
        ' window always starts in DockingMdi (DockingWindow under Mono) with the VS2005 theme.
        SetAppStyle(Nothing, Nothing)
    End Sub

#Region "Document manipulating methods"
#Region "Закрытие содержания"
    ''' <summary>
    ''' Empty, but it is called from the constructor and at the end of every SetAppStyle, after all
    ''' contents were closed, so code added here runs at startup and on each style switch.
    ''' </summary>
    Private Sub CreateStandardControls()

    End Sub

    ''' <summary>
    ''' Empties the dock panel before a DocumentStyle change: it detaches the message panel instead
    ''' of closing it, closes the documents, and then disposes any float windows that remain.
    ''' </summary>
    Private Sub CloseAllContents()
        ' we don't want to create another instance of tool window, set DockPanel to Nothing
        If m_outputWindow IsNot Nothing Then m_outputWindow.DockPanel = Nothing

        CloseAllDocuments()

        ' Close any floating windows too
        For Each window As FloatWindow In MainDockPanel.FloatWindows.ToList
            window.Dispose()
        Next
    End Sub

    ''' <summary>
    ''' Under SystemMdi, documents are ordinary MDI children of this form and are closed through
    ''' MdiChildren; in the docking styles they are reached through the dock panel instead.
    ''' </summary>
    Private Sub CloseAllDocuments()
        If MainDockPanel.DocumentStyle = DocumentStyle.SystemMdi Then
            For Each frm As Form In MdiChildren
                frm.Close()
            Next
        Else
            ' DocumentsToArray gives a snapshot, so closing documents inside the loop does not
            ' disturb the enumeration.
            For Each doc In MainDockPanel.DocumentsToArray()
                ' IMPORANT: dispose all panes.
                doc.DockHandler.DockPanel = Nothing
                doc.DockHandler.Close()
            Next
        End If
    End Sub
#End Region

    ''' <summary>
    ''' The three arrange commands act on this form's MDI children through LayoutMdi.
    ''' </summary>
    Private Sub РасположитьПодрядToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles РасположитьПодрядToolStripMenuItem1.Click
        Me.LayoutMdi(MdiLayout.Cascade)
    End Sub

    Private Sub РасположитьГоризонтальноToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles РасположитьГоризонтальноToolStripMenuItem1.Click
        Me.LayoutMdi(MdiLayout.TileHorizontal)
    End Sub

    Private Sub РасположитьВертикальноToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles РасположитьВертикальноToolStripMenuItem1.Click
        Me.LayoutMdi(MdiLayout.TileVertical)
    End Sub

#End Region

    Private Sub СлужебныеСообщенияToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles СлужебныеСообщенияToolStripMenuItem1.Click
        ' The panel is created on the first request and reused afterwards; Show docks it into
        ' MainDockPanel again, even after CloseAllContents detached it.
        If m_outputWindow Is Nothing Then
            m_outputWindow = New БоковаяПанельСообщений()
        End If
        m_outputWindow.Show(MainDockPanel)
    End Sub

    ''' <summary>
    ''' Shared by the menu item and the toolbar button; AllowMerge lets the document's own menu take
    ''' part in menu merging.
    ''' </summary>
    Private Sub СоздатьToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles СоздатьToolStripMenuItem.Click, ПИСтандартнаяНовый.Click
        Dim openDocument As New ОбычнаяФормаДокумента
        openDocument.MenuStrip1.AllowMerge = True

        ' Must follow the panel's DocumentStyle: under SystemMdi the document becomes a plain MDI
        ' child, and otherwise the dock panel hosts it.
        If MainDockPanel.DocumentStyle = DocumentStyle.SystemMdi Then
            openDocument.MdiParent = Me
            openDocument.Show()
        Else
            openDocument.Show(MainDockPanel)
        End If
    End Sub

    Private Sub ВыходToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ВыходToolStripMenuItem2.Click
        Me.Close()
    End Sub

    Private Sub ВырезатьToolStripMenuItem1_Click(sender As System.Object, e As System.EventArgs) Handles КМОСВырезать.Click, ВырезатьToolStripMenuItem1.Click, ПИСтандартнаяВырезать.Click
        Dim currentControl As Control = Nothing
        Dim activeMDI = Me.ActiveMdiChild

        If activeMDI IsNot Nothing Then
            currentControl = activeMDI.ActiveControl
        End If

        ' The active document's control is used only while that document holds focus; otherwise
        ' the form's own ActiveControl is taken. When there is no MDI child, currentControl is
        ' Nothing, so OrElse short-circuits before activeMDI is touched.
        If currentControl Is Nothing OrElse Not activeMDI.ContainsFocus Then
            currentControl = Me.ActiveControl
        End If


        ' A focused box inside a dock pane or a docked content is reached through their own
        ' ActiveControl, as the window's ActiveControl is the outer container.
        Do While TypeOf currentControl Is ContainerControl : currentControl = CType(currentControl, ContainerControl).ActiveControl : Loop
        ' Only RichTextBox and TextBox are handled, so cutting from any other focused control does
        ' nothing.
        If currentControl IsNot Nothing Then
            If TypeOf (currentControl) Is RichTextBox Then
                Dim actualControl As RichTextBox = CType(currentControl, RichTextBox)
                Clipboard.SetDataObject(actualControl.SelectedText)
                ' Assigning an empty SelectedText removes the text just placed on the clipboard,
                ' which completes the cut.
                actualControl.SelectedText = ""
            ElseIf TypeOf (currentControl) Is TextBox Then
                Dim actualControl As TextBox = CType(currentControl, TextBox)
                Clipboard.SetDataObject(actualControl.SelectedText)
                actualControl.SelectedText = ""
            End If

        End If
    End Sub

    ''' <summary>
    ''' Uses the same focus lookup as cut, but leaves the selection in place.
    ''' </summary>
    Private Sub КопироватьToolStripMenuItem1_Click(sender As System.Object, e As System.EventArgs) Handles КопироватьToolStripMenuItem1.Click, КМОСКопировать.Click, ПИСтандартнаяКопировать.Click
        Dim currentControl As Control = Nothing
        Dim activeMDI As Form = Me.ActiveMdiChild

        If activeMDI IsNot Nothing Then
            currentControl = activeMDI.ActiveControl
        End If
        If currentControl Is Nothing OrElse Not activeMDI.ContainsFocus Then
            currentControl = Me.ActiveControl
        End If

        ' For example, window → docked content → RichTextBox: the loop descends until it reaches a
        ' control that is not a container, which may be Nothing if a container has no active
        ' child.
        Do While TypeOf currentControl Is ContainerControl : currentControl = CType(currentControl, ContainerControl).ActiveControl : Loop
        If currentControl IsNot Nothing Then
            If TypeOf (currentControl) Is RichTextBox Then
                Dim actualControl As RichTextBox = CType(currentControl, RichTextBox)
                Clipboard.SetDataObject(actualControl.SelectedText)

            ElseIf TypeOf (currentControl) Is TextBox Then
                Dim actualControl As TextBox = CType(currentControl, TextBox)
                Clipboard.SetDataObject(actualControl.SelectedText)

            End If

        End If
    End Sub

    ''' <summary>
    ''' Uses the same focus lookup as cut and copy, then writes clipboard text into the found box.
    ''' </summary>
    Private Sub ВставитьToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ВставитьToolStripMenuItem.Click, КМОСВставить.Click, ПИСтандартнаяВставить.Click
        Dim currentControl As Control = Nothing
        Dim activeMDI As Form = Me.ActiveMdiChild

        If activeMDI IsNot Nothing Then
            currentControl = activeMDI.ActiveControl
        End If
        If currentControl Is Nothing OrElse Not activeMDI.ContainsFocus Then
            currentControl = Me.ActiveControl
        End If

        Do While TypeOf currentControl Is ContainerControl : currentControl = CType(currentControl, ContainerControl).ActiveControl : Loop
        If currentControl IsNot Nothing Then
            If TypeOf (currentControl) Is RichTextBox Then
                Dim actualControl As RichTextBox = CType(currentControl, RichTextBox)
                Dim cntData As IDataObject = Clipboard.GetDataObject
                ' Only Unicode text is pasted, so other clipboard contents are ignored; setting
                ' SelectedText overwrites the selection, or inserts at the caret when nothing is
                ' selected.
                If cntData.GetDataPresent(DataFormats.UnicodeText) Then
                    actualControl.SelectedText = cntData.GetData(DataFormats.UnicodeText).ToString
                End If

            ElseIf TypeOf (currentControl) Is TextBox Then
                Dim actualControl As TextBox = CType(currentControl, TextBox)
                Dim cntData As IDataObject = Clipboard.GetDataObject
                If cntData.GetDataPresent(DataFormats.UnicodeText) Then
                    actualControl.SelectedText = cntData.GetData(DataFormats.UnicodeText).ToString
                End If

            End If

        End If
    End Sub

    ''' <summary>
    ''' Uses the same focus lookup as the other edit commands; other control types are left
    ''' untouched.
    ''' </summary>
    Private Sub ВыделитьвсеToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ВыделитьвсеToolStripMenuItem.Click, КМОСВыделитьВсе.Click
        Dim currentControl As Control = Nothing
        Dim activeMDI As Form = Me.ActiveMdiChild

        If activeMDI IsNot Nothing Then
            currentControl = activeMDI.ActiveControl
        End If

        If currentControl Is Nothing OrElse Not activeMDI.ContainsFocus Then
            currentControl = Me.ActiveControl
        End If

        Do While TypeOf currentControl Is ContainerControl : currentControl = CType(currentControl, ContainerControl).ActiveControl : Loop
        If currentControl IsNot Nothing Then
            If TypeOf (currentControl) Is RichTextBox Then
                CType(currentControl, RichTextBox).SelectAll()
            ElseIf TypeOf (currentControl) Is TextBox Then
                CType(currentControl, TextBox).SelectAll()
            End If

        End If

    End Sub

    ''' <summary>
    ''' The cast holds because the only event handled here is this menu item's own click.
    ''' </summary>
    Private Sub СтрокаСостоянияToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles СтрокаСостоянияToolStripMenuItem1.Click
        СтрокаСостояния.Visible = CType(sender, ToolStripMenuItem).Checked
    End Sub

    Private Sub AddStripPanels()
        ' Create new ToolStripPanels (containers for our toolstrips). By default all 4 sides
        ' of the base form have a System.Windows.Forms.ToolStripPanel docked to them, but they
        ' do not behave the same as the DockPanel.
        '
        ' If DockPanel is filled with DockWindows and then nearly all space is occupied,
        ' the ToolStripPanels are reduced to minimal size and in some cases are rendered
        ' unusable by having 0 size.  If you handle the DockPanel.ActiveDocumentChanged event
        ' and add/remove ToolStrips and/or which parts are visible based on if Documents are
        ' open (exactly what VS.NET does), these ToolStripPanels can bug out and refuse to 
        ' display added ToolStrips while remaining at their <10px minimum size.
        Dim tspTop As New ToolStripPanel
        Dim tspBottom As New ToolStripPanel
        Dim tspLeft As New ToolStripPanel
        Dim tspRight As New ToolStripPanel

        tspTop.Name = "ППИВерхняя"
        tspBottom.Name = "ППИНижняя"
        tspLeft.Name = "ППИЛевая"
        tspRight.Name = "ППИПравая"
        ' Set the panels DockStyles to match their location
        tspTop.Dock = DockStyle.Top
        tspBottom.Dock = DockStyle.Bottom
        tspLeft.Dock = DockStyle.Left
        tspRight.Dock = DockStyle.Right

        ' Add them to the form.
        Controls.Add(tspRight)
        Controls.Add(tspLeft)
        Controls.Add(tspBottom)
        Controls.Add(tspTop)
    End Sub
 
    ''' <summary>
    ''' Each call opens a new, separate calculator window that is not placed in the dock panel.
    ''' </summary>
    Private Sub ShowCalculator()
        Dim Калькулятор As New ФормаКалькулятора
        Калькулятор.Show()
    End Sub

    Private Sub КалькуляторToolStripMenuItem1_Click(sender As System.Object, e As System.EventArgs) Handles КалькуляторToolStripMenuItem1.Click
        ShowCalculator()
    End Sub

    Private Sub ПИСервисКалькулятор_Click(sender As System.Object, e As System.EventArgs) Handles ПИСервисКалькулятор.Click
        ShowCalculator()
    End Sub

    ''' <summary>
    ''' sender identifies which style item was chosen; Nothing is the startup path and means the
    ''' Начальный style.
    ''' </summary>
    Private Sub SetAppStyle(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The prompt appears only when a menu item triggers the change, because switching closes
        ' every document; answering No leaves the style and the open documents unchanged.
        If Not sender Is Nothing _
            AndAlso MessageBox.Show("Смена стиля возможна только при закрытых окнах документов. Закрыть все документы?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
            Return
        End If

        If sender Is Nothing Then
            sender = СтильНачальныйToolStripMenuItem
        End If

        ' Documents must be closed before DocumentStyle changes, so this runs before any branch
        ' below.
        CloseAllContents()

        ' DockingMdi makes documents MDI children that only Windows can clip into the dock panel;
        ' under Mono showing them throws, so the docking styles use DockingWindow there.
        Dim ДокументыВПанели = If(Type.GetType("Mono.Runtime") Is Nothing, DocumentStyle.DockingMdi, DocumentStyle.DockingWindow)
        ' The Системный branch changes only DocumentStyle, so the theme and tool strip style of
        ' the previous choice stay in effect.
        If sender Is СтильНачальныйToolStripMenuItem Then
            MainDockPanel.DocumentStyle = ДокументыВПанели
            MainDockPanel.Theme = VS2005Theme1
            EnableVSRenderer(VisualStudioToolStripExtender.VsVersion.Vs2005, VS2005Theme1)
        ElseIf sender Is СтильПростойToolStripMenuItem Then
            MainDockPanel.DocumentStyle = ДокументыВПанели
            MainDockPanel.Theme = VS2003Theme1
            EnableVSRenderer(VisualStudioToolStripExtender.VsVersion.Vs2003, VS2003Theme1)
        ElseIf sender Is СтильСистемныйToolStripMenuItem Then
            MainDockPanel.DocumentStyle = DocumentStyle.SystemMdi
        End If

        СтильНачальныйToolStripMenuItem.Checked = sender Is СтильНачальныйToolStripMenuItem
        СтильПростойToolStripMenuItem.Checked = sender Is СтильПростойToolStripMenuItem
        СтильСистемныйToolStripMenuItem.Checked = sender Is СтильСистемныйToolStripMenuItem

        ' The status bar color follows the current theme's palette, and only when that theme
        ' supplies one.
        If MainDockPanel.Theme.ColorPalette IsNot Nothing Then
            СтрокаСостояния.BackColor = MainDockPanel.Theme.ColorPalette.MainWindowStatusBarDefault.Background
        End If

        CreateStandardControls()

    End Sub

    ''' <summary>
    ''' Gives the main menu and the status bar the same VS version and theme as the dock panel.
    ''' </summary>
    Private Sub EnableVSRenderer(ByVal version As VisualStudioToolStripExtender.VsVersion, ByVal theme As ThemeBase)
        vsToolStripExtender1.SetStyle(MainMenu, version, theme)
        vsToolStripExtender1.SetStyle(СтрокаСостояния, version, theme)
    End Sub

    Friend Sub Сообщить(ByVal ТекстСообщения As String)
        If m_outputWindow Is Nothing Then
            m_outputWindow = New БоковаяПанельСообщений()
        End If
        ' A separator goes only between messages, never before the first one: with text "A",
        ' calling Сообщить("B") gives "A", then NewLineChars(), then "B".
        m_outputWindow.ТекстСообщений.Text += If(m_outputWindow.ТекстСообщений.Text.Length > 0, NewLineChars(), "") +
                                           ТекстСообщения

        ' Moving the caret to the end and then calling ScrollToCaret keeps the newest message in
        ' view.
        m_outputWindow.ТекстСообщений.SelectionStart = m_outputWindow.ТекстСообщений.TextLength
        m_outputWindow.ТекстСообщений.ScrollToCaret()
        ' Shows the panel again whenever it is off screen or its dock state is Hidden or Unknown;
        ' a panel that is already showing keeps its position.
        If Not m_outputWindow.Visible OrElse m_outputWindow.VisibleState = DockState.Hidden OrElse
           m_outputWindow.VisibleState = DockState.Unknown Then
            m_outputWindow.Show(MainDockPanel)
        End If
        ' Refresh repaints at once, so the message appears before control returns to the message
        ' loop.
        m_outputWindow.ТекстСообщений.Refresh()
    End Sub

    ''' <summary>
    ''' Clears the text only if the panel exists; it never creates or shows the panel.
    ''' </summary>
    Friend Sub ОчиститьСообщения()
        If m_outputWindow IsNot Nothing Then

            m_outputWindow.ТекстСообщений.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' All three style items call SetAppStyle, which tells them apart by sender.
    ''' </summary>
    Private Sub СтильНачальныйToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles СтильНачальныйToolStripMenuItem.Click
        SetAppStyle(sender, e)
    End Sub

    Private Sub СтильПростойToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles СтильПростойToolStripMenuItem.Click
        SetAppStyle(sender, e)
    End Sub

    Private Sub СтильСистемныйToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles СтильСистемныйToolStripMenuItem.Click
        SetAppStyle(sender, e)
    End Sub
End Class
