''' <summary>
''' Базовый класс для создания настольных приложений
''' </summary>
<PerfolentaType, EnglishAlias("NormalApplication")>
Public MustInherit Class ОбычноеПриложение
    Implements IDisposable

    ''' <summary>
    ''' Shared fields are common to all instances, and the shared methods reach the window only
    ''' through them.
    ''' </summary>
    Shared m_SharedformZastavka As ЗаставкаПриложения
    Shared m_SharedMainWindow As ГлавноеОкноОбычногоПриложения

    ''' <summary>
    ''' Главное окно обычного приложения
    ''' </summary>
    Private WithEvents m_MainWindow As ГлавноеОкноОбычногоПриложения

    Shared m_ToolsPanels As КомандныеПанели

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Старт
    ''' </summary>
    <EnglishAlias("Start")>
    Public Sub Старт(Optional Заставка As Картинка = Nothing)
        ' Visual styles must be set before any form is created, including the splash.
        Application.VisualStyleState = System.Windows.Forms.VisualStyles.VisualStyleState.ClientAndNonClientAreasEnabled
        Application.EnableVisualStyles()

        ' The window reference is shared, so only one application can run per process. A second
        ' Старт throws while the first is still running.
        If m_SharedMainWindow IsNot Nothing Then
            Throw New Exception("Приложение уже запущено.")
        End If

        If Заставка IsNot Nothing Then
            m_SharedformZastavka = New ЗаставкаПриложения
            m_SharedformZastavka.BackgroundImage = Заставка
            m_SharedformZastavka.Size = m_SharedformZastavka.BackgroundImage.Size
            m_SharedformZastavka.Show()
            ' The message loop is not running yet, so the splash is painted explicitly or it would
            ' stay blank.
            m_SharedformZastavka.Refresh()
        End If

        Dim Otkaz As Boolean = False

        ПередНачаломРаботыСистемы(Отказ:=Otkaz)

        If Not Otkaz Then
            'Создание главной формы приложения и запуск его выполнения
            'на время запуска главного окна основное приложение работает
            m_MainWindow = New ГлавноеОкноОбычногоПриложения
            ' Published before Application.Run so that Load and Shown handlers, and every shared
            ' method, can reach the window.
            m_SharedMainWindow = m_MainWindow

            ' Application.Run blocks until the main window closes, so ПриЗавершенииРаботыСистемы
            ' runs only after the message loop has ended.
            Application.Run(m_MainWindow)

            ПриЗавершенииРаботыСистемы()
        Else
            ' Shown never fires when start-up is cancelled, so the splash is closed here instead.
            If m_SharedformZastavka IsNot Nothing Then
                m_SharedformZastavka.Close()
                m_SharedformZastavka = Nothing
            End If
        End If

        ' Clearing the references lets Старт be called again with fresh command bars. After this
        ' the shared status and message methods throw.
        m_MainWindow = Nothing
        m_SharedMainWindow = Nothing
        m_ToolsPanels = Nothing
    End Sub

    ''' <summary>
    ''' Ссылка на главное окно приложения
    ''' </summary>
    <EnglishAlias("MainWindow")>
    Public ReadOnly Property ГлавноеОкно As ГлавноеОкноОбычногоПриложения
        Get
            Return m_MainWindow
        End Get
    End Property

    ''' <summary>
    ''' Коллекция панелей инструментов
    ''' </summary>
    <EnglishAlias("ToolsPanels")>
    Public Shared ReadOnly Property КомандныеПанели As КомандныеПанели
        Get
            ' Created lazily here or in the Load handler, whichever comes first.
            If m_ToolsPanels Is Nothing Then
                m_ToolsPanels = New КомандныеПанели
            End If
            Return m_ToolsPanels
        End Get
    End Property


    ''' <summary>
    ''' Возвращает заголовок настольного приложения
    ''' </summary>
    <EnglishAlias("GetApplicationCaption")>
    Public Shared Function ПолучитьЗаголовокПриложения() As String
        ' Throws before Старт has created the window and after Старт has returned.
        If m_SharedMainWindow IsNot Nothing Then
            Return m_SharedMainWindow.Text
        Else
            Throw New Exception("Форма приложения еще не создана")
        End If
    End Function

    ''' <summary>
    ''' Изменяет заголовок настольного приложения
    ''' </summary>
    <EnglishAlias("SetApplicationCaption")>
    Public Shared Sub УстановитьЗаголовокПриложения(ПредставлениеПриложения As String)
        If m_SharedMainWindow IsNot Nothing Then
            m_SharedMainWindow.Text = ПредставлениеПриложения
        Else
            Throw New Exception("Форма приложения еще не создана")
        End If
    End Sub

    ''' <summary>
    ''' Отображает приложению системное сообщение
    ''' </summary>
    ''' <param name="Таймаут">Если таймаут указан, то предупреждение будет автоматически закрыто через указанное количество секунд. Если таймаут не указан. то предупждение требует, чтобы пользователь закрыл его вручную</param>
    <EnglishAlias("DoMessageBox")>
    Public Shared Sub Предупреждение(ТекстПредупреждения As String, Optional Таймаут As Integer = 0, Optional Заголовок As String = Nothing, Optional ВидПредупреждения As ВидыПредупреждения = ВидыПредупреждения.Информация)
        If Заголовок Is Nothing Then
            ' A disposed window still holds a reference, so IsDisposed is checked before its
            ' caption is used.
            If m_SharedMainWindow IsNot Nothing AndAlso Not m_SharedMainWindow.IsDisposed Then
                Заголовок = m_SharedMainWindow.Text
            Else
                Заголовок = ЭтаПрограмма.ИмяСборки
            End If
        End If

        Dim Icon As MessageBoxIcon

        Select Case ВидПредупреждения
            Case ВидыПредупреждения.Сообщение
                Icon = MessageBoxIcon.None
            Case ВидыПредупреждения.Ошибка
                Icon = MessageBoxIcon.Error
            Case ВидыПредупреждения.Вопрос
                Icon = MessageBoxIcon.Question
            Case ВидыПредупреждения.Предупреждение
                Icon = MessageBoxIcon.Warning
            Case ВидыПредупреждения.Информация
                Icon = MessageBoxIcon.Information
        End Select

        ' Zero means the box stays until the user closes it. Any other value goes to the
        ' auto-closing box, with the timeout in seconds.
        If Таймаут = 0 Then
            If m_SharedMainWindow IsNot Nothing AndAlso Not m_SharedMainWindow.IsDisposed Then
                System.Windows.Forms.MessageBox.Show(m_SharedMainWindow, ТекстПредупреждения, Заголовок, MessageBoxButtons.OK, Icon, MessageBoxDefaultButton.Button1, 0)
            Else
                ' With no live owner window, ServiceNotification is used so the box is still shown
                ' on the active desktop.
                System.Windows.Forms.MessageBox.Show(ТекстПредупреждения, Заголовок, MessageBoxButtons.OK, Icon, MessageBoxDefaultButton.Button1, MessageBoxOptions.ServiceNotification)
            End If
        Else
            Internal.AutoClosingMessageBox.Show(ТекстПредупреждения, Заголовок, Таймаут, m_SharedMainWindow, Icon)
        End If
    End Sub

    ''' <summary>
    ''' Вывод состояния основной форме приложения
    ''' </summary>
    ''' <param name="ТекстСообщения">Текст, который отоброжается в строке сосотояния (недлинная строка)</param>
    ''' <param name="Прогресс">Значение от 0 до 100 (процент выполнения процесса)</param>
    ''' <param name="Пояснение">Дополнительный поясняющий текст к текущему состоянию</param>
    <EnglishAlias("Status")>
    Public Shared Sub Состояние(Optional ТекстСообщения As String = Nothing, Optional Прогресс As Integer = -1, Optional Пояснение As String = Nothing, Optional Картинка As Картинка = Nothing)
        If m_SharedMainWindow IsNot Nothing Then
            If ТекстСообщения Is Nothing Then
                ТекстСообщения = "Готов"
            End If
            If Пояснение Is Nothing Then
                Пояснение = "Текущее состояние приложения"
            End If

            m_SharedMainWindow.ТекстСтрокиСостояния.Text = ТекстСообщения
            m_SharedMainWindow.ТекстСтрокиСостояния.ToolTipText = Пояснение
            If Картинка IsNot Nothing Then
                m_SharedMainWindow.ТекстСтрокиСостояния.Image = Картинка
            Else
                m_SharedMainWindow.ТекстСтрокиСостояния.Image = Nothing
            End If

            ' Only 0 to 100 shows the bar. For example, 45 shows 45%, while -1 (the default) or
            ' 101 hides it.
            If Прогресс <= -1 OrElse Прогресс > 100 Then
                m_SharedMainWindow.ПрогрессСтрокиСостояния.Visible = False
            Else
                m_SharedMainWindow.ПрогрессСтрокиСостояния.Visible = True
                m_SharedMainWindow.ПрогрессСтрокиСостояния.Value = Прогресс
            End If
            ' Forces an immediate repaint so the status shows during long work on the UI thread.
            m_SharedMainWindow.Refresh()
        Else
            Throw New Exception("Форма приложения еще не создана")
        End If
    End Sub

    ''' <summary>
    ''' Вывод сообщения в строку сообщений
    ''' </summary>
    <EnglishAlias("Message")>
    Public Shared Sub Сообщить(Optional ТекстСообщения As String = Nothing, Optional Статус As СтатусСообщения = СтатусСообщения.БезСтатуса)
        If m_SharedMainWindow IsNot Nothing Then
            ' The prefix marks the status. For example, Важное with "Disk full" gives "!! Disk
            ' full". A Nothing text yields the prefix alone.
            Dim p As String = ""

            Select Case Статус
                Case СтатусСообщения.БезСтатуса
                    p = ""
                Case СтатусСообщения.Важное
                    p = "!! "
                Case СтатусСообщения.Внимание
                    p = "! "
                Case СтатусСообщения.Информация
                    p = "i "
                Case СтатусСообщения.Обычное
                    p = "> "
                Case СтатусСообщения.ОченьВажное
                    p = "!!! "
            End Select

            m_SharedMainWindow.Сообщить(p + ТекстСообщения)
        Else
            Throw New Exception("Форма приложения еще не создана")
        End If
    End Sub

    ''' <summary>
    ''' Очищает строки сообщений
    ''' </summary>
    <EnglishAlias("ClearMessages")>
    Public Shared Sub ОчиститьСообщения()
        If m_SharedMainWindow IsNot Nothing Then
            m_SharedMainWindow.ОчиститьСообщения()
        Else
            Throw New Exception("Форма приложения еще не создана")
        End If
    End Sub


    ''' <summary>
    ''' Перед началом работ системы
    ''' </summary>
    ''' <param name="Отказ">Если параметру Отказ присваивается значение Истина, то работа приложения отменяется</param>
    <EnglishAlias("BeforeStart")>
    Protected Overridable Overloads Sub ПередНачаломРаботыСистемы(ByRef Отказ As Boolean)

    End Sub

    ''' <summary>
    ''' При начале работы системы (когда главное окно приложения еще невидимо, но уже загружено и настроено). 
    ''' </summary>
    <EnglishAlias("OnStart")>
    Protected Overridable Overloads Sub ПриНачалеРаботыСистемы()

    End Sub

    ''' <summary>
    ''' После начала работы системы, когда главное окно обычного приложения уже на экране
    ''' </summary>
    <EnglishAlias("AfterStart")>
    Protected Overridable Overloads Sub ПослеНачалаРаботыСистемы()

    End Sub

    ''' <summary>
    ''' При завершении работы системы
    ''' </summary>
    <EnglishAlias("BeforeExit")>
    Protected Overridable Overloads Sub ПередЗавершениемРаботыСистемы(ByRef Отказ As Boolean, ByRef ТекстПредупреждения As String)

    End Sub

    ''' <summary>
    ''' При завершении работы системы
    ''' </summary>
    <EnglishAlias("OnExit")>
    Protected Overridable Overloads Sub ПриЗавершенииРаботыСистемы()

    End Sub

    #Region "Совместимость"
    <EnglishAlias("FileName")>
    Public ReadOnly Property ИмяФайла() As String
        Get
            ' Kept for compatibility and always returns an empty string.
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' Kept for compatibility and does nothing.
    ''' </summary>
    <EnglishAlias("Write")>
    Public Sub Записать(СтрокаСимволов As String)

    End Sub
    #End Region

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Does nothing when no window exists. Otherwise it clears the shared reference too, so
        ' Старт may run again.
        If m_MainWindow IsNot Nothing Then
            m_MainWindow.Dispose()

            m_MainWindow = Nothing
            m_SharedMainWindow = Nothing
        End If
    End Sub

    <EnglishAlias("Dispose")>
    Public Sub Завершитель()
        Dispose()
    End Sub

