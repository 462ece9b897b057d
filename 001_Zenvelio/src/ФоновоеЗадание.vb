' Runs one delegate as a background job on a Task that is created and started in the constructor.
' The job keeps its arguments, key, name, start and end times, and the value the delegate
' returned. MyTask picks how to call the delegate from its type and always passes an ОтменаЗадания
' first, built on the same token source that Отменить and ОтменитьЧерез signal. Because the Task
' is created with that token, a cancel can end the job as Canceled. The state properties read the
' live Task status. Dispose releases the token source and the Task, which is safe only after the
' job has finished.
Imports System.Threading
<PerfolentaType>
<EnglishAlias("BackgroundJob")>
Public Class ФоновоеЗадание
    Implements IDisposable

    Private m_Delegat As [Delegate]
    Private m_ReturnValue As Object
    Private m_Params() As Object

    ''' <summary>
    ''' The token is captured once and handed to the Task. A cancel requested before the Task starts
    ''' running makes it Canceled without entering MyTask.
    ''' </summary>
    Private tokenSource As New CancellationTokenSource()
    Private token As CancellationToken = tokenSource.Token

    Friend Task As Task

    ''' <summary>
    ''' Elements are copied into a private array, so later changes to the caller's collection do not
    ''' reach the job. With Count = 3, ReDim gives indices 0 to 2. With Count = 0 it gives an empty
    ''' array.
    ''' </summary>
    Friend Sub New(Метод As [Delegate], Optional Параметры As Массив = Nothing, Optional Ключ As String = Nothing, Optional Наименование As String = Nothing)
        m_Delegat = Метод

        If Параметры IsNot Nothing Then
            ReDim m_Params(Параметры.Count - 1)
            Параметры.CopyTo(m_Params, 0)
        End If

        _Ключ = Ключ
        ' The default key comes from its own new identifier, so it differs from the one the
        ' УникальныйИдентификатор property later creates.
        If _Ключ Is Nothing Then _Ключ = (New УникальныйИдентификатор).ToString()

        _Наименование = Наименование
        If _Наименование Is Nothing Then _Наименование = "Задание " + _Ключ

        ' Начало is stamped before Start, so it is set even for a job that never runs.
        _Начало = Date.Now

        Task = New Task(AddressOf MyTask, token)
        Task.Start()
    End Sub

    Friend Sub New(Метод As [Delegate], Optional Параметры As Массив(Of Object) = Nothing, Optional Ключ As String = Nothing, Optional Наименование As String = Nothing)
        m_Delegat = Метод

        If Параметры IsNot Nothing Then
            ReDim m_Params(Параметры.Count - 1)
            Параметры.CopyTo(m_Params, 0)
        End If

        _Ключ = Ключ
        If _Ключ Is Nothing Then _Ключ = (New УникальныйИдентификатор).ToString()

        _Наименование = Наименование
        If _Наименование Is Nothing Then _Наименование = "Задание " + _Ключ

        _Начало = Date.Now

        Task = New Task(AddressOf MyTask, token)
        Task.Start()
    End Sub

    Friend Sub New(Метод As [Delegate], Optional Параметры() As Object = Nothing, Optional Ключ As String = Nothing, Optional Наименование As String = Nothing)
        m_Delegat = Метод
        ' Unlike the other overloads, this one keeps the caller's array itself. Changes made to it
        ' before the delegate reads it are seen by the job.
        m_Params = Параметры

        _Ключ = Ключ
        If _Ключ Is Nothing Then _Ключ = (New УникальныйИдентификатор).ToString()

        _Наименование = Наименование
        If _Наименование Is Nothing Then _Наименование = "Задание " + _Ключ

        _Начало = Date.Now

        Task = New Task(AddressOf MyTask, token)
        Task.Start()
    End Sub
    Private Sub MyTask()
        Try
            ' Checks the token before any user code runs, for a cancel that arrives after Start
            ' but before the delegate.
            token.ThrowIfCancellationRequested()
            Dim Отмена As New ОтменаЗадания(tokenSource)
            If TypeOf m_Delegat Is ПроцедураБезПараметров Then
                DirectCast(m_Delegat, ПроцедураБезПараметров)()
            ElseIf TypeOf m_Delegat Is ПроцедураCЧисломПараметров1 Then
                DirectCast(m_Delegat, ПроцедураCЧисломПараметров1)(Отмена)
            ElseIf TypeOf m_Delegat Is ПроцедураCЧисломПараметров2 Then
                ' The typed delegates read fixed positions of m_Params. Too few arguments, or none
                ' at all, makes the job end as Faulted.
                DirectCast(m_Delegat, ПроцедураCЧисломПараметров2)(Отмена, m_Params(0))
            ElseIf TypeOf m_Delegat Is ПроцедураCЧисломПараметров3 Then
                DirectCast(m_Delegat, ПроцедураCЧисломПараметров3)(Отмена, m_Params(0), m_Params(1))
            ElseIf TypeOf m_Delegat Is ПроцедураCЧисломПараметров4 Then
                DirectCast(m_Delegat, ПроцедураCЧисломПараметров4)(Отмена, m_Params(0), m_Params(1), m_Params(2))
            ElseIf TypeOf m_Delegat Is ПроцедураCЧисломПараметров5 Then
                DirectCast(m_Delegat, ПроцедураCЧисломПараметров5)(Отмена, m_Params(0), m_Params(1), m_Params(2), m_Params(3))
            ElseIf TypeOf m_Delegat Is ПроцедураCЧисломПараметров6 Then
                DirectCast(m_Delegat, ПроцедураCЧисломПараметров6)(Отмена, m_Params(0), m_Params(1), m_Params(2), m_Params(3), m_Params(4))
            ElseIf TypeOf m_Delegat Is ПроцедураCЧисломПараметров7 Then
                DirectCast(m_Delegat, ПроцедураCЧисломПараметров7)(Отмена, m_Params(0), m_Params(1), m_Params(2), m_Params(3), m_Params(4), m_Params(5))
            ElseIf TypeOf m_Delegat Is ПроцедураCЧисломПараметров8 Then
                DirectCast(m_Delegat, ПроцедураCЧисломПараметров8)(Отмена, m_Params(0), m_Params(1), m_Params(2), m_Params(3), m_Params(4), m_Params(5), m_Params(6))
            Else
                ' The array has one slot more than there are arguments. With two arguments it has
                ' slots 0 to 2, Отмена goes to 0 and the arguments to 1 and 2. With no arguments
                ' it holds only Отмена.
                Dim Params(If(m_Params Is Nothing, 0, m_Params.Length)) As Object
                If m_Params IsNot Nothing Then m_Params.CopyTo(Params, 1)
                Params(0) = Отмена
                ' Only this branch records a return value. DynamicInvoke wraps anything the
                ' delegate throws in a TargetInvocationException; the delegate's own exception is
                ' thrown on, so its message is stored and a cancel ends the task as Canceled.
                Try
                    m_ReturnValue = m_Delegat.DynamicInvoke(Params)
                Catch ex As Reflection.TargetInvocationException
                    Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
                End Try
            End If
            ' A cancel requested while the delegate ran turns a normal return into Canceled,
            ' because the token matches the Task's own token.
            token.ThrowIfCancellationRequested()
        Finally
            ' Конец is set on every exit: success, fault or cancel. Until then it holds the
            ' default date.
            _Конец = Date.Now
        End Try
    End Sub

    <EnglishAlias("MethodName")>
    Public ReadOnly Property ИмяМетода As String
        Get
            Return m_Delegat.Method.Name
        End Get
    End Property

    <EnglishAlias("ErrorInfo")>
    Public ReadOnly Property ИнформацияОбОшибке As String
        Get
            ' For a Task, Exception is an AggregateException whenever it is set, so the second
            ' branch is the one taken in practice. A cancelled job has no exception and gives "".
            If Task.Exception Is Nothing Then
                Return ""
            ElseIf TypeOf Task.Exception Is AggregateException Then
                ' Joins the summary message with each inner message on its own line.
                Dim S As String = Task.Exception.Message + ":"
                For Each E As Exception In Task.Exception.InnerExceptions
                    S += ВнутренниеФункции.NewLineChars() + " " + E.Message
                Next
                Return S
            Else
                Return Task.Exception.Message
            End If
        End Get
    End Property

    <EnglishAlias("Key")>
    Public ReadOnly Property Ключ As String

    <EnglishAlias("End")>
    Public ReadOnly Property Конец As DateTime

    <EnglishAlias("Description")>
    Public ReadOnly Property Наименование As String

    <EnglishAlias("Begin")>
    Public ReadOnly Property Начало As DateTime

    <EnglishAlias("DataSeparation")>
    Public ReadOnly Property РазделениеДанных As Структура
        Get
            Return New Структура
        End Get
    End Property

    <EnglishAlias("Location")>
    Public ReadOnly Property Расположение As String
        Get
            Return "localhost"
        End Get
    End Property


    <EnglishAlias("ReturnValue")>
    Public ReadOnly Property ВозвращаемоеЗначение As Object
        Get
            Return m_ReturnValue
        End Get
    End Property

    <EnglishAlias("ScheduledJob")>
    Public ReadOnly Property РегламентноеЗадание As Object
        Get
            Return Nothing
        End Get
    End Property

    <EnglishAlias("State")>
    Public ReadOnly Property Состояние As СостояниеФоновогоЗадания
        Get
            ' Maps Task.Status to the job state values. СостояниеСтр must keep the same mapping in
            ' text form.
            Select Case Task.Status
                Case TaskStatus.Canceled
                    Return СостояниеФоновогоЗадания.Отменено
                Case TaskStatus.Created
                    Return СостояниеФоновогоЗадания.Создано
                Case TaskStatus.Faulted
                    Return СостояниеФоновогоЗадания.ЗавершеноАварийно
                Case TaskStatus.RanToCompletion
                    Return СостояниеФоновогоЗадания.Завершено
                Case TaskStatus.Running
                    Return СостояниеФоновогоЗадания.Активно
                Case TaskStatus.WaitingForActivation
                    Return СостояниеФоновогоЗадания.ОжидаетАктивации
                Case TaskStatus.WaitingForChildrenToComplete
                    Return СостояниеФоновогоЗадания.ОжидаетЗавершенияПотомка
                Case TaskStatus.WaitingToRun
                    Return СостояниеФоновогоЗадания.ОжидаетЗапуска
                Case Else
                    Return СостояниеФоновогоЗадания.СтатусНеопределен
            End Select
        End Get
    End Property


    <EnglishAlias("StateStr")>
    Public ReadOnly Property СостояниеСтр As String
        Get
            Select Case Task.Status
                Case TaskStatus.Canceled
                    Return "Отменено"
                Case TaskStatus.Created
                    Return "Создано"
                Case TaskStatus.Faulted
                    Return "Завершено Аварийно"
                Case TaskStatus.RanToCompletion
                    Return "Завершено"
                Case TaskStatus.Running
                    Return "Активно"
                Case TaskStatus.WaitingForActivation
                    Return "Ожидает Активации"
                Case TaskStatus.WaitingForChildrenToComplete
                    Return "Ожидает Завершения потомка"
                Case TaskStatus.WaitingToRun
                    Return "Ожидает Запуска"
                Case Else
                    Return "Статус Неопределен"
            End Select
        End Get
    End Property

    Private _УникальныйИдентификатор As УникальныйИдентификатор
    <EnglishAlias("UUID")>
    Public ReadOnly Property УникальныйИдентификатор As УникальныйИдентификатор
        Get
            ' The identifier is created on first read and then stays fixed for the life of the
            ' job. It is what the manager's lookup and filter compare.
            If _УникальныйИдентификатор Is Nothing Then
                _УникальныйИдентификатор = New УникальныйИдентификатор
            End If
            Return _УникальныйИдентификатор
        End Get
    End Property

    <EnglishAlias("WaitForCompletion")>
    Public Sub ОжидатьЗавершения(Optional Таймаут As Integer = 0)
        ' The timeout is in seconds and 0 waits without limit. A faulted or cancelled job makes
        ' Task.Wait throw an AggregateException.
        If Таймаут = 0 Then
            Task.Wait()
        Else
            Task.Wait(Таймаут * 1000)
        End If
    End Sub

    <EnglishAlias("Cancel")>
    Public Sub Отменить()
        ' This only signals the token. A running delegate stops only if it checks Отмена, and it
        ' still ends as Canceled through the check after it returns.
        tokenSource.Cancel()
    End Sub

    <EnglishAlias("CancelAfter")>
    Public Sub ОтменитьЧерез(Таймаут As ИнтервалВремени)
        tokenSource.CancelAfter(Таймаут)
    End Sub

    <EnglishAlias("CancelAfter")>
    Public Sub ОтменитьЧерез(Таймаут As Integer)
        ' This timeout is in milliseconds, unlike the seconds of ОжидатьЗавершения: 5000 cancels
        ' after five seconds.
        tokenSource.CancelAfter(Таймаут)
    End Sub

    <EnglishAlias("GetUserMessages")>
    Public Function ПолучитьСообщенияПользователю(Миллисекунды As Double) As Массив(Of Object)
        Return New Массив(Of Object)
    End Function

    Protected Overridable Sub Dispose(disposing As Boolean)
        ' The flag makes repeated calls do nothing. Task.Dispose throws if the job has not
        ' finished yet.
        If Not Me.disposedValue Then
            If disposing Then
                tokenSource.Dispose()
                Task.Dispose()
            End If
        End If
        Me.disposedValue = True
    End Sub
    Private disposedValue As Boolean

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
    End Sub

    <EnglishAlias("Dispose")>
    Public Sub Завершитель()
        ' Same release as IDisposable.Dispose, under the alias scripts use.
        Dispose(True)
    End Sub
End Class
