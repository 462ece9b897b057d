<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial NotInheritable Class ГлавноеОкноОбычногоПриложения
    Inherits System.Windows.Forms.Form

    'Форма переопределяет dispose для очистки списка компонентов.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Является обязательной для конструктора форм Windows Forms
    Private components As System.ComponentModel.IContainer

    'Примечание: следующая процедура является обязательной для конструктора форм Windows Forms
    'Для ее изменения используйте конструктор форм Windows Form.  
    'Не изменяйте ее в редакторе исходного кода.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ГлавноеОкноОбычногоПриложения))
        Me.ОкнаToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ЗакрытьToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ЗакрытьВсеToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.РасположитьПодрядToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.РасположитьГоризонтальноToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.РасположитьВертикальноToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.СлужебныеОкнаToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.СлужебныеСообщенияToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ФайлToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ВыходToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.СтрокаСостояния = New System.Windows.Forms.StatusStrip()
        Me.ТекстСтрокиСостояния = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ПрогрессСтрокиСостояния = New System.Windows.Forms.ToolStripProgressBar()
        Me.КонтекстноеМенюОкнаСообщений = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.КМОСВырезать = New System.Windows.Forms.ToolStripMenuItem()
        Me.КМОСКопировать = New System.Windows.Forms.ToolStripMenuItem()
        Me.КМОСВставить = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem15 = New System.Windows.Forms.ToolStripSeparator()
        Me.КМОСВыделитьВсе = New System.Windows.Forms.ToolStripMenuItem()
        Me.ПравкаToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ВидToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.СтрокаСостоянияToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.СервисToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.КалькуляторToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.КалендарьToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ПараметрыToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.СправкаToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.СодержаниеСправкиToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ОПрограммеToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.СправкаToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MainMenu = New System.Windows.Forms.MenuStrip()
        Me.ФайлToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.СоздатьToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ОткрытьToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.СохранитьToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.СохранитькакToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ПечатьToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ПредварительныйпросмотрToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ВыходToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ПравкаToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ОтменитьДействиеToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ВернутьДействиеToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ВырезатьToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.КопироватьToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ВставитьToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ВыделитьвсеToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator()
        Me.НайтиToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.НайтиСледующийToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.НайтиПредыдущийToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ЗаменитьToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ВидToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator()
        Me.СтильToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.СтильНачальныйToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.СтильПростойToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.СтрокаСостоянияToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.СервисToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.КалькуляторToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.КалендарьToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripSeparator()
        Me.ПараметрыToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ОкнаToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ЗакрытьToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ЗакрытьВсеToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripSeparator()
        Me.РасположитьПодрядToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.РасположитьГоризонтальноToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.РасположитьВертикальноToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem11 = New System.Windows.Forms.ToolStripSeparator()
        Me.СлужебныеОкнаToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.СлужебныеСообщенияToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem12 = New System.Windows.Forms.ToolStripSeparator()
        Me.СправкаToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.СправкаToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.СодержаниеСправкиToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripSeparator()
        Me.ОПрограммеToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ПИСтандартная = New System.Windows.Forms.ToolStrip()
        Me.ПИСтандартнаяНовый = New System.Windows.Forms.ToolStripButton()
        Me.ПИСтандартнаяОткрыть = New System.Windows.Forms.ToolStripButton()
        Me.ПИСтандартнаяСохранить = New System.Windows.Forms.ToolStripButton()
        Me.ПИСтандартнаяРазделитель1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ПИСтандартнаяВырезать = New System.Windows.Forms.ToolStripButton()
        Me.ПИСтандартнаяКопировать = New System.Windows.Forms.ToolStripButton()
        Me.ПИСтандартнаяВставить = New System.Windows.Forms.ToolStripButton()
        Me.ПИСтандартнаяРазделитель2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ПИСтандартнаяПечать = New System.Windows.Forms.ToolStripButton()
        Me.ПИСтандартнаяПредварительныйПросмотр = New System.Windows.Forms.ToolStripButton()
        Me.ПИСтандартнаяРазделитель3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ПИСтандартнаяОтменить = New System.Windows.Forms.ToolStripButton()
        Me.ПИСтандартнаяВернуть = New System.Windows.Forms.ToolStripButton()
        Me.ПИСтандартнаяРазделитель4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ПИСтандартнаяНайти = New System.Windows.Forms.ToolStripButton()
        Me.ПИСтандартнаяТекстПоиска = New System.Windows.Forms.ToolStripComboBox()
        Me.ПИСтандартнаяПоискВперед = New System.Windows.Forms.ToolStripButton()
        Me.ПИСтандартнаяПоискНазад = New System.Windows.Forms.ToolStripButton()
        Me.ПИСтандартнаяРазделитель5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ПИСтандартнаяСправка = New System.Windows.Forms.ToolStripButton()
        Me.ПИСервис = New System.Windows.Forms.ToolStrip()
        Me.ПИСервисКалькулятор = New System.Windows.Forms.ToolStripButton()
        Me.ПИСервисКалендарь = New System.Windows.Forms.ToolStripButton()
        Me.ПИСервисРазделитель1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ПИСервисМ = New System.Windows.Forms.ToolStripButton()
        Me.ПИСервисМПлюс = New System.Windows.Forms.ToolStripButton()
        Me.ПИСервисММинус = New System.Windows.Forms.ToolStripButton()
        Me.ПИСервисРазделитель2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ПИСервисПараметры = New System.Windows.Forms.ToolStripButton()
        Me.MainDockPanel = New WeifenLuo.WinFormsUI.Docking.DockPanel()
        Me.vsToolStripExtender1 = New WeifenLuo.WinFormsUI.Docking.VisualStudioToolStripExtender(Me.components)
        Me.VS2003Theme1 = New WeifenLuo.WinFormsUI.Docking.VS2003Theme()
        Me.VS2005Theme1 = New WeifenLuo.WinFormsUI.Docking.VS2005Theme()
        Me.СтильСистемныйToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.СтрокаСостояния.SuspendLayout()
        Me.КонтекстноеМенюОкнаСообщений.SuspendLayout()
        Me.MainMenu.SuspendLayout()
        Me.ПИСтандартная.SuspendLayout()
        Me.ПИСервис.SuspendLayout()
        Me.SuspendLayout()
        '
        'ОкнаToolStripMenuItem
        '
        Me.ОкнаToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ЗакрытьToolStripMenuItem, Me.ЗакрытьВсеToolStripMenuItem, Me.ToolStripMenuItem1, Me.РасположитьПодрядToolStripMenuItem, Me.РасположитьГоризонтальноToolStripMenuItem, Me.РасположитьВертикальноToolStripMenuItem, Me.ToolStripMenuItem2, Me.СлужебныеОкнаToolStripMenuItem, Me.ToolStripMenuItem3})
        Me.ОкнаToolStripMenuItem.Name = "ОкнаToolStripMenuItem"
        Me.ОкнаToolStripMenuItem.Size = New System.Drawing.Size(47, 20)
        Me.ОкнаToolStripMenuItem.Text = "Окна"
        '
        'ЗакрытьToolStripMenuItem
        '
        Me.ЗакрытьToolStripMenuItem.Name = "ЗакрытьToolStripMenuItem"
        Me.ЗакрытьToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.ЗакрытьToolStripMenuItem.Text = "Закрыть"
        '
        'ЗакрытьВсеToolStripMenuItem
        '
        Me.ЗакрытьВсеToolStripMenuItem.Name = "ЗакрытьВсеToolStripMenuItem"
        Me.ЗакрытьВсеToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.ЗакрытьВсеToolStripMenuItem.Text = "Закрыть все"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(231, 6)
        '
        'РасположитьПодрядToolStripMenuItem
        '
        Me.РасположитьПодрядToolStripMenuItem.Name = "РасположитьПодрядToolStripMenuItem"
        Me.РасположитьПодрядToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.РасположитьПодрядToolStripMenuItem.Text = "Расположить подряд"
        '
        'РасположитьГоризонтальноToolStripMenuItem
        '
        Me.РасположитьГоризонтальноToolStripMenuItem.Name = "РасположитьГоризонтальноToolStripMenuItem"
        Me.РасположитьГоризонтальноToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.РасположитьГоризонтальноToolStripMenuItem.Text = "Расположить горизонтально"
        '
        'РасположитьВертикальноToolStripMenuItem
        '
        Me.РасположитьВертикальноToolStripMenuItem.Name = "РасположитьВертикальноToolStripMenuItem"
        Me.РасположитьВертикальноToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.РасположитьВертикальноToolStripMenuItem.Text = "Расположить вертикально"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(231, 6)
        '
        'СлужебныеОкнаToolStripMenuItem
        '
        Me.СлужебныеОкнаToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.СлужебныеСообщенияToolStripMenuItem})
        Me.СлужебныеОкнаToolStripMenuItem.Name = "СлужебныеОкнаToolStripMenuItem"
        Me.СлужебныеОкнаToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.СлужебныеОкнаToolStripMenuItem.Text = "Служебные окна"
        '
        'СлужебныеСообщенияToolStripMenuItem
        '
        Me.СлужебныеСообщенияToolStripMenuItem.Name = "СлужебныеСообщенияToolStripMenuItem"
        Me.СлужебныеСообщенияToolStripMenuItem.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) _
            Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.СлужебныеСообщенияToolStripMenuItem.Size = New System.Drawing.Size(272, 22)
        Me.СлужебныеСообщенияToolStripMenuItem.Text = "Служебные сообщения"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(231, 6)
        '
        'ФайлToolStripMenuItem
        '
        Me.ФайлToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ВыходToolStripMenuItem})
        Me.ФайлToolStripMenuItem.Name = "ФайлToolStripMenuItem"
        Me.ФайлToolStripMenuItem.Size = New System.Drawing.Size(48, 20)
        Me.ФайлToolStripMenuItem.Text = "Файл"
        '
        'ВыходToolStripMenuItem
        '
        Me.ВыходToolStripMenuItem.Name = "ВыходToolStripMenuItem"
        Me.ВыходToolStripMenuItem.Size = New System.Drawing.Size(108, 22)
        Me.ВыходToolStripMenuItem.Text = "Выход"
        '
        'СтрокаСостояния
        '
        Me.СтрокаСостояния.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ТекстСтрокиСостояния, Me.ПрогрессСтрокиСостояния})
        Me.СтрокаСостояния.Location = New System.Drawing.Point(0, 503)
        Me.СтрокаСостояния.Name = "СтрокаСостояния"
        Me.СтрокаСостояния.ShowItemToolTips = True
        Me.СтрокаСостояния.Size = New System.Drawing.Size(749, 22)
        Me.СтрокаСостояния.TabIndex = 2
        Me.СтрокаСостояния.Text = "StatusStrip1"
        '
        'ТекстСтрокиСостояния
        '
        Me.ТекстСтрокиСостояния.Name = "ТекстСтрокиСостояния"
        Me.ТекстСтрокиСостояния.Size = New System.Drawing.Size(206, 17)
        Me.ТекстСтрокиСостояния.Text = "Для получения справки нажмите F1"
        Me.ТекстСтрокиСостояния.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ПрогрессСтрокиСостояния
        '
        Me.ПрогрессСтрокиСостояния.Name = "ПрогрессСтрокиСостояния"
        Me.ПрогрессСтрокиСостояния.Size = New System.Drawing.Size(100, 16)
        Me.ПрогрессСтрокиСостояния.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ПрогрессСтрокиСостояния.ToolTipText = "Прогресс выполнения операции в процентах"
        Me.ПрогрессСтрокиСостояния.Visible = False
        '
        'КонтекстноеМенюОкнаСообщений
        '
        Me.КонтекстноеМенюОкнаСообщений.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.КМОСВырезать, Me.КМОСКопировать, Me.КМОСВставить, Me.ToolStripMenuItem15, Me.КМОСВыделитьВсе})
        Me.КонтекстноеМенюОкнаСообщений.Name = "КонтекстноеМенюОкнаСообщений"
        Me.КонтекстноеМенюОкнаСообщений.Size = New System.Drawing.Size(191, 98)
        '
        'КМОСВырезать
        '
        Me.КМОСВырезать.Image = CType(resources.GetObject("КМОСВырезать.Image"), System.Drawing.Image)
        Me.КМОСВырезать.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.КМОСВырезать.Name = "КМОСВырезать"
        Me.КМОСВырезать.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.КМОСВырезать.Size = New System.Drawing.Size(190, 22)
        Me.КМОСВырезать.Text = "Вы&резать"
        '
        'КМОСКопировать
        '
        Me.КМОСКопировать.Image = CType(resources.GetObject("КМОСКопировать.Image"), System.Drawing.Image)
        Me.КМОСКопировать.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.КМОСКопировать.Name = "КМОСКопировать"
        Me.КМОСКопировать.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.КМОСКопировать.Size = New System.Drawing.Size(190, 22)
        Me.КМОСКопировать.Text = "&Копировать"
        '
        'КМОСВставить
        '
        Me.КМОСВставить.Image = CType(resources.GetObject("КМОСВставить.Image"), System.Drawing.Image)
        Me.КМОСВставить.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.КМОСВставить.Name = "КМОСВставить"
        Me.КМОСВставить.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.КМОСВставить.Size = New System.Drawing.Size(190, 22)
        Me.КМОСВставить.Text = "В&ставить"
        '
        'ToolStripMenuItem15
        '
        Me.ToolStripMenuItem15.Name = "ToolStripMenuItem15"
        Me.ToolStripMenuItem15.Size = New System.Drawing.Size(187, 6)
        '
        'КМОСВыделитьВсе
        '
        Me.КМОСВыделитьВсе.Name = "КМОСВыделитьВсе"
        Me.КМОСВыделитьВсе.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.КМОСВыделитьВсе.Size = New System.Drawing.Size(190, 22)
        Me.КМОСВыделитьВсе.Text = "В&ыделить все"
        '
        'ПравкаToolStripMenuItem
        '
        Me.ПравкаToolStripMenuItem.Name = "ПравкаToolStripMenuItem"
        Me.ПравкаToolStripMenuItem.Size = New System.Drawing.Size(59, 20)
        Me.ПравкаToolStripMenuItem.Text = "Правка"
        '
        'ВидToolStripMenuItem
        '
        Me.ВидToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.СтрокаСостоянияToolStripMenuItem})
        Me.ВидToolStripMenuItem.Name = "ВидToolStripMenuItem"
        Me.ВидToolStripMenuItem.Size = New System.Drawing.Size(39, 20)
        Me.ВидToolStripMenuItem.Text = "Вид"
        '
        'СтрокаСостоянияToolStripMenuItem
        '
        Me.СтрокаСостоянияToolStripMenuItem.Checked = True
        Me.СтрокаСостоянияToolStripMenuItem.CheckOnClick = True
        Me.СтрокаСостоянияToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.СтрокаСостоянияToolStripMenuItem.Name = "СтрокаСостоянияToolStripMenuItem"
        Me.СтрокаСостоянияToolStripMenuItem.Size = New System.Drawing.Size(173, 22)
        Me.СтрокаСостоянияToolStripMenuItem.Text = "Строка состояния"
        '
        'СервисToolStripMenuItem
        '
        Me.СервисToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.КалькуляторToolStripMenuItem, Me.КалендарьToolStripMenuItem, Me.ToolStripMenuItem5, Me.ПараметрыToolStripMenuItem})
        Me.СервисToolStripMenuItem.Name = "СервисToolStripMenuItem"
        Me.СервисToolStripMenuItem.Size = New System.Drawing.Size(59, 20)
        Me.СервисToolStripMenuItem.Text = "Сервис"
        '
        'КалькуляторToolStripMenuItem
        '
        Me.КалькуляторToolStripMenuItem.Image = CType(resources.GetObject("КалькуляторToolStripMenuItem.Image"), System.Drawing.Image)
        Me.КалькуляторToolStripMenuItem.Name = "КалькуляторToolStripMenuItem"
        Me.КалькуляторToolStripMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.КалькуляторToolStripMenuItem.Text = "Калькулятор"
        '
        'КалендарьToolStripMenuItem
        '
        Me.КалендарьToolStripMenuItem.Name = "КалендарьToolStripMenuItem"
        Me.КалендарьToolStripMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.КалендарьToolStripMenuItem.Text = "Календарь"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(141, 6)
        '
        'ПараметрыToolStripMenuItem
        '
        Me.ПараметрыToolStripMenuItem.Name = "ПараметрыToolStripMenuItem"
        Me.ПараметрыToolStripMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.ПараметрыToolStripMenuItem.Text = "Параметры"
        '
        'СправкаToolStripMenuItem
        '
        Me.СправкаToolStripMenuItem.Name = "СправкаToolStripMenuItem"
        Me.СправкаToolStripMenuItem.Size = New System.Drawing.Size(65, 20)
        Me.СправкаToolStripMenuItem.Text = "Справка"
        '
        'СодержаниеСправкиToolStripMenuItem
        '
        Me.СодержаниеСправкиToolStripMenuItem.Name = "СодержаниеСправкиToolStripMenuItem"
        Me.СодержаниеСправкиToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.F1), System.Windows.Forms.Keys)
        Me.СодержаниеСправкиToolStripMenuItem.Size = New System.Drawing.Size(242, 22)
        Me.СодержаниеСправкиToolStripMenuItem.Text = "Содержание справки"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(239, 6)
        '
        'ОПрограммеToolStripMenuItem
        '
        Me.ОПрограммеToolStripMenuItem.Name = "ОПрограммеToolStripMenuItem"
        Me.ОПрограммеToolStripMenuItem.Size = New System.Drawing.Size(242, 22)
        Me.ОПрограммеToolStripMenuItem.Text = "О программе"
        '
        'СправкаToolStripMenuItem1
        '
        Me.СправкаToolStripMenuItem1.Name = "СправкаToolStripMenuItem1"
        Me.СправкаToolStripMenuItem1.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.СправкаToolStripMenuItem1.Size = New System.Drawing.Size(242, 22)
        Me.СправкаToolStripMenuItem1.Text = "Справка"
        '
        'MainMenu
        '
        Me.MainMenu.AllowItemReorder = True
        Me.MainMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ФайлToolStripMenuItem2, Me.ПравкаToolStripMenuItem2, Me.ВидToolStripMenuItem1, Me.СервисToolStripMenuItem1, Me.ОкнаToolStripMenuItem1, Me.СправкаToolStripMenuItem2})
        Me.MainMenu.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu.MdiWindowListItem = Me.ОкнаToolStripMenuItem1
        Me.MainMenu.Name = "MainMenu"
        Me.MainMenu.Size = New System.Drawing.Size(749, 24)
        Me.MainMenu.TabIndex = 15
        Me.MainMenu.Text = "MenuStrip1"
        '
        'ФайлToolStripMenuItem2
        '
        Me.ФайлToolStripMenuItem2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.СоздатьToolStripMenuItem, Me.ОткрытьToolStripMenuItem1, Me.toolStripSeparator, Me.СохранитьToolStripMenuItem1, Me.СохранитькакToolStripMenuItem1, Me.toolStripSeparator1, Me.ПечатьToolStripMenuItem, Me.ПредварительныйпросмотрToolStripMenuItem, Me.toolStripSeparator2, Me.ВыходToolStripMenuItem2})
        Me.ФайлToolStripMenuItem2.Name = "ФайлToolStripMenuItem2"
        Me.ФайлToolStripMenuItem2.Size = New System.Drawing.Size(48, 20)
        Me.ФайлToolStripMenuItem2.Text = "&Файл"
        '
        'СоздатьToolStripMenuItem
        '
        Me.СоздатьToolStripMenuItem.Image = CType(resources.GetObject("СоздатьToolStripMenuItem.Image"), System.Drawing.Image)
        Me.СоздатьToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.СоздатьToolStripMenuItem.Name = "СоздатьToolStripMenuItem"
        Me.СоздатьToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.СоздатьToolStripMenuItem.Size = New System.Drawing.Size(242, 22)
        Me.СоздатьToolStripMenuItem.Text = "&Новый..."
        '
        'ОткрытьToolStripMenuItem1
        '
        Me.ОткрытьToolStripMenuItem1.Image = CType(resources.GetObject("ОткрытьToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.ОткрытьToolStripMenuItem1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ОткрытьToolStripMenuItem1.Name = "ОткрытьToolStripMenuItem1"
        Me.ОткрытьToolStripMenuItem1.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.ОткрытьToolStripMenuItem1.Size = New System.Drawing.Size(242, 22)
        Me.ОткрытьToolStripMenuItem1.Text = "&Открыть..."
        '
        'toolStripSeparator
        '
        Me.toolStripSeparator.Name = "toolStripSeparator"
        Me.toolStripSeparator.Size = New System.Drawing.Size(239, 6)
        '
        'СохранитьToolStripMenuItem1
        '
        Me.СохранитьToolStripMenuItem1.Image = CType(resources.GetObject("СохранитьToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.СохранитьToolStripMenuItem1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.СохранитьToolStripMenuItem1.Name = "СохранитьToolStripMenuItem1"
        Me.СохранитьToolStripMenuItem1.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.СохранитьToolStripMenuItem1.Size = New System.Drawing.Size(242, 22)
        Me.СохранитьToolStripMenuItem1.Text = "&Сохранить"
        '
        'СохранитькакToolStripMenuItem1
        '
        Me.СохранитькакToolStripMenuItem1.Name = "СохранитькакToolStripMenuItem1"
        Me.СохранитькакToolStripMenuItem1.Size = New System.Drawing.Size(242, 22)
        Me.СохранитькакToolStripMenuItem1.Text = "Сохранить &как..."
        '
        'toolStripSeparator1
        '
        Me.toolStripSeparator1.Name = "toolStripSeparator1"
        Me.toolStripSeparator1.Size = New System.Drawing.Size(239, 6)
        '
        'ПечатьToolStripMenuItem
        '
        Me.ПечатьToolStripMenuItem.Image = CType(resources.GetObject("ПечатьToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ПечатьToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ПечатьToolStripMenuItem.Name = "ПечатьToolStripMenuItem"
        Me.ПечатьToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.ПечатьToolStripMenuItem.Size = New System.Drawing.Size(242, 22)
        Me.ПечатьToolStripMenuItem.Text = "&Печать..."
        '
        'ПредварительныйпросмотрToolStripMenuItem
        '
        Me.ПредварительныйпросмотрToolStripMenuItem.Image = CType(resources.GetObject("ПредварительныйпросмотрToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ПредварительныйпросмотрToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ПредварительныйпросмотрToolStripMenuItem.Name = "ПредварительныйпросмотрToolStripMenuItem"
        Me.ПредварительныйпросмотрToolStripMenuItem.Size = New System.Drawing.Size(242, 22)
        Me.ПредварительныйпросмотрToolStripMenuItem.Text = "Предварительный про&смотр..."
        '
        'toolStripSeparator2
        '
        Me.toolStripSeparator2.Name = "toolStripSeparator2"
        Me.toolStripSeparator2.Size = New System.Drawing.Size(239, 6)
        '
        'ВыходToolStripMenuItem2
        '
        Me.ВыходToolStripMenuItem2.Name = "ВыходToolStripMenuItem2"
        Me.ВыходToolStripMenuItem2.Size = New System.Drawing.Size(242, 22)
        Me.ВыходToolStripMenuItem2.Text = "Вы&ход"
        '
        'ПравкаToolStripMenuItem2
        '
        Me.ПравкаToolStripMenuItem2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ОтменитьДействиеToolStripMenuItem, Me.ВернутьДействиеToolStripMenuItem1, Me.toolStripSeparator3, Me.ВырезатьToolStripMenuItem1, Me.КопироватьToolStripMenuItem1, Me.ВставитьToolStripMenuItem, Me.toolStripSeparator4, Me.ВыделитьвсеToolStripMenuItem, Me.ToolStripMenuItem6, Me.НайтиToolStripMenuItem, Me.НайтиСледующийToolStripMenuItem, Me.НайтиПредыдущийToolStripMenuItem, Me.ЗаменитьToolStripMenuItem})
        Me.ПравкаToolStripMenuItem2.Name = "ПравкаToolStripMenuItem2"
        Me.ПравкаToolStripMenuItem2.Size = New System.Drawing.Size(59, 20)
        Me.ПравкаToolStripMenuItem2.Text = "&Правка"
        '
        'ОтменитьДействиеToolStripMenuItem
        '
        Me.ОтменитьДействиеToolStripMenuItem.Image = Global.Zenvelio.Перфолента.My.Resources.Resources.Undo
        Me.ОтменитьДействиеToolStripMenuItem.Name = "ОтменитьДействиеToolStripMenuItem"
        Me.ОтменитьДействиеToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z), System.Windows.Forms.Keys)
        Me.ОтменитьДействиеToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.ОтменитьДействиеToolStripMenuItem.Text = "&Отменить действие"
        '
        'ВернутьДействиеToolStripMenuItem1
        '
        Me.ВернутьДействиеToolStripMenuItem1.Image = Global.Zenvelio.Перфолента.My.Resources.Resources.Redo
        Me.ВернутьДействиеToolStripMenuItem1.Name = "ВернутьДействиеToolStripMenuItem1"
        Me.ВернутьДействиеToolStripMenuItem1.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Y), System.Windows.Forms.Keys)
        Me.ВернутьДействиеToolStripMenuItem1.Size = New System.Drawing.Size(234, 22)
        Me.ВернутьДействиеToolStripMenuItem1.Text = "&Вернуть действие"
        '
        'toolStripSeparator3
        '
        Me.toolStripSeparator3.Name = "toolStripSeparator3"
        Me.toolStripSeparator3.Size = New System.Drawing.Size(231, 6)
        '
        'ВырезатьToolStripMenuItem1
        '
        Me.ВырезатьToolStripMenuItem1.Image = CType(resources.GetObject("ВырезатьToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.ВырезатьToolStripMenuItem1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ВырезатьToolStripMenuItem1.Name = "ВырезатьToolStripMenuItem1"
        Me.ВырезатьToolStripMenuItem1.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.ВырезатьToolStripMenuItem1.Size = New System.Drawing.Size(234, 22)
        Me.ВырезатьToolStripMenuItem1.Text = "Вы&резать"
        '
        'КопироватьToolStripMenuItem1
        '
        Me.КопироватьToolStripMenuItem1.Image = CType(resources.GetObject("КопироватьToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.КопироватьToolStripMenuItem1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.КопироватьToolStripMenuItem1.Name = "КопироватьToolStripMenuItem1"
        Me.КопироватьToolStripMenuItem1.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.КопироватьToolStripMenuItem1.Size = New System.Drawing.Size(234, 22)
        Me.КопироватьToolStripMenuItem1.Text = "&Копировать"
        '
        'ВставитьToolStripMenuItem
        '
        Me.ВставитьToolStripMenuItem.Image = CType(resources.GetObject("ВставитьToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ВставитьToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ВставитьToolStripMenuItem.Name = "ВставитьToolStripMenuItem"
        Me.ВставитьToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.ВставитьToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.ВставитьToolStripMenuItem.Text = "В&ставить"
        '
        'toolStripSeparator4
        '
        Me.toolStripSeparator4.Name = "toolStripSeparator4"
        Me.toolStripSeparator4.Size = New System.Drawing.Size(231, 6)
        '
        'ВыделитьвсеToolStripMenuItem
        '
        Me.ВыделитьвсеToolStripMenuItem.Name = "ВыделитьвсеToolStripMenuItem"
        Me.ВыделитьвсеToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.ВыделитьвсеToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.ВыделитьвсеToolStripMenuItem.Text = "В&ыделить все"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(231, 6)
        '
        'НайтиToolStripMenuItem
        '
        Me.НайтиToolStripMenuItem.Image = Global.Zenvelio.Перфолента.My.Resources.Resources.Бинокль
        Me.НайтиToolStripMenuItem.Name = "НайтиToolStripMenuItem"
        Me.НайтиToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.НайтиToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.НайтиToolStripMenuItem.Text = "Найти..."
        '
        'НайтиСледующийToolStripMenuItem
        '
        Me.НайтиСледующийToolStripMenuItem.Image = Global.Zenvelio.Перфолента.My.Resources.Resources.ПоискВперед
        Me.НайтиСледующийToolStripMenuItem.Name = "НайтиСледующийToolStripMenuItem"
        Me.НайтиСледующийToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F3
        Me.НайтиСледующийToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.НайтиСледующийToolStripMenuItem.Text = "Найти следующий"
        '
        'НайтиПредыдущийToolStripMenuItem
        '
        Me.НайтиПредыдущийToolStripMenuItem.Image = Global.Zenvelio.Перфолента.My.Resources.Resources.ПоискНазад
        Me.НайтиПредыдущийToolStripMenuItem.Name = "НайтиПредыдущийToolStripMenuItem"
        Me.НайтиПредыдущийToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.F3), System.Windows.Forms.Keys)
        Me.НайтиПредыдущийToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.НайтиПредыдущийToolStripMenuItem.Text = "Найти предыдущий"
        '
        'ЗаменитьToolStripMenuItem
        '
        Me.ЗаменитьToolStripMenuItem.Name = "ЗаменитьToolStripMenuItem"
        Me.ЗаменитьToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.H), System.Windows.Forms.Keys)
        Me.ЗаменитьToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.ЗаменитьToolStripMenuItem.Text = "Заменить..."
        '
        'ВидToolStripMenuItem1
        '
        Me.ВидToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem7, Me.СтильToolStripMenuItem, Me.СтрокаСостоянияToolStripMenuItem1})
        Me.ВидToolStripMenuItem1.Name = "ВидToolStripMenuItem1"
        Me.ВидToolStripMenuItem1.Size = New System.Drawing.Size(39, 20)
        Me.ВидToolStripMenuItem1.Text = "&Вид"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(177, 6)
        '
        'СтильToolStripMenuItem
        '
        Me.СтильToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.СтильНачальныйToolStripMenuItem, Me.СтильПростойToolStripMenuItem, Me.СтильСистемныйToolStripMenuItem})
        Me.СтильToolStripMenuItem.Name = "СтильToolStripMenuItem"
        Me.СтильToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.СтильToolStripMenuItem.Text = "Стиль"
        '
        'СтильНачальныйToolStripMenuItem
        '
        Me.СтильНачальныйToolStripMenuItem.Name = "СтильНачальныйToolStripMenuItem"
        Me.СтильНачальныйToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.СтильНачальныйToolStripMenuItem.Text = "Начальный"
        '
        'СтильПростойToolStripMenuItem
        '
        Me.СтильПростойToolStripMenuItem.Name = "СтильПростойToolStripMenuItem"
        Me.СтильПростойToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.СтильПростойToolStripMenuItem.Text = "Простой"
        '
        'СтрокаСостоянияToolStripMenuItem1
        '
        Me.СтрокаСостоянияToolStripMenuItem1.Checked = True
        Me.СтрокаСостоянияToolStripMenuItem1.CheckOnClick = True
        Me.СтрокаСостоянияToolStripMenuItem1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.СтрокаСостоянияToolStripMenuItem1.Name = "СтрокаСостоянияToolStripMenuItem1"
        Me.СтрокаСостоянияToolStripMenuItem1.Size = New System.Drawing.Size(180, 22)
        Me.СтрокаСостоянияToolStripMenuItem1.Text = "Строка состояния"
        '
        'СервисToolStripMenuItem1
        '
        Me.СервисToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.КалькуляторToolStripMenuItem1, Me.КалендарьToolStripMenuItem1, Me.ToolStripMenuItem9, Me.ПараметрыToolStripMenuItem1})
        Me.СервисToolStripMenuItem1.Name = "СервисToolStripMenuItem1"
        Me.СервисToolStripMenuItem1.Size = New System.Drawing.Size(59, 20)
        Me.СервисToolStripMenuItem1.Text = "&Сервис"
        '
        'КалькуляторToolStripMenuItem1
        '
        Me.КалькуляторToolStripMenuItem1.Image = Global.Zenvelio.Перфолента.My.Resources.Resources.Minical
        Me.КалькуляторToolStripMenuItem1.Name = "КалькуляторToolStripMenuItem1"
        Me.КалькуляторToolStripMenuItem1.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F2), System.Windows.Forms.Keys)
        Me.КалькуляторToolStripMenuItem1.Size = New System.Drawing.Size(190, 22)
        Me.КалькуляторToolStripMenuItem1.Text = "Калькулятор"
        '
        'КалендарьToolStripMenuItem1
        '
        Me.КалендарьToolStripMenuItem1.Image = Global.Zenvelio.Перфолента.My.Resources.Resources.Calendar
        Me.КалендарьToolStripMenuItem1.Name = "КалендарьToolStripMenuItem1"
        Me.КалендарьToolStripMenuItem1.Size = New System.Drawing.Size(190, 22)
        Me.КалендарьToolStripMenuItem1.Text = "Календарь"
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.ToolStripMenuItem9.Size = New System.Drawing.Size(187, 6)
        '
        'ПараметрыToolStripMenuItem1
        '
        Me.ПараметрыToolStripMenuItem1.Name = "ПараметрыToolStripMenuItem1"
        Me.ПараметрыToolStripMenuItem1.Size = New System.Drawing.Size(190, 22)
        Me.ПараметрыToolStripMenuItem1.Text = "Параметры"
        '
        'ОкнаToolStripMenuItem1
        '
        Me.ОкнаToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ЗакрытьToolStripMenuItem1, Me.ЗакрытьВсеToolStripMenuItem1, Me.ToolStripMenuItem10, Me.РасположитьПодрядToolStripMenuItem1, Me.РасположитьГоризонтальноToolStripMenuItem1, Me.РасположитьВертикальноToolStripMenuItem1, Me.ToolStripMenuItem11, Me.СлужебныеОкнаToolStripMenuItem1, Me.ToolStripMenuItem12})
        Me.ОкнаToolStripMenuItem1.Name = "ОкнаToolStripMenuItem1"
        Me.ОкнаToolStripMenuItem1.Size = New System.Drawing.Size(47, 20)
        Me.ОкнаToolStripMenuItem1.Text = "Окна"
        '
        'ЗакрытьToolStripMenuItem1
        '
        Me.ЗакрытьToolStripMenuItem1.Name = "ЗакрытьToolStripMenuItem1"
        Me.ЗакрытьToolStripMenuItem1.Size = New System.Drawing.Size(234, 22)
        Me.ЗакрытьToolStripMenuItem1.Text = "Закрыть"
        '
        'ЗакрытьВсеToolStripMenuItem1
        '
        Me.ЗакрытьВсеToolStripMenuItem1.Name = "ЗакрытьВсеToolStripMenuItem1"
        Me.ЗакрытьВсеToolStripMenuItem1.Size = New System.Drawing.Size(234, 22)
        Me.ЗакрытьВсеToolStripMenuItem1.Text = "ЗакрытьВсе"
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        Me.ToolStripMenuItem10.Size = New System.Drawing.Size(231, 6)
        '
        'РасположитьПодрядToolStripMenuItem1
        '
        Me.РасположитьПодрядToolStripMenuItem1.Name = "РасположитьПодрядToolStripMenuItem1"
        Me.РасположитьПодрядToolStripMenuItem1.Size = New System.Drawing.Size(234, 22)
        Me.РасположитьПодрядToolStripMenuItem1.Text = "Расположить подряд"
        '
        'РасположитьГоризонтальноToolStripMenuItem1
        '
        Me.РасположитьГоризонтальноToolStripMenuItem1.Name = "РасположитьГоризонтальноToolStripMenuItem1"
        Me.РасположитьГоризонтальноToolStripMenuItem1.Size = New System.Drawing.Size(234, 22)
        Me.РасположитьГоризонтальноToolStripMenuItem1.Text = "Расположить горизонтально"
        '
        'РасположитьВертикальноToolStripMenuItem1
        '
        Me.РасположитьВертикальноToolStripMenuItem1.Name = "РасположитьВертикальноToolStripMenuItem1"
        Me.РасположитьВертикальноToolStripMenuItem1.Size = New System.Drawing.Size(234, 22)
        Me.РасположитьВертикальноToolStripMenuItem1.Text = "Расположить вертикально"
        '
        'ToolStripMenuItem11
        '
        Me.ToolStripMenuItem11.Name = "ToolStripMenuItem11"
        Me.ToolStripMenuItem11.Size = New System.Drawing.Size(231, 6)
        '
        'СлужебныеОкнаToolStripMenuItem1
        '
        Me.СлужебныеОкнаToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.СлужебныеСообщенияToolStripMenuItem1})
        Me.СлужебныеОкнаToolStripMenuItem1.Name = "СлужебныеОкнаToolStripMenuItem1"
        Me.СлужебныеОкнаToolStripMenuItem1.Size = New System.Drawing.Size(234, 22)
        Me.СлужебныеОкнаToolStripMenuItem1.Text = "Служебные окна"
        '
        'СлужебныеСообщенияToolStripMenuItem1
        '
        Me.СлужебныеСообщенияToolStripMenuItem1.Name = "СлужебныеСообщенияToolStripMenuItem1"
        Me.СлужебныеСообщенияToolStripMenuItem1.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) _
            Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.СлужебныеСообщенияToolStripMenuItem1.Size = New System.Drawing.Size(272, 22)
        Me.СлужебныеСообщенияToolStripMenuItem1.Text = "Служебные сообщения"
        '
        'ToolStripMenuItem12
        '
        Me.ToolStripMenuItem12.Name = "ToolStripMenuItem12"
        Me.ToolStripMenuItem12.Size = New System.Drawing.Size(231, 6)
        '
        'СправкаToolStripMenuItem2
        '
        Me.СправкаToolStripMenuItem2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.СправкаToolStripMenuItem3, Me.СодержаниеСправкиToolStripMenuItem1, Me.ToolStripMenuItem8, Me.ОПрограммеToolStripMenuItem1})
        Me.СправкаToolStripMenuItem2.Name = "СправкаToolStripMenuItem2"
        Me.СправкаToolStripMenuItem2.Size = New System.Drawing.Size(65, 20)
        Me.СправкаToolStripMenuItem2.Text = "Сп&равка"
        '
        'СправкаToolStripMenuItem3
        '
        Me.СправкаToolStripMenuItem3.Image = CType(resources.GetObject("СправкаToolStripMenuItem3.Image"), System.Drawing.Image)
        Me.СправкаToolStripMenuItem3.Name = "СправкаToolStripMenuItem3"
        Me.СправкаToolStripMenuItem3.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.СправкаToolStripMenuItem3.Size = New System.Drawing.Size(242, 22)
        Me.СправкаToolStripMenuItem3.Text = "&Справка"
        '
        'СодержаниеСправкиToolStripMenuItem1
        '
        Me.СодержаниеСправкиToolStripMenuItem1.Name = "СодержаниеСправкиToolStripMenuItem1"
        Me.СодержаниеСправкиToolStripMenuItem1.ShortcutKeys = CType((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.F1), System.Windows.Forms.Keys)
        Me.СодержаниеСправкиToolStripMenuItem1.Size = New System.Drawing.Size(242, 22)
        Me.СодержаниеСправкиToolStripMenuItem1.Text = "Содержание справки"
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Size = New System.Drawing.Size(239, 6)
        '
        'ОПрограммеToolStripMenuItem1
        '
        Me.ОПрограммеToolStripMenuItem1.Name = "ОПрограммеToolStripMenuItem1"
        Me.ОПрограммеToolStripMenuItem1.Size = New System.Drawing.Size(242, 22)
        Me.ОПрограммеToolStripMenuItem1.Text = "&О программе"
        '
        'ПИСтандартная
        '
        Me.ПИСтандартная.Dock = System.Windows.Forms.DockStyle.None
        Me.ПИСтандартная.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ПИСтандартнаяНовый, Me.ПИСтандартнаяОткрыть, Me.ПИСтандартнаяСохранить, Me.ПИСтандартнаяРазделитель1, Me.ПИСтандартнаяВырезать, Me.ПИСтандартнаяКопировать, Me.ПИСтандартнаяВставить, Me.ПИСтандартнаяРазделитель2, Me.ПИСтандартнаяПечать, Me.ПИСтандартнаяПредварительныйПросмотр, Me.ПИСтандартнаяРазделитель3, Me.ПИСтандартнаяОтменить, Me.ПИСтандартнаяВернуть, Me.ПИСтандартнаяРазделитель4, Me.ПИСтандартнаяНайти, Me.ПИСтандартнаяТекстПоиска, Me.ПИСтандартнаяПоискВперед, Me.ПИСтандартнаяПоискНазад, Me.ПИСтандартнаяРазделитель5, Me.ПИСтандартнаяСправка})
        Me.ПИСтандартная.Location = New System.Drawing.Point(167, 64)
        Me.ПИСтандартная.Name = "ПИСтандартная"
        Me.ПИСтандартная.Size = New System.Drawing.Size(526, 25)
        Me.ПИСтандартная.TabIndex = 17
        Me.ПИСтандартная.Text = "Стандартная"
        '
        'ПИСтандартнаяНовый
        '
        Me.ПИСтандартнаяНовый.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ПИСтандартнаяНовый.Image = CType(resources.GetObject("ПИСтандартнаяНовый.Image"), System.Drawing.Image)
        Me.ПИСтандартнаяНовый.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ПИСтандартнаяНовый.Name = "ПИСтандартнаяНовый"
        Me.ПИСтандартнаяНовый.Size = New System.Drawing.Size(23, 22)
        Me.ПИСтандартнаяНовый.Text = "Новый"
        Me.ПИСтандартнаяНовый.ToolTipText = "Новый документ (Ctrl+N)"
        '
        'ПИСтандартнаяОткрыть
        '
        Me.ПИСтандартнаяОткрыть.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ПИСтандартнаяОткрыть.Image = CType(resources.GetObject("ПИСтандартнаяОткрыть.Image"), System.Drawing.Image)
        Me.ПИСтандартнаяОткрыть.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ПИСтандартнаяОткрыть.Name = "ПИСтандартнаяОткрыть"
        Me.ПИСтандартнаяОткрыть.Size = New System.Drawing.Size(23, 22)
        Me.ПИСтандартнаяОткрыть.Text = "Открыть"
        Me.ПИСтандартнаяОткрыть.ToolTipText = "Открыть файл (Ctrl+O)"
        '
        'ПИСтандартнаяСохранить
        '
        Me.ПИСтандартнаяСохранить.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ПИСтандартнаяСохранить.Image = CType(resources.GetObject("ПИСтандартнаяСохранить.Image"), System.Drawing.Image)
        Me.ПИСтандартнаяСохранить.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ПИСтандартнаяСохранить.Name = "ПИСтандартнаяСохранить"
        Me.ПИСтандартнаяСохранить.Size = New System.Drawing.Size(23, 22)
        Me.ПИСтандартнаяСохранить.Text = "Сохранить"
        Me.ПИСтандартнаяСохранить.ToolTipText = "Сохранить (Ctrl+S)"
        '
        'ПИСтандартнаяРазделитель1
        '
        Me.ПИСтандартнаяРазделитель1.Name = "ПИСтандартнаяРазделитель1"
        Me.ПИСтандартнаяРазделитель1.Size = New System.Drawing.Size(6, 25)
        '
        'ПИСтандартнаяВырезать
        '
        Me.ПИСтандартнаяВырезать.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ПИСтандартнаяВырезать.Image = CType(resources.GetObject("ПИСтандартнаяВырезать.Image"), System.Drawing.Image)
        Me.ПИСтандартнаяВырезать.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ПИСтандартнаяВырезать.Name = "ПИСтандартнаяВырезать"
        Me.ПИСтандартнаяВырезать.Size = New System.Drawing.Size(23, 22)
        Me.ПИСтандартнаяВырезать.Text = "Вырезать"
        Me.ПИСтандартнаяВырезать.ToolTipText = "Вырезать (Ctrl+X)"
        '
        'ПИСтандартнаяКопировать
        '
        Me.ПИСтандартнаяКопировать.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ПИСтандартнаяКопировать.Image = CType(resources.GetObject("ПИСтандартнаяКопировать.Image"), System.Drawing.Image)
        Me.ПИСтандартнаяКопировать.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ПИСтандартнаяКопировать.Name = "ПИСтандартнаяКопировать"
        Me.ПИСтандартнаяКопировать.Size = New System.Drawing.Size(23, 22)
        Me.ПИСтандартнаяКопировать.Text = "Копировать"
        Me.ПИСтандартнаяКопировать.ToolTipText = "Копировать (Ctrl+C)"
        '
        'ПИСтандартнаяВставить
        '
        Me.ПИСтандартнаяВставить.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ПИСтандартнаяВставить.Image = CType(resources.GetObject("ПИСтандартнаяВставить.Image"), System.Drawing.Image)
        Me.ПИСтандартнаяВставить.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ПИСтандартнаяВставить.Name = "ПИСтандартнаяВставить"
        Me.ПИСтандартнаяВставить.Size = New System.Drawing.Size(23, 22)
        Me.ПИСтандартнаяВставить.Text = "Вставить"
        Me.ПИСтандартнаяВставить.ToolTipText = "Вставить (Ctrl+V)"
        '
        'ПИСтандартнаяРазделитель2
        '
        Me.ПИСтандартнаяРазделитель2.Name = "ПИСтандартнаяРазделитель2"
        Me.ПИСтандартнаяРазделитель2.Size = New System.Drawing.Size(6, 25)
        '
        'ПИСтандартнаяПечать
        '
        Me.ПИСтандартнаяПечать.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ПИСтандартнаяПечать.Image = CType(resources.GetObject("ПИСтандартнаяПечать.Image"), System.Drawing.Image)
        Me.ПИСтандартнаяПечать.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ПИСтандартнаяПечать.Name = "ПИСтандартнаяПечать"
        Me.ПИСтандартнаяПечать.Size = New System.Drawing.Size(23, 22)
        Me.ПИСтандартнаяПечать.Text = "Печать"
        Me.ПИСтандартнаяПечать.ToolTipText = "Печать (Ctrl+P)"
        '
        'ПИСтандартнаяПредварительныйПросмотр
        '
        Me.ПИСтандартнаяПредварительныйПросмотр.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ПИСтандартнаяПредварительныйПросмотр.Image = CType(resources.GetObject("ПИСтандартнаяПредварительныйПросмотр.Image"), System.Drawing.Image)
        Me.ПИСтандартнаяПредварительныйПросмотр.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ПИСтандартнаяПредварительныйПросмотр.Name = "ПИСтандартнаяПредварительныйПросмотр"
        Me.ПИСтандартнаяПредварительныйПросмотр.Size = New System.Drawing.Size(23, 22)
        Me.ПИСтандартнаяПредварительныйПросмотр.Text = "Предварительный просмотр"
        '
        'ПИСтандартнаяРазделитель3
        '
        Me.ПИСтандартнаяРазделитель3.Name = "ПИСтандартнаяРазделитель3"
        Me.ПИСтандартнаяРазделитель3.Size = New System.Drawing.Size(6, 25)
        '
        'ПИСтандартнаяОтменить
        '
        Me.ПИСтандартнаяОтменить.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ПИСтандартнаяОтменить.Image = CType(resources.GetObject("ПИСтандартнаяОтменить.Image"), System.Drawing.Image)
        Me.ПИСтандартнаяОтменить.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ПИСтандартнаяОтменить.Name = "ПИСтандартнаяОтменить"
        Me.ПИСтандартнаяОтменить.Size = New System.Drawing.Size(23, 22)
        Me.ПИСтандартнаяОтменить.Text = "Отменить действие"
        Me.ПИСтандартнаяОтменить.ToolTipText = "Отменить действие (Ctrl+Z)"
        '
        'ПИСтандартнаяВернуть
        '
        Me.ПИСтандартнаяВернуть.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ПИСтандартнаяВернуть.Image = CType(resources.GetObject("ПИСтандартнаяВернуть.Image"), System.Drawing.Image)
        Me.ПИСтандартнаяВернуть.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ПИСтандартнаяВернуть.Name = "ПИСтандартнаяВернуть"
        Me.ПИСтандартнаяВернуть.Size = New System.Drawing.Size(23, 22)
        Me.ПИСтандартнаяВернуть.Text = "Вернуть действие"
        Me.ПИСтандартнаяВернуть.ToolTipText = "Вернуть действие (Ctrl+Y)"
        '
        'ПИСтандартнаяРазделитель4
        '
        Me.ПИСтандартнаяРазделитель4.Name = "ПИСтандартнаяРазделитель4"
        Me.ПИСтандартнаяРазделитель4.Size = New System.Drawing.Size(6, 25)
        '
        'ПИСтандартнаяНайти
        '
        Me.ПИСтандартнаяНайти.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ПИСтандартнаяНайти.Image = CType(resources.GetObject("ПИСтандартнаяНайти.Image"), System.Drawing.Image)
        Me.ПИСтандартнаяНайти.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ПИСтандартнаяНайти.Name = "ПИСтандартнаяНайти"
        Me.ПИСтандартнаяНайти.Size = New System.Drawing.Size(23, 22)
        Me.ПИСтандартнаяНайти.Text = "Найти"
        Me.ПИСтандартнаяНайти.ToolTipText = "Найти (Ctrl+F)"
        '
        'ПИСтандартнаяТекстПоиска
        '
        Me.ПИСтандартнаяТекстПоиска.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.ПИСтандартнаяТекстПоиска.Name = "ПИСтандартнаяТекстПоиска"
        Me.ПИСтандартнаяТекстПоиска.Size = New System.Drawing.Size(160, 25)
        Me.ПИСтандартнаяТекстПоиска.ToolTipText = "Текст поиска"
        '
        'ПИСтандартнаяПоискВперед
        '
        Me.ПИСтандартнаяПоискВперед.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ПИСтандартнаяПоискВперед.Image = CType(resources.GetObject("ПИСтандартнаяПоискВперед.Image"), System.Drawing.Image)
        Me.ПИСтандартнаяПоискВперед.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ПИСтандартнаяПоискВперед.Name = "ПИСтандартнаяПоискВперед"
        Me.ПИСтандартнаяПоискВперед.Size = New System.Drawing.Size(23, 22)
        Me.ПИСтандартнаяПоискВперед.Text = "Поиск вперед"
        Me.ПИСтандартнаяПоискВперед.ToolTipText = "Повторить поиск вперед (F3)"
        '
        'ПИСтандартнаяПоискНазад
        '
        Me.ПИСтандартнаяПоискНазад.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ПИСтандартнаяПоискНазад.Image = CType(resources.GetObject("ПИСтандартнаяПоискНазад.Image"), System.Drawing.Image)
        Me.ПИСтандартнаяПоискНазад.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ПИСтандартнаяПоискНазад.Name = "ПИСтандартнаяПоискНазад"
        Me.ПИСтандартнаяПоискНазад.Size = New System.Drawing.Size(23, 22)
        Me.ПИСтандартнаяПоискНазад.Text = "Поиск назад"
        Me.ПИСтандартнаяПоискНазад.ToolTipText = "Повторить поиск назад (Shift+F3)"
        '
        'ПИСтандартнаяРазделитель5
        '
        Me.ПИСтандартнаяРазделитель5.Name = "ПИСтандартнаяРазделитель5"
        Me.ПИСтандартнаяРазделитель5.Size = New System.Drawing.Size(6, 25)
        '
        'ПИСтандартнаяСправка
        '
        Me.ПИСтандартнаяСправка.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ПИСтандартнаяСправка.Image = CType(resources.GetObject("ПИСтандартнаяСправка.Image"), System.Drawing.Image)
        Me.ПИСтандартнаяСправка.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ПИСтандартнаяСправка.Name = "ПИСтандартнаяСправка"
        Me.ПИСтандартнаяСправка.Size = New System.Drawing.Size(23, 22)
        Me.ПИСтандартнаяСправка.Text = "Справка"
        Me.ПИСтандартнаяСправка.ToolTipText = "Справка (F1)"
        '
        'ПИСервис
        '
        Me.ПИСервис.Dock = System.Windows.Forms.DockStyle.None
        Me.ПИСервис.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ПИСервисКалькулятор, Me.ПИСервисКалендарь, Me.ПИСервисРазделитель1, Me.ПИСервисМ, Me.ПИСервисМПлюс, Me.ПИСервисММинус, Me.ПИСервисРазделитель2, Me.ПИСервисПараметры})
        Me.ПИСервис.Location = New System.Drawing.Point(167, 102)
        Me.ПИСервис.Name = "ПИСервис"
        Me.ПИСервис.Size = New System.Drawing.Size(162, 25)
        Me.ПИСервис.TabIndex = 18
        Me.ПИСервис.Text = "ToolStrip1"
        '
        'ПИСервисКалькулятор
        '
        Me.ПИСервисКалькулятор.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ПИСервисКалькулятор.Image = Global.Zenvelio.Перфолента.My.Resources.Resources.Minical
        Me.ПИСервисКалькулятор.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ПИСервисКалькулятор.Name = "ПИСервисКалькулятор"
        Me.ПИСервисКалькулятор.Size = New System.Drawing.Size(23, 22)
        Me.ПИСервисКалькулятор.Text = "Калькулятор"
        Me.ПИСервисКалькулятор.ToolTipText = "Калькулятор (Ctrl+F2)"
        '
        'ПИСервисКалендарь
        '
        Me.ПИСервисКалендарь.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ПИСервисКалендарь.Image = Global.Zenvelio.Перфолента.My.Resources.Resources.Calendar
        Me.ПИСервисКалендарь.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ПИСервисКалендарь.Name = "ПИСервисКалендарь"
        Me.ПИСервисКалендарь.Size = New System.Drawing.Size(23, 22)
        Me.ПИСервисКалендарь.Text = "Календарь"
        '
        'ПИСервисРазделитель1
        '
        Me.ПИСервисРазделитель1.Name = "ПИСервисРазделитель1"
        Me.ПИСервисРазделитель1.Size = New System.Drawing.Size(6, 25)
        '
        'ПИСервисМ
        '
        Me.ПИСервисМ.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ПИСервисМ.Image = CType(resources.GetObject("ПИСервисМ.Image"), System.Drawing.Image)
        Me.ПИСервисМ.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ПИСервисМ.Name = "ПИСервисМ"
        Me.ПИСервисМ.Size = New System.Drawing.Size(23, 22)
        Me.ПИСервисМ.Text = "Копировать как число"
        Me.ПИСервисМ.ToolTipText = "Копировать как число (Shift+Num)"
        '
        'ПИСервисМПлюс
        '
        Me.ПИСервисМПлюс.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ПИСервисМПлюс.Image = CType(resources.GetObject("ПИСервисМПлюс.Image"), System.Drawing.Image)
        Me.ПИСервисМПлюс.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ПИСервисМПлюс.Name = "ПИСервисМПлюс"
        Me.ПИСервисМПлюс.Size = New System.Drawing.Size(23, 22)
        Me.ПИСервисМПлюс.Text = "Прибавить число к буферу обмена "
        Me.ПИСервисМПлюс.ToolTipText = "Прибавить число к буферу обмена (Shift+[Num+]) "
        '
        'ПИСервисММинус
        '
        Me.ПИСервисММинус.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ПИСервисММинус.Image = CType(resources.GetObject("ПИСервисММинус.Image"), System.Drawing.Image)
        Me.ПИСервисММинус.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ПИСервисММинус.Name = "ПИСервисММинус"
        Me.ПИСервисММинус.Size = New System.Drawing.Size(23, 22)
        Me.ПИСервисММинус.Text = "Отнять число от буфера обмена"
        Me.ПИСервисММинус.ToolTipText = "Отнять число от буфера обмена (Shift+[Num-])"
        '
        'ПИСервисРазделитель2
        '
        Me.ПИСервисРазделитель2.Name = "ПИСервисРазделитель2"
        Me.ПИСервисРазделитель2.Size = New System.Drawing.Size(6, 25)
        '
        'ПИСервисПараметры
        '
        Me.ПИСервисПараметры.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ПИСервисПараметры.Image = CType(resources.GetObject("ПИСервисПараметры.Image"), System.Drawing.Image)
        Me.ПИСервисПараметры.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ПИСервисПараметры.Name = "ПИСервисПараметры"
        Me.ПИСервисПараметры.Size = New System.Drawing.Size(23, 22)
        Me.ПИСервисПараметры.Text = "Параметры приложения"
        '
        'MainDockPanel
        '
        Me.MainDockPanel.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.MainDockPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainDockPanel.Location = New System.Drawing.Point(0, 0)
        Me.MainDockPanel.Name = "MainDockPanel"
        Me.MainDockPanel.Size = New System.Drawing.Size(749, 503)
        Me.MainDockPanel.TabIndex = 20
        '
        'vsToolStripExtender1
        '
        Me.vsToolStripExtender1.DefaultRenderer = Nothing
        '
        'СтильСистемныйToolStripMenuItem
        '
        Me.СтильСистемныйToolStripMenuItem.Name = "СтильСистемныйToolStripMenuItem"
        Me.СтильСистемныйToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.СтильСистемныйToolStripMenuItem.Text = "Системный"
        '
        'ГлавноеОкноОбычногоПриложения
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(749, 525)
        Me.Controls.Add(Me.ПИСервис)
        Me.Controls.Add(Me.ПИСтандартная)
        Me.Controls.Add(Me.MainMenu)
        Me.Controls.Add(Me.MainDockPanel)
        Me.Controls.Add(Me.СтрокаСостояния)
        Me.IsMdiContainer = True
        Me.Name = "ГлавноеОкноОбычногоПриложения"
        Me.Text = "Приложение Перфолента.Net"
        Me.СтрокаСостояния.ResumeLayout(False)
        Me.СтрокаСостояния.PerformLayout()
        Me.КонтекстноеМенюОкнаСообщений.ResumeLayout(False)
        Me.MainMenu.ResumeLayout(False)
        Me.MainMenu.PerformLayout()
        Me.ПИСтандартная.ResumeLayout(False)
        Me.ПИСтандартная.PerformLayout()
        Me.ПИСервис.ResumeLayout(False)
        Me.ПИСервис.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ФайлToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ВыходToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents СтрокаСостояния As System.Windows.Forms.StatusStrip
    Friend WithEvents ТекстСтрокиСостояния As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ПрогрессСтрокиСостояния As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ОкнаToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents РасположитьПодрядToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents РасположитьГоризонтальноToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents РасположитьВертикальноToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ЗакрытьToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ЗакрытьВсеToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents СлужебныеОкнаToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents СлужебныеСообщенияToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ПравкаToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ВидToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents СтрокаСостоянияToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents СервисToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents СправкаToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents КалькуляторToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents КалендарьToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ПараметрыToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents СправкаToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents СодержаниеСправкиToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ОПрограммеToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MainMenu As System.Windows.Forms.MenuStrip
    Friend WithEvents ВидToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents СтрокаСостоянияToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents СервисToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents КалькуляторToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents КалендарьToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ПараметрыToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ОкнаToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ЗакрытьToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ЗакрытьВсеToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents РасположитьПодрядToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents РасположитьГоризонтальноToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents РасположитьВертикальноToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents СлужебныеОкнаToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents СлужебныеСообщенияToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents СправкаToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents СправкаToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents СодержаниеСправкиToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ОПрограммеToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ФайлToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents СоздатьToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ОткрытьToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents СохранитьToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents СохранитькакToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ПечатьToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ПредварительныйпросмотрToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ВыходToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ПравкаToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ОтменитьДействиеToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ВернутьДействиеToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ВырезатьToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents КопироватьToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ВставитьToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ВыделитьвсеToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ПИСтандартная As System.Windows.Forms.ToolStrip
    Friend WithEvents ПИСтандартнаяНовый As System.Windows.Forms.ToolStripButton
    Friend WithEvents ПИСтандартнаяОткрыть As System.Windows.Forms.ToolStripButton
    Friend WithEvents ПИСтандартнаяСохранить As System.Windows.Forms.ToolStripButton
    Friend WithEvents ПИСтандартнаяРазделитель1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ПИСтандартнаяВырезать As System.Windows.Forms.ToolStripButton
    Friend WithEvents ПИСтандартнаяКопировать As System.Windows.Forms.ToolStripButton
    Friend WithEvents ПИСтандартнаяВставить As System.Windows.Forms.ToolStripButton
    Friend WithEvents ПИСтандартнаяРазделитель2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ПИСтандартнаяПечать As System.Windows.Forms.ToolStripButton
    Friend WithEvents ПИСтандартнаяПредварительныйПросмотр As System.Windows.Forms.ToolStripButton
    Friend WithEvents ПИСтандартнаяРазделитель3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ПИСтандартнаяОтменить As System.Windows.Forms.ToolStripButton
    Friend WithEvents ПИСтандартнаяВернуть As System.Windows.Forms.ToolStripButton
    Friend WithEvents ПИСтандартнаяРазделитель4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ПИСтандартнаяНайти As System.Windows.Forms.ToolStripButton
    Friend WithEvents ПИСтандартнаяТекстПоиска As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ПИСтандартнаяПоискВперед As System.Windows.Forms.ToolStripButton
    Friend WithEvents ПИСтандартнаяПоискНазад As System.Windows.Forms.ToolStripButton
    Friend WithEvents ПИСтандартнаяРазделитель5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ПИСтандартнаяСправка As System.Windows.Forms.ToolStripButton
    Friend WithEvents НайтиToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents НайтиСледующийToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents НайтиПредыдущийToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ЗаменитьToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ПИСервис As System.Windows.Forms.ToolStrip
    Friend WithEvents ПИСервисКалькулятор As System.Windows.Forms.ToolStripButton
    Friend WithEvents ПИСервисКалендарь As System.Windows.Forms.ToolStripButton
    Friend WithEvents ПИСервисРазделитель1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ПИСервисМ As System.Windows.Forms.ToolStripButton
    Friend WithEvents ПИСервисМПлюс As System.Windows.Forms.ToolStripButton
    Friend WithEvents ПИСервисММинус As System.Windows.Forms.ToolStripButton
    Friend WithEvents ПИСервисРазделитель2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ПИСервисПараметры As System.Windows.Forms.ToolStripButton
    Friend WithEvents КонтекстноеМенюОкнаСообщений As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents КМОСВырезать As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents КМОСКопировать As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents КМОСВставить As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents КМОСВыделитьВсе As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MainDockPanel As WeifenLuo.WinFormsUI.Docking.DockPanel
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents vsToolStripExtender1 As WeifenLuo.WinFormsUI.Docking.VisualStudioToolStripExtender
    Friend WithEvents VS2003Theme1 As WeifenLuo.WinFormsUI.Docking.VS2003Theme
    Friend WithEvents VS2005Theme1 As WeifenLuo.WinFormsUI.Docking.VS2005Theme
    Friend WithEvents СтильToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents СтильНачальныйToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents СтильПростойToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents СтильСистемныйToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