#Region "_Прочее_"
    ''' <summary>
    ''' Обработать события
    ''' </summary>
    <EnglishAlias("DoEvents")>
    Public Shared Sub ОбработатьСобытия()
        System.Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Если пользователь нажал Esc или ControlBreak, то возвращает Истина
    ''' </summary>
    <EnglishAlias("UserInterruptProcessing")>
    Public Shared Function ОбработкаПрерыванияПользователя() As Boolean
        ' Pending messages are pumped first so that key presses made during a long loop are seen.
        Application.DoEvents()
        Return Клавиатура.НажатаКлавиша(КлавишиКлавиатуры.Cancel, False, True, False, False) OrElse Клавиатура.НажатаКлавиша(КлавишиКлавиатуры.Escape, False, False, False, False)
    End Function
#End Region

    #Region "Код"
    Private Sub m_MainWindow_Load(sender As Object, e As EventArgs) Handles m_MainWindow.Load
        If m_ToolsPanels Is Nothing Then
            m_ToolsPanels = New КомандныеПанели
        End If

        Dim t As ToolStrip

        ' ПИСервис is joined before ПИСтандартная. This order decides how the two strips are
        ' placed on the top panel.
        t = CType(m_MainWindow.Controls("ПИСервис"), ToolStrip)
        m_ToolsPanels.Добавить(t)
        CType(m_MainWindow.Controls("ППИВерхняя"), ToolStripPanel).Join(t)

        t = CType(m_MainWindow.Controls("ПИСтандартная"), ToolStrip)
        m_ToolsPanels.Добавить(t)
        CType(m_MainWindow.Controls("ППИВерхняя"), ToolStripPanel).Join(t)

        ПриНачалеРаботыСистемы()
    End Sub

    ''' <summary>
    ''' Shown fires once, after the first display, so the splash stays up through Load and
    ''' ПриНачалеРаботыСистемы.
    ''' </summary>
    Private Sub m_MainWindow_Shown(sender As Object, e As EventArgs) Handles m_MainWindow.Shown
        If m_SharedformZastavka IsNot Nothing Then
            m_SharedformZastavka.Close()
            m_SharedformZastavka = Nothing
        End If

        ПослеНачалаРаботыСистемы()
    End Sub

    Private Sub m_MainWindow_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles m_MainWindow.Closing
        Dim Отказ As Boolean = False
        Dim ТекстПредупреждения As String = ""

        ПередЗавершениемРаботыСистемы(Отказ, ТекстПредупреждения)

        ' The close is cancelled only when the hook sets Отказ, supplies non-empty text and the
        ' user then answers No. Setting Отказ with empty or Nothing text still lets the window
        ' close.
        If Отказ Then
            If Отказ AndAlso ТекстПредупреждения IsNot Nothing AndAlso ТекстПредупреждения <> "" Then
                If MessageBox.Show(m_MainWindow, ТекстПредупреждения + ВнутренниеФункции.NewLineChars() + "Завершить работу приложения?", " Вопрос приложения", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then
                    e.Cancel = True
                End If
            End If
        End If
    End Sub
#End Region
End Class
