''' <summary>
''' Fires the Тик event repeatedly at a set interval in milliseconds, driven by a
''' System.Threading.Timer whose callback raises the event. The timer is created unarmed; Старт arms
''' it with the interval as both first delay and period, and Стоп disarms it. Setting Интервал
''' clamps the value and re-arms only while m_bState says the timer runs. Handlers are stored in
''' _tick and updated without locks through CompareExchange.
''' </summary>
<PerfolentaType> <EnglishAlias("Timer")>
Public Class Таймер
    Implements IDisposable

    ''' <summary>
    ''' This is both the upper clamp and the starting interval, so Старт without setting Интервал
    ''' first waits 100000000 ms, about 27.8 hours.
    ''' </summary>
    Public Const _maxInterval As Integer = 100000000

    Private _threadTimer As System.Threading.Timer

    ''' <summary>
    ''' True between Старт and Стоп; the Интервал setter uses it to decide whether to re-arm.
    ''' </summary>
    Private m_bState As Boolean = False

    Private _tick As ПроцедураБезПараметров

    Private _interval As Integer
    Private _tag As Object

    Public Sub New()
        Me._threadTimer = New System.Threading.Timer(AddressOf ThreadTimerCallback)
        Me._interval = _maxInterval
    End Sub

    Public Custom Event Тик As ПроцедураБезПараметров
        AddHandler(value As ПроцедураБезПараметров)
            ' Each pass combines a snapshot with the new handler and publishes it only if _tick
            ' still equals that snapshot; if another thread changed it, the loop retries with the
            ' value it found.
            Dim a As ПроцедураБезПараметров
            Dim b As ПроцедураБезПараметров = _tick
            Do
                a = b
                Dim c As ПроцедураБезПараметров = DirectCast([Delegate].Combine(a, value), ПроцедураБезПараметров)
                b = System.Threading.Interlocked.CompareExchange(_tick, c, a)
            Loop While b IsNot a
        End AddHandler
        RemoveHandler(value As ПроцедураБезПараметров)
            Dim a As ПроцедураБезПараметров
            Dim b As ПроцедураБезПараметров = _tick
            Do
                a = b
                ' Removing the last handler yields Nothing, which RaiseEvent treats as having no
                ' subscribers.
                Dim c As ПроцедураБезПараметров = DirectCast([Delegate].Remove(a, value), ПроцедураБезПараметров)
                b = System.Threading.Interlocked.CompareExchange(_tick, c, a)
            Loop While b IsNot a
        End RemoveHandler
        RaiseEvent()
            ' Reading _tick into a local means a concurrent removal can't make it Nothing between
            ' the check and Invoke.
            Dim handler As ПроцедураБезПараметров = _tick
            If handler IsNot Nothing Then
                handler.Invoke()
            End If
        End RaiseEvent
    End Event

    <EnglishAlias("Interval")>
    Public Property Интервал() As Integer
        Get
            Return Me._interval
        End Get
        Set(ByVal value As Integer)
            Me._interval = value

            ' For example, 5 becomes 10, 200000000 becomes 100000000, and 500 stays 500.
            Me._interval = Math.Max(10, Math.Min(Me._interval, _maxInterval))

            If m_bState Then
                ' Change restarts the countdown, so the next tick comes one full interval after
                ' the change.
                _threadTimer.Change(Me._interval, Me._interval)
            End If

        End Set
    End Property

    <EnglishAlias("Tag")>
    Public Property Тэг() As Object
        Get
            Return Me._tag
        End Get
        Set(ByVal value As Object)
            Me._tag = value
        End Set
    End Property


    <EnglishAlias("Stop")>
    Public Sub Стоп()
        Me._threadTimer.Change(System.Threading.Timeout.Infinite, System.Threading.Timeout.Infinite)
        m_bState = False
    End Sub

    <EnglishAlias("Start")>
    Public Sub Старт()
        Me._threadTimer.Change(Me._interval, Me._interval)
        m_bState = True
    End Sub

    Private Sub ThreadTimerCallback(ByVal tag As Object)
        ' This runs on a thread-pool thread, so a handler slower than the interval can overlap the
        ' next tick.
        RaiseEvent Тик()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Me._threadTimer.Dispose()
    End Sub

    <EnglishAlias("Dispose")>
    Public Sub Завершитель()
        Me.Dispose()
    End Sub
End Class
