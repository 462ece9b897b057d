Imports System.Net
Imports System.Net.Sockets
Imports System.Threading


''' <summary>
''' Объект TCPСервер используют, например, для прослушивания входящих соединений от TCPКлиент объектов по определенному порту и IP-адресу. Это простой асинхронный сервер сокетов
''' </summary>
''' <remarks>Поддерживает как синхронные операции (AcceptConnection) так и
''' асинхронные, используя каллбеки (BeginAcceptConnection)</remarks>
<PerfolentaType()> _
<EnglishAlias("TCPServer")> _
Public Class TCPСервер

    ''' <summary>
    ''' Паттерн для асинхронного вызова
    ''' <code>
    ''' OutputToConsole("запускаем сервер с обработкой);
    ''' СерверТестТочкаС = New TCPСервер(54321);
    ''' ОписаниеОповещения_ = New ОписаниеОповещения("СерверТестОбработатьКлиента");
    ''' СерверТестТочкаС.НачатьЦиклОбработкиСоединений(ОписаниеОповещения_);
    ''' </code>
    ''' </summary>
    ''' <param name="TCPСервер"></param>
    ''' <param name="TCPКлиент"></param>
    ''' <remarks></remarks>
    Public Delegate Sub ПроцедураОбработчикЗапроса(TCPСервер As TCPСервер, TCPКлиент As TCPКлиент)

    Private ReadOnly _listener As TcpListener
    Private m_Active As Boolean = False
    Private _ct As System.Threading.CancellationToken
    Private _cts As CancellationTokenSource = New CancellationTokenSource()
    Private _ОписаниеОповещения As ОписаниеОповещения
    Private _Порт As Integer
    Private _IPАдрес As Byte()

    ''' <summary>
    ''' Конструктор сервера
    ''' </summary>
    ''' <param name="Порт">Порт, на котором будет принимать клиентов делегат</param>
    Public Sub New(ByVal Порт As Integer)
        ' Listens on every local interface, and IPАдрес reports the bytes of IPAddress.Any.
        _listener = New TcpListener(IPAddress.Any, Порт)
        _IPАдрес = IPAddress.Any.GetAddressBytes()
        _Порт = Порт
    End Sub

    ''' <summary>
    ''' 
    ''' </summary>
    ''' <param name="IPАдрес">Адрес, на котором будет принимать клиента делегат</param>
    ''' <param name="Порт">Порт, на котором будет принимать клиентов делегат</param>
    Public Sub New(ByVal IPАдрес() As Byte, ByVal Порт As Integer)
        ' IPAddress accepts a 4-byte or 16-byte array; other lengths throw ArgumentException. The
        ' caller's array reference is kept and returned by IPАдрес.
        _listener = New TcpListener(New IPAddress(IPАдрес), Порт)
        _IPАдрес = IPАдрес
        _Порт = Порт
    End Sub

    ''' <summary>
    ''' Возвращает системный объект TCPListener. Сервер, возвращаемый системной функцией, будет автоматически закрыт при остановке сервера
    ''' </summary>
    ''' <returns></returns>
    Public Function GetTcpListener() As TcpListener
        GetTcpListener = _listener
    End Function

    ''' <summary>
    ''' Запустить прослушивание
    ''' </summary>
    <EnglishAlias("Start")> _
    Public Sub Запустить()
        Старт()
    End Sub

    ''' <summary>
    ''' Запустить прослушивание
    ''' </summary>
    ''' <param name="МаксКоличествоСоединений">Макс количество соединений</param>
    <EnglishAlias("Start")> _
    Public Sub Старт(Optional МаксКоличествоСоединений As Integer = 0)
        _listener.Start(МаксКоличествоСоединений)
        m_Active = True
        ' Before the first Старт, _ct is the default token, which is never cancelled.
        _ct = _cts.Token
    End Sub

    ''' <summary>
    ''' Прекращает прослушивание
    ''' </summary>
    <EnglishAlias("Stop")> _
    Public Sub Остановить()
        Стоп()
    End Sub

    ''' <summary>
    ''' Прекращает прослушивание
    ''' </summary>
    <EnglishAlias("Stop")> _
    Public Sub Стоп()
        ' A second call returns here. _cts is never replaced, so once it is cancelled, every
        ' cancellation check stays true even if Старт is called again.
        If _ct.IsCancellationRequested Then Exit Sub
        ' Cancellation must be set before _listener.Stop. Stopping completes the pending
        ' BeginAcceptTcpClient, and the callbacks must see the cancelled token and return without
        ' calling EndAcceptTcpClient or re-arming on a stopped listener.
        _cts.Cancel()
        Thread.Sleep(100)
        _listener.Stop()
        m_Active = False
    End Sub

    ''' <summary>
    ''' Проверяет, был ли вызван _cts.cancel
    ''' </summary>
    ''' <returns></returns>
    <EnglishAlias("WasStopRequest")> _
    Public Function БылЗапросНаОстановку() As Boolean
        Return _ct.IsCancellationRequested
    End Function

    ''' <summary>
    ''' Получить запросы на соединение
    ''' </summary>
    ''' <returns></returns>
    <EnglishAlias("HasConnections")> _
    Public Function ЕстьЗапросы() As Boolean
        ' After Стоп this returns False without touching the stopped listener. Before Старт,
        ' Pending throws InvalidOperationException.
        If _ct.IsCancellationRequested Then Return False
        Return _listener.Pending()
    End Function

    ''' <summary>
    ''' Синхронно принять соединение от сервера TCPСервер. Блокирует выполнение до получения соединения
    ''' </summary>
    ''' <returns></returns>
    <EnglishAlias("AcceptConnection")> _
    Public Function ПринятьСоединение() As TCPКлиент
        ' Blocks with no timeout and no cancellation check. Before Старт it throws
        ' InvalidOperationException.
        Return New TCPКлиент(_listener.AcceptTcpClient())
    End Function

    ''' <summary>
    ''' Ожидает получения соединения с сервера TCP-сервера. Может указывать фиксированное время ожидания, в течение которого операция ожидает входящее соединение
    ''' </summary>
    ''' <param name="ТаймаутВМиллисекундах"></param>
    ''' <returns></returns>
    <EnglishAlias("WaitForConnection")> _
    Public Function ОжидатьСоединения(Optional ТаймаутВМиллисекундах As Integer = 0) As TCPКлиент
        ' A timeout of zero or less skips polling and blocks in AcceptTcpClient until a client
        ' arrives.
        If ТаймаутВМиллисекундах > 0 AndAlso Not _listener.Pending() Then
            Dim sw As New Stopwatch()
            sw.Start()
            ' Polls in 1 ms sleeps. Thread.Sleep(1) usually sleeps longer, so the stopwatch, not
            ' the loop count, ends the wait. For 500 ms the loop allows 500 passes but returns
            ' Nothing once 500 ms have elapsed.
            For x = 1 To ТаймаутВМиллисекундах
                Thread.Sleep(1)
                If _listener.Pending() Then Exit For
                If sw.ElapsedMilliseconds >= ТаймаутВМиллисекундах Then Return Nothing
            Next
            sw.Stop()
            ' Reached when the loop runs out of passes. A connection that arrived meanwhile is
            ' still taken; otherwise the caller gets Nothing.
            If Not _listener.Pending() Then Return Nothing
        End If

        Return New TCPКлиент(_listener.AcceptTcpClient())
    End Function

    ''' <summary>
    ''' Принять одно соединение от сервера TCPСервер. Позволяет указать описание метода, вызываемого в подчиненном потоке после принятия соединения
    ''' </summary>
    ''' <param name="ОписаниеОповещения"></param>
    <EnglishAlias("BeginAcceptConnection")> _
    Public Sub НачатьПринятиеСоединения(ОписаниеОповещения As ОписаниеОповещения)
        If ОписаниеОповещения Is Nothing OrElse ОписаниеОповещения.ПроцедураОповещения Is Nothing Then
            Throw New Exception("Не задана процедура оповещения!")
        End If
        ПринятьСоединение(ОписаниеОповещения)
    End Sub

    Private Async Sub ПринятьСоединение(ОписаниеОповещения As ОписаниеОповещения)
        If _ct.IsCancellationRequested Then Exit Sub
        Dim tempTcpClient_ As TcpClient
        Try
            ' Exceptions after this Await cannot reach the caller of an Async Sub, so accept
            ' errors go to ПроцедураОбработкиОшибок. The argument check in НачатьПринятиеСоединения
            ' throws to the caller.
            tempTcpClient_ = Await _listener.AcceptTcpClientAsync()
            If _ct.IsCancellationRequested Then Exit Sub
        Catch ex As Exception
            ' The error procedure receives the exception and the caller's additional parameters.
            If ОписаниеОповещения.ПроцедураОбработкиОшибок IsNot Nothing Then
                ОписаниеОповещения.ПроцедураОбработкиОшибок.DynamicInvoke(ex, ОписаниеОповещения.ДополнительныеПараметры)
            End If
            ' With no error procedure the accept error is dropped. The notification call below is
            ' outside the Try, so its exceptions are not routed to the error procedure.
            Exit Sub
        End Try
        ОписаниеОповещения.ПроцедураОповещения.DynamicInvoke(Me, New TCPКлиент(tempTcpClient_), ОписаниеОповещения.ДополнительныеПараметры)
    End Sub

    ''' <summary>
    ''' Принять одно соединение от сервера TCPСервер. Выполнение БП начинается с нового потока
    ''' </summary>
    <EnglishAlias("BeginAcceptConnection")> _
    Public Async Sub НачатьПринятиеСоединения()
        If _ct.IsCancellationRequested Then Exit Sub
        Dim tempTcpClient_ As TcpClient
        Try
            tempTcpClient_ = Await _listener.AcceptTcpClientAsync()
        Catch ex As Exception
            ' An Async Sub has no caller to take the error, such as the one of a stop while the
            ' accept waits, so the accept just ends.
            Exit Sub
        End Try
        ' Using disposes the accepted TcpClient as soon as the event handlers return, so handlers
        ' must finish all work with the TCPКлиент synchronously. With no subscribers, the
        ' connection is closed at once.
        Using tempTcpClient_
            If _ct.IsCancellationRequested Then Exit Sub
            RaiseEvent СобытиеОбработатьЗапрос(Me, New TCPКлиент(tempTcpClient_))
        End Using
    End Sub

    ''' <summary>
    ''' Вызывает указанное в ОписаниеОповещения событие для обработки запросов. 
    ''' </summary>
    ''' <param name="ОписаниеОповещения">ОписаниеОповещения</param>
    <EnglishAlias("BeginConnectionsProcessingCycle")> _
    Public Sub НачатьЦиклОбработкиСоединений(ОписаниеОповещения As ОписаниеОповещения)
        If ОписаниеОповещения Is Nothing OrElse ОписаниеОповещения.ПроцедураОповещения Is Nothing Then
            Throw New Exception("Не задана процедура оповещения!")
        End If

        ' One description is shared by every callback of the loop, and calling this method again
        ' replaces it for callbacks already in flight.
        _ОписаниеОповещения = ОписаниеОповещения

        Try
            ' Before Старт this throws InvalidOperationException, which goes to the error
            ' procedure rather than to the caller.
            _listener.BeginAcceptTcpClient(AddressOf ProcessRequest2, _listener)
        Catch ex As Exception
            If _ОписаниеОповещения.ПроцедураОбработкиОшибок IsNot Nothing Then
                _ОписаниеОповещения.ПроцедураОбработкиОшибок.DynamicInvoke(ex, _ОписаниеОповещения.ДополнительныеПараметры)
            End If
        End Try
    End Sub
    Private Sub ProcessRequest2(arg As IAsyncResult)
        Try
            If _ct.IsCancellationRequested Then Exit Sub

            ' AsyncState is the listener passed to BeginAcceptTcpClient.
            Dim listener As TcpListener = DirectCast(arg.AsyncState, TcpListener)
            If listener Is Nothing Then
                Return
            End If

            If _ct.IsCancellationRequested Then Exit Sub

            ' The next accept is armed before EndAcceptTcpClient, so a new connection can be
            ' accepted while the notification procedure below still runs on this callback thread.
            ' Several callbacks may therefore run at once, all sharing _ОписаниеОповещения.
            listener.BeginAcceptTcpClient(AddressOf ProcessRequest2, listener)
            Dim client = listener.EndAcceptTcpClient(arg)

            _ОписаниеОповещения.ПроцедураОповещения.DynamicInvoke(Me, New TCPКлиент(client), _ОписаниеОповещения.ДополнительныеПараметры)
            ' With auto-close off, the notification procedure owns the connection and must close
            ' it. With it on, the client is closed as soon as the procedure returns.
            If _АвтоматическиЗавершатьСоединения Then client.Close()
        Catch ex As Exception
            ' Errors from EndAcceptTcpClient and from the notification procedure both land here,
            ' and the loop keeps running because the next accept was already armed. A failure of
            ' BeginAcceptTcpClient itself lands here too, and then the loop stops. With no error
            ' procedure, the exception is swallowed.
            If _ОписаниеОповещения.ПроцедураОбработкиОшибок IsNot Nothing Then
                _ОписаниеОповещения.ПроцедураОбработкиОшибок.DynamicInvoke(ex, _ОписаниеОповещения.ДополнительныеПараметры)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' BeginConnectionsProcessingCycle - асинхронно начинает принимать соединения, с помощью бесконечного дополнительного цикла. 
    ''' В обработчике события EventProcessRequest, вызываемом только тогда, когда приняли новое соединение, необходимо вызвать 
    ''' соответствующий метод, в котором реализована логика сервера:
    ''' <code>
    ''' waitConnection = Новый TCPСервер(MacroSettings.TcpServerPort);
    ''' waitConnection.НачатьЦиклОбработкиСоединений();
    ''' </code>
    ''' </summary>
    <EnglishAlias("BeginConnectionsProcessingCycle")> _
    Public Sub НачатьЦиклОбработкиСоединений()
        ' This path has no Try and no error procedure, so before Старт the exception reaches the
        ' caller.
        _listener.BeginAcceptTcpClient(AddressOf ProcessRequest, _listener)
    End Sub

    Private Sub ProcessRequest(arg As IAsyncResult)
        If _ct.IsCancellationRequested Then Exit Sub

        Dim listener As TcpListener = DirectCast(arg.AsyncState, TcpListener)
        If listener Is Nothing Then
            Return
        End If

        If _ct.IsCancellationRequested Then Exit Sub

        ' Same order as in ProcessRequest2: re-arm first, then finish this accept, so handlers of
        ' different connections can overlap on separate threads. This path has no error
        ' procedure, so an exception from EndAcceptTcpClient or from an event handler is dropped
        ' and the loop goes on.
        listener.BeginAcceptTcpClient(AddressOf ProcessRequest, listener)
        Try
            Dim client = listener.EndAcceptTcpClient(arg)

            RaiseEvent СобытиеОбработатьЗапрос(Me, New TCPКлиент(client))
            If _АвтоматическиЗавершатьСоединения Then client.Close()
        Catch ex As Exception
        End Try
        Return
    End Sub

    ''' <summary>
    ''' Событие, сгенерированное при необходимости обработки входящего подключения
    ''' </summary>
    ''' <param name="TCPСервер">TCP Listener объект</param>
    ''' <param name="TCPКлиент">TCPКлиент подключен</param>
    <EnglishAlias("EventProcessRequest")> _
    Public Event СобытиеОбработатьЗапрос As ПроцедураОбработчикЗапроса


    ''' <summary>
    ''' Локальная конечная точка, к которой подключен сервер
    ''' </summary>
    ''' <returns></returns>
    <EnglishAlias("LocalEndPoint")> _
    Public ReadOnly Property ЛокальныйУзел As String
        Get
            Return _listener.LocalEndpoint.ToString()
        End Get
    End Property

    ''' <summary>
    ''' Возвращает значение, показывающее, прослушивает ли TCPServer входящие соединения.
    ''' </summary>
    ''' <returns></returns>
    <EnglishAlias("IsActive")> _
    Public ReadOnly Property Активно() As Boolean
        Get
            ' Reflects only calls to Старт and Стоп, not the listener's own state.
            Return m_Active
        End Get
    End Property
    <EnglishAlias("Port")> _
    Public ReadOnly Property Порт() As Integer
        Get
            Return _Порт
        End Get
    End Property
    <EnglishAlias("IPAddress")> _
    Public ReadOnly Property IPАдрес() As Byte()
        Get
            Return _IPАдрес
        End Get
    End Property

    ''' <summary>
    ''' При необходимости гарантирует, что этот сервер является единственным TCP-сервером, использующим указанный порт
    ''' </summary>
    ''' <returns></returns>
    <EnglishAlias("ExclusiveAddressUse")> _
    Public Property ИспользоватьАдресМонопольно() As Boolean
        Get
            Return _listener.ExclusiveAddressUse
        End Get
        Set(ByVal value As Boolean)
            _listener.ExclusiveAddressUse = value
        End Set
    End Property
    Private _АвтоматическиЗавершатьСоединения As Boolean = False

    ''' <summary>
    ''' Автоматически закрывать соединение после обработки сервером (для HTTP-сервера, это означает, что только один запрос обрабатывается за одно соединение)
    ''' </summary>
    ''' <returns></returns>
    <EnglishAlias("AutoCloseConnections")> _
    Public Property АвтоматическиЗавершатьСоединения() As Boolean
        Get
            Return _АвтоматическиЗавершатьСоединения
        End Get
        Set(ByVal value As Boolean)
            _АвтоматическиЗавершатьСоединения = value
        End Set
    End Property

    Public Overrides Function ToString() As String
        ' Порт is the constructor value, so with port 0 it stays 0 while LocalEndpoint shows the
        ' port assigned after Старт.
        Return "TCPСервер{" & _listener.LocalEndpoint.ToString() & "; " & Порт.ToString() & "}"
    End Function

    ''' <summary>
    ''' Получить внутреннее представление объекта в виде строки
    ''' </summary>
    ''' <returns></returns>
    Public Overridable Function ВСтроку() As String
        Return "TCPСервер{" & _listener.LocalEndpoint.ToString() & "; " & Порт.ToString() & "}"
    End Function
End Class


''' <summary>
''' Объект TCPКлиент обеспечивает возможность отправлять и принимать данные через сетевой сокет. Предварительно должен быть запущен TCPСервер.
''' </summary>
<PerfolentaType()> _
<EnglishAlias("TCPClient")> _
Public Class TCPКлиент
    Implements IDisposable
    Private _client As TcpClient
    Private m_Хост As String
    Private m_Порт As Integer
    Private Sub New()

    End Sub
    ''' <summary>
    ''' Wraps an already accepted connection. m_Хост stays Nothing and m_Порт stays 0, so ToString
    ''' gives "TCPКлиент{; 0}".
    ''' </summary>
    Friend Sub New(CurClient As TcpClient)
        _client = CurClient
    End Sub
    Public Sub New(ИмяУзла As String, Порт As Integer)
        ' Connects synchronously in the constructor, and a failure throws SocketException.
        _client = New TcpClient(ИмяУзла, Порт)
        m_Хост = ИмяУзла
        m_Порт = Порт
    End Sub

    ''' <summary>
    ''' Синхронно считывает данные из сокета. Возвращает строку.
    ''' </summary>
    ''' <param name="НеобходимаяКодировкаТекста">Кодировка</param>
    ''' <returns></returns>
    <EnglishAlias("ReadString")> _
    Public Function ПрочитатьСтроку(Optional НеобходимаяКодировкаТекста As УниТип = Nothing) As String
        Dim s As NetworkStream = _client.GetStream()
        Dim data = ReadAllData(s, 0)
        Dim encoding = ВнутренниеФункции.GetTextEncodingFromУниТип(НеобходимаяКодировкаТекста, True)
        ' An empty reply returns "" without creating a reader.
        If data.Length = 0 Then
            Return ""
        End If
        ' This StreamReader constructor also detects a byte order mark, which then overrides the
        ' requested encoding.
        Using sr = New IO.StreamReader(data, encoding)
            Return sr.ReadToEnd()
        End Using
    End Function
    ''' <summary>
    ''' Синхронно считывает данные из сокета. Возвращает двоичные данные
    ''' </summary>
    ''' <param name="КоличествоБайтов">Количество байтов для чтения</param>
    ''' <returns></returns>
    <EnglishAlias("ReadBinaryData")> _
    Public Function ПрочитатьДвоичныеДанные(Optional КоличествоБайтов As Integer = 0) As ДвоичныеДанные
        Dim s As NetworkStream = _client.GetStream()
        Return New ДвоичныеДанные(ReadAllData(s, КоличествоБайтов).ToArray())
    End Function

    ''' <summary>
    ''' Синхронно считывает данные из сокета. Возвращает массив байтов
    ''' </summary>
    ''' <param name="КоличествоБайтов">Количество байтов для чтения</param>
    ''' <returns></returns>
    <EnglishAlias("ReadByteArray")> _
    Public Function ПрочитатьМассивБайтов(Optional КоличествоБайтов As Integer = 0) As Byte()
        Dim s As NetworkStream = _client.GetStream()
        Return ReadAllData(s, КоличествоБайтов).ToArray()
    End Function

    ''' <summary>
    ''' Считывает данные из переданного потока. Предельная длина в байтах <= 0 - не ограничивать. ReadTimeout - опирается на таймаут socketStream'а
    ''' </summary>
    ''' <param name="source">NetworkStream</param>
    ''' <param name="limit">Количество байтов для чтения</param>
    ''' <returns></returns>
    Private Function ReadAllData(source As NetworkStream, limit As Integer) As IO.MemoryStream
        Dim buffer = New Byte(1023) {}
        Dim bytesRead As Integer
        Dim checkLimit = limit > 0
        Dim result As New IO.MemoryStream()

        Do
            ' With a limit, each chunk is capped by the remainder: a limit of 1500 reads up to
            ' 1024 bytes, then up to 476.
            Dim len = If(checkLimit, Math.Min(limit, 1024), 1024)
            ' The first Read blocks until some data arrives, the peer closes (0 bytes), or
            ' ReadTimeout expires. The loop then continues only while bytes are already buffered
            ' and the limit is not reached, so the result is whatever has arrived so far, not
            ' necessarily a whole message.
            bytesRead = source.Read(buffer, 0, len)
            result.Write(buffer, 0, bytesRead)
            If checkLimit Then
                limit -= bytesRead
            End If
        Loop While source.DataAvailable AndAlso (Not checkLimit OrElse limit > 0)

        If result.Length > 0 Then
            ' Rewound so callers read from the start. An empty stream is returned as is.
            result.Position = 0
        End If
        Return result
    End Function

    ''' <summary>
    ''' Синхронно отправляет данные
    ''' </summary>
    ''' <param name="data"></param>
    ''' <param name="НеобходимаяКодировкаТекста">Кодировка отправляемого текста</param>
    <EnglishAlias("SendString")> _
    Public Sub ОтправитьСтроку(ByVal data As String, Optional НеобходимаяКодировкаТекста As УниТип = Nothing)
        ' Null and empty strings send nothing.
        If String.IsNullOrEmpty(data) Then
            Exit Sub
        End If
        Dim sendBuffer = ВнутренниеФункции.GetTextEncodingFromУниТип(НеобходимаяКодировкаТекста, True).GetBytes(data)
        Dim s As NetworkStream = _client.GetStream()
        s.Write(sendBuffer, 0, sendBuffer.Length)
        s.Flush()
    End Sub

    ''' <summary>
    ''' Синхронно отправляет массив. При возникновении исключения на обработчике ошибок объекта вызывающий БП выполнится аварийно
    ''' </summary>
    ''' <param name="data">Сериализованный массив</param>
    <EnglishAlias("SendBinaryData")> _
    Public Sub ОтправитьДвоичныеДанные(ByVal data As ДвоичныеДанные)
        If data.Количество() = 0 Then
            Exit Sub
        End If

        Dim s As NetworkStream = _client.GetStream()
        ' Only the first Количество() bytes of Буфер are sent.
        s.Write(data.Буфер, 0, data.Количество())
        s.Flush()
    End Sub

    ''' <summary>
    ''' Синхронно отправляет массив
    ''' </summary>
    ''' <param name="data"></param>
    <EnglishAlias("SendByteArray")> _
    Public Sub ОтправитьМассивБайтов(data As Byte())
        If data.Length = 0 Then
            Exit Sub
        End If

        Dim s As NetworkStream = _client.GetStream()
        s.Write(data, 0, data.Length)
        s.Flush()
    End Sub

    ''' <summary>
    ''' Отправляет сообщение в формате текстового документа HTML
    ''' </summary>
    ''' <param name="Содержимое">Содержимое сообщения в формате HTML</param>
    <EnglishAlias("SendHTTPAnswer")> _
    Public Sub ОтправитьОтветHTTP(Содержимое As String)
        ' Content-Length must count UTF-8 bytes, not characters: "Привет" is 6 characters but 12
        ' bytes.
        Dim contentBytes = System.Text.Encoding.UTF8.GetBytes(Содержимое)
        ' Header and body are encoded together and sent in one Write, so the body is encoded a
        ' second time here.
        Dim headerBytes = System.Text.Encoding.UTF8.GetBytes(
            $"HTTP/1.1 200 OK{vbCrLf}Content-Type: text/html; charset=utf-8{vbCrLf}Content-Length: {contentBytes.Length}{vbCrLf}{vbCrLf}{Содержимое}")
        _client.GetStream().Write(headerBytes, 0, headerBytes.Length)
    End Sub

    ''' <summary>
    ''' Возвращает значение, указывающее, подключен ли ваш TCPКлиент к удалённому серверу. Эта проверка выполняется с помощью функции, основанной на свойстве Connected перевода StackOverflow
    ''' </summary>
    ''' <returns></returns>
    <EnglishAlias("IsActive")> _
    Public ReadOnly Property Активно() As Boolean
        Get
            If _client Is Nothing Then Return False
            Try
                Dim сокет = _client.Client
                ' Poll waits 500 microseconds. Readable with zero bytes available means the peer
                ' closed the connection, so the client counts as inactive even while Connected is
                ' still True.
                Return Not (сокет.Poll(500, SelectMode.SelectRead) AndAlso (сокет.Available = 0)) AndAlso сокет.Connected
            Catch ex As Exception
                ' Any exception, for example from a disposed socket, reports inactive.
                Return False
            End Try

        End Get
    End Property

    ''' <summary>
    ''' Таймаут для отправки (в миллисекунд)
    ''' </summary>
    ''' <returns></returns>
    <EnglishAlias("WriteTimeout")> _
    Public Property ТаймаутОтправки() As Integer
        Get
            Return _client.GetStream().WriteTimeout
        End Get
        Set(ByVal value As Integer)
            ' NetworkStream accepts a positive value or -1 for infinite. GetStream throws if the
            ' client is not connected.
            _client.GetStream().WriteTimeout = value
        End Set
    End Property

    ''' <summary>
    ''' Таймаут для чтения (в миллисекунд)
    ''' </summary>
    ''' <returns></returns>
    <EnglishAlias("ReadTimeout")> _
    Public Property ТаймаутЧтения() As Integer
        Get
            Return _client.GetStream().ReadTimeout
        End Get
        Set(ByVal value As Integer)
            ' The first Read in ReadAllData waits at most this long.
            _client.GetStream().ReadTimeout = value
        End Set
    End Property


    ''' <summary>
    ''' Закрывает соединение с удаленным хостом
    ''' </summary>
    <EnglishAlias("Close")> _
    Public Sub Закрыть()
        Try
            ' Exceptions are ignored so Закрыть and Dispose can be called repeatedly; on a second
            ' call _client is Nothing and the failure stays inside the Try.
            _client.Close()
            DirectCast(_client, IDisposable).Dispose()
        Catch ex As Exception
            ' игнорируем
        End Try
        ' After this, members that use _client, except Активно and Закрыть, throw
        ' NullReferenceException.
        _client = Nothing
    End Sub

    ''' <summary>
    ''' Получаем IP адрес клиента
    ''' </summary>
    ''' <returns></returns>
    <EnglishAlias("IPAddress")> _
    Public ReadOnly Property IPАдрес As Byte()
        Get
            ' 4 bytes for IPv4, 16 for IPv6.
            Return DirectCast(_client.Client.RemoteEndPoint, IPEndPoint).Address.GetAddressBytes()
        End Get
    End Property

    ''' <summary>
    ''' Получить адрес подключаемого узла
    ''' </summary>
    ''' <returns></returns>
    <EnglishAlias("RemoteEndPoint")> _
    Public ReadOnly Property УдаленныйУзел() As String
        Get
            Return _client.Client.RemoteEndPoint.ToString()
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        Закрыть()
    End Sub

    Public Overrides Function ToString() As String
        Return "TCPКлиент{" & m_Хост & "; " & m_Порт.ToString() & "}"
    End Function
    ''' <summary>
    ''' Получить внутреннее представление объекта в виде строки
    ''' </summary>
    ''' <returns></returns>
    Public Overridable Function ВСтроку() As String
        Return "TCPКлиент{" & m_Хост & "; " & m_Порт.ToString() & "}"
    End Function
End Class
''' <summary>
''' Объект FTPФайл содержит информацию о файле (или папке), расположении на FTP-сервере и другую информацию.
''' Данный объект используют синхронно. Аналог: http://msdn.microsoft.com/en-us/library/ms143383.aspx 
''' Порядок работы с объектом:
''' 1. Установить соединение с FTP-сервером (FTPСоединение)
''' 2. Прочитать содержимое локального или удаленного каталога -> получить массив с объектами FTPФайл
''' </summary>
<PerfolentaType()> _
<EnglishAlias("FTPFile")> _
Public Class FTPФайл
    ''' <summary>
    ''' Each abbreviation ends with ';', and lookups append ';' to the word.
    ''' </summary>
    Private Const MONTH_NAMES As String = "jan;feb;mar;apr;may;jun;jul;aug;sep;oct;nov;dec;"

    Private _isDirectory As Boolean = False
    Private _isHidden As Boolean = True
    Private _isReadOnly As Boolean = True
    Private _conn As FTPСоединение

    ''' <summary>
    ''' Объект FTPФайл создается только FTP-соединением
    ''' </summary>
    ''' <param name="conn">Соединение, размещающее объект</param>
    ''' <param name="path">Путь к текущей директории на FTP-сервере</param>
    ''' <param name="filespec">Шаблон запроса</param>
    Friend Sub New(conn As FTPСоединение, path As String, filespec As String)
        _conn = conn
        ' Путь always ends with "/".
        If Not path.EndsWith("/", StringComparison.Ordinal) Then
            _Путь = path & "/"
        Else
            _Путь = path
        End If

        ' The first character is the entry type, where 'd' marks a directory, and the scan below
        ' starts after it.
        _isDirectory = filespec.StartsWith("d", StringComparison.Ordinal)

        Dim name = ""
        Dim pos = 0
        Dim word = ""

        ' Space-separated words advance pos, and runs of spaces count once because empty words are
        ' skipped. Example: "-rw-r--r--  1 user group 1234 Jan 01 12:00 my file.txt" walks pos 0
        ' to 7 and takes "my file.txt" at pos 8.
        Dim I As Integer = 1
        Do While I < filespec.Length
            Dim ch As String = filespec.Substring(I, 1)
            If ch = " " Then
                If word <> "" Then
                    If pos = 0 Then
                        ' A first word containing "]" jumps pos to 3.
                        If word.IndexOf("]") > -1 Then
                            pos = 2
                        End If
                    ElseIf pos = 1 Then
                        ' A numeric second word (the link count) advances pos by one, and any
                        ' other by two.
                        If Not IsNumeric(word) Then
                            pos += 1
                        End If
                    ElseIf pos = 4 AndAlso MONTH_NAMES.IndexOf(word & ";", StringComparison.OrdinalIgnoreCase) > -1 Then
                        pos = 5
                    End If
                    word = ""
                    pos += 1
                End If
            Else
                Select Case pos
                    Case 0
                        ' From index 7 the permission field holds the last triple, the "r--" in
                        ' "-rw-r--r--". An 'r' there clears hidden, and a 'w' clears read-only;
                        ' both default to True.
                        If I >= 7 Then
                            If ch.ToLower() = "r" Then
                                _isHidden = False
                            ElseIf ch.ToLower() = "w" Then
                                _isReadOnly = False
                            End If
                        End If
                    Case 8
                        ' The name is the rest of the line, so spaces inside it are kept. If the
                        ' line has fewer fields, the name stays "".
                        name = filespec.Substring(I)
                        Exit Do
                End Select

                word &= ch
            End If
            I += 1
        Loop

        _Имя = name
        _ПолноеИмя = _Путь & name
        _Расширение = System.IO.Path.GetExtension(name)
        _ИмяБезРасширения = System.IO.Path.GetFileNameWithoutExtension(name)
    End Sub


    ''' <summary>
    ''' Полное (базовое) имя файла
    ''' </summary>
    <EnglishAlias("Name")> _
    Public ReadOnly Property Имя() As String

    ''' <summary>
    ''' Базовое имя (без расширения) файла - имя, представленное в строке ПолноеИмя, за вычетом имени каталога ПутьВФайловойСистеме и расширения
    ''' </summary>
    ''' <returns></returns>
    <EnglishAlias("BaseName")> _
    Public ReadOnly Property ИмяБезРасширения() As String

    ''' <summary>
    ''' Полностью указанное имя
    ''' </summary>
    ''' <returns></returns>
    <EnglishAlias("FullName")> _
    Public ReadOnly Property ПолноеИмя() As String

    ''' <summary>
    ''' Каталог, в котором находится файл
    ''' </summary>
    <EnglishAlias("Path")> _
    Public ReadOnly Property Путь() As String

    ''' <summary>
    ''' Расширение, включая точки, используется для текущего файла, папки или дела пустыми
    ''' </summary>
    <EnglishAlias("Extension")> _
    Public ReadOnly Property Расширение() As String

    ''' <summary>
    ''' Проверяет, является ли объект файлом
    ''' </summary>
    <EnglishAlias("IsFile")> _
    Public Function ЭтоФайл() As Boolean
        Return Not _isDirectory
    End Function

    ''' <summary>
    ''' Проверяет, является ли объект каталогом
    ''' </summary>
    <EnglishAlias("IsDirectory")> _
    Public Function ЭтоКаталог() As Boolean
        Return _isDirectory
    End Function

    ''' <summary>
    ''' Получить время изменения объекта
    ''' </summary>
    <EnglishAlias("GetModificationTime")> _
    Public Function ПолучитьВремяИзменения() As Date
        ' Each call sends a new MDTM request, and nothing is cached.
        Dim request = _conn.GetRequest(ПолноеИмя)
        request.Method = "MDTM"
        Using response = DirectCast(request.GetResponse(), FtpWebResponse)
            Return response.LastModified
        End Using
    End Function

    ''' <summary>
    ''' Получить значение, которое указывает, является ли файл или каталог свойство скрытый
    ''' </summary>
    ''' <returns></returns>
    <EnglishAlias("GetHidden")> _
    Public Function ПолучитьНевидимость() As Boolean
        Return _isHidden
    End Function

    ''' <summary>
    ''' Получить значение, указывающее, является ли файл или каталог свойство только для чтения
    ''' </summary>
    ''' <returns></returns>
    <EnglishAlias("GetReadOnly")> _
    Public Function ПолучитьТолькоЧтение() As Boolean
        Return _isReadOnly
    End Function

    ''' <summary>
    ''' Определенный размер файла в байтах
    ''' </summary>
    <EnglishAlias("Size")> _
    Public Function Размер() As Long
        ' Each call sends a new SIZE request, and nothing is cached.
        Dim request = _conn.GetRequest(ПолноеИмя)
        request.Method = "SIZE"
        Using response = DirectCast(request.GetResponse(), FtpWebResponse)
            Return response.ContentLength
        End Using
    End Function

    Public Overrides Function ToString() As String
        Return ПолноеИмя
    End Function

    ''' <summary>
    ''' Получить внутреннее представление объекта в виде строки
    ''' </summary>
    Public Overridable Function ВСтроку() As String
        Return ПолноеИмя
    End Function
End Class

''' <summary>
''' Объект FTPСоединение хранит адрес FTP-сервера и учетные данные, создает запросы к серверу и читает содержимое каталогов в объекты FTPФайл.
''' </summary>
<PerfolentaType()> _
<EnglishAlias("FTPConnection")> _
Public Class FTPСоединение
    Private _Сервер As String
    Private _Порт As Integer
    Private _credentials As NetworkCredential

    Public Sub New(Сервер As String, Optional Порт As Integer = 21, Optional Пользователь As String = Nothing, Optional Пароль As String = Nothing)
        _Сервер = Сервер
        _Порт = Порт
        ' Without a user name the requests log in anonymously.
        If Not String.IsNullOrEmpty(Пользователь) Then _credentials = New NetworkCredential(Пользователь, Пароль)
    End Sub

    ''' <summary>
    ''' Создает запрос к пути на сервере с адресом и учетными данными соединения
    ''' </summary>
    Friend Function GetRequest(path As String) As FtpWebRequest
        Dim request = DirectCast(WebRequest.Create(New Uri("ftp://" & _Сервер & ":" & _Порт.ToString() & "/" & path.TrimStart("/"c))), FtpWebRequest)
        If _credentials IsNot Nothing Then request.Credentials = _credentials
        Return request
    End Function

    ''' <summary>
    ''' Читает содержимое каталога на сервере
    ''' </summary>
    ''' <param name="Путь">Путь к каталогу на FTP-сервере</param>
    <EnglishAlias("GetFiles")> _
    Public Function ПолучитьСписокФайлов(Optional Путь As String = "/") As Массив(Of FTPФайл)
        Dim request = GetRequest(Путь)
        request.Method = WebRequestMethods.Ftp.ListDirectoryDetails
        Dim result As New Массив(Of FTPФайл)()
        Using response = request.GetResponse(), sr As New IO.StreamReader(response.GetResponseStream())
            Dim line = sr.ReadLine()
            Do While line IsNot Nothing
                If line <> "" Then result.Добавить(New FTPФайл(Me, Путь, line))
                line = sr.ReadLine()
            Loop
        End Using
        Return result
    End Function
End Class
