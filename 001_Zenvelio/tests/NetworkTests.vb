Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Threading

Public Class NetworkTests

    ''' <summary>
    ''' Serves both as the address the test servers listen on and as the byte form expected from an
    ''' accepted client's IPАдрес. Assert.Equal compares the two arrays element by element.
    ''' </summary>
    Private Shared ReadOnly Loopback As Byte() = {127, 0, 0, 1}

    ''' <summary>
    ''' The servers are created with port 0, so the operating system picks the port. The real port
    ''' is read back from the listener's local endpoint, which only has it once Старт has run.
    ''' </summary>
    Private Shared Function ПортСервера(Сервер As TCPСервер) As Integer
        Return DirectCast(Сервер.GetTcpListener().LocalEndpoint, IPEndPoint).Port
    End Function

    ''' <summary>
    ''' Binding to port 0 makes the operating system hand out a free loopback port, and the listener
    ''' is stopped again at once. The number is only known to be free at that moment, so whoever
    ''' binds it next must do so soon.
    ''' </summary>
    Private Shared Function СвободныйПорт() As Integer
        Dim l As New Sockets.TcpListener(IPAddress.Loopback, 0)
        l.Start()
        СвободныйПорт = DirectCast(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
    End Function

    ' Sends a line through a new client and returns the server's reply.
    Private Shared Function Спросить(Порт As Integer, Текст As String) As String
        ' Each call opens its own connection and the Using disposes it after the reply, even on
        ' the Return. The 5000 ms read timeout makes a missing reply fail the test instead of
        ' hanging it.
        Using к As New TCPКлиент("127.0.0.1", Порт)
            к.ТаймаутЧтения = 5000
            к.ОтправитьСтроку(Текст)
            Return к.ПрочитатьСтроку()
        End Using
    End Function

    ''' <summary>
    ''' Fits the Action(Of TCPСервер, TCPКлиент, Object) shape that ОписаниеОповещения takes. It
    ''' reads one line and answers with the parameter, a colon and that line, so parameter "один"
    ''' and line "а" give "один:а". The server argument is not used.
    ''' </summary>
    Private Shared Sub Ответить(с As TCPСервер, к As TCPКлиент, п As Object)
        к.ОтправитьСтроку(п & ":" & к.ПрочитатьСтроку())
    End Sub

    <Fact>
    Public Sub TcpServerAcceptsAndClientExchanges()
        ' Port 0 lets the system choose, and ПортСервера reads the choice after Старт.
        Dim сервер As New TCPСервер(Loopback, 0)
        сервер.Старт()
        Dim порт = ПортСервера(сервер)
        ' No client has connected yet, so a 100 ms wait returns Nothing.
        Assert.Null(сервер.ОжидатьСоединения(100))

        ' The client connects before ПринятьСоединение is called, so the connection waits in the
        ' listener until the accept takes it.
        Dim клиент As New TCPКлиент("127.0.0.1", порт)
        Dim принятый = сервер.ПринятьСоединение()
        ' The accepted side reports its peer as raw address bytes, which here equal Loopback.
        Assert.Equal(Loopback, принятый.IPАдрес)
        клиент.ОтправитьСтроку("Привет")
        Assert.Equal("Привет", принятый.ПрочитатьСтроку())
        принятый.ОтправитьМассивБайтов(New Byte() {1, 2, 3})
        Assert.Equal(New Byte() {1, 2, 3}, клиент.ПрочитатьМассивБайтов())
        клиент.ОтправитьДвоичныеДанные(New ДвоичныеДанные(New Byte() {4, 5}))
        Assert.Equal(New Byte() {4, 5}, принятый.ПрочитатьДвоичныеДанные().Буфер)
        клиент.ТаймаутЧтения = 200
        ' Nothing more is sent, so a read with a 200 ms timeout must fail with IOException or a
        ' subclass of it.
        Assert.ThrowsAny(Of IOException)(Function() клиент.ПрочитатьСтроку())
        клиент.Закрыть()
        принятый.Закрыть()

        ' A second connection after the first pair is closed shows that the server still accepts.
        ' ОжидатьСоединения returns it within 2000 ms.
        Dim второй = New TCPКлиент("127.0.0.1", порт)
        Assert.NotNull(сервер.ОжидатьСоединения(2000))
        второй.Закрыть()

        ' One asynchronous accept with a notification description; without one the caller gets the error.
        Assert.Equal("Не задана процедура оповещения!", Assert.Throws(Of Exception)(Sub() сервер.НачатьПринятиеСоединения(Nothing)).Message)
        Dim параметры As Object = Nothing
        ' Спросить gets its reply before the callback reaches Set, so the test also waits on this
        ' event to know the notification finished.
        Dim готово As New ManualResetEventSlim()
        сервер.НачатьПринятиеСоединения(New ОписаниеОповещения(
            New Action(Of TCPСервер, TCPКлиент, Object)(Sub(с, к, п)
                                                            Ответить(с, к, п)
                                                            готово.Set()
                                                        End Sub), "один"))
        ' The parameter "один" given with the description becomes the prefix of the reply.
        Assert.Equal("один:а", Спросить(порт, "а"))
        Assert.True(готово.Wait(5000))

        ' One asynchronous accept through the event: a browser gets an HTTP page.
        AddHandler сервер.СобытиеОбработатьЗапрос, Sub(с, к)
                                                       к.ПрочитатьСтроку()
                                                       к.ОтправитьОтветHTTP("<b>Привет</b>")
                                                   End Sub
        сервер.НачатьПринятиеСоединения()
        ' Http.Получить sends a real GET request, and the event handler reads only the request
        ' line before writing the HTTP answer.
        Using ответ = Http.Получить($"http://127.0.0.1:{порт}/")
            Assert.Equal(200, ответ.КодСостояния)
            Assert.Equal("<b>Привет</b>", ответ.ПолучитьТелоКакСтроку())
        End Using

        ' The event loop serves every connection until Стоп.
        сервер.АвтоматическиЗавершатьСоединения = True
        сервер.НачатьЦиклОбработкиСоединений()
        ' Two requests in a row show that the loop goes on accepting after the first connection.
        For i = 1 To 2
            Assert.Equal("<b>Привет</b>", Http.Получить($"http://127.0.0.1:{порт}/").ПолучитьТелоКакСтроку())
        Next
        сервер.Стоп()
        ' After Стоп the server reports that it is no longer active.
        Assert.False(сервер.Активно)

        ' The loop with a notification description.
        Dim сервер2 As New TCPСервер(Loopback, 0)
        сервер2.Старт()
        сервер2.АвтоматическиЗавершатьСоединения = True
        сервер2.НачатьЦиклОбработкиСоединений(New ОписаниеОповещения(New Action(Of TCPСервер, TCPКлиент, Object)(AddressOf Ответить), "цикл"))
        ' Each request through сервер2 must come back prefixed with the "цикл" parameter, e.g. "x"
        ' gives "цикл:x".
        For Each т In {"x", "y"}
            Assert.Equal("цикл:" & т, Спросить(ПортСервера(сервер2), т))
        Next
        ' A single accept still waiting ends quietly when the server stops.
        сервер2.НачатьПринятиеСоединения()
        сервер2.Стоп()
    End Sub

    <Fact>
    Public Sub TcpReadWithByteCountEndsWhenPeerSentMore()
        Dim сервер As New TCPСервер(Loopback, 0)
        сервер.Старт()
        ' Both connections are disposed when the Using block ends.
        Using клиент As New TCPКлиент("127.0.0.1", ПортСервера(сервер)), принятый = сервер.ПринятьСоединение()
            клиент.ОтправитьМассивБайтов(New Byte() {1, 2, 3, 4, 5, 6})
            ' The pause lets all six bytes arrive before the read starts, so the read finds more
            ' data than it asked for.
            Thread.Sleep(100)
            ' Running the read on a task turns a read that never returns into a failed Wait
            ' instead of a stuck test.
            Dim чтение = Tasks.Task.Run(Function() принятый.ПрочитатьМассивБайтов(4))
            Assert.True(чтение.Wait(3000), "reading 4 of 6 bytes did not end")
            Assert.Equal(New Byte() {1, 2, 3, 4}, чтение.Result)
            ' The two bytes not taken by the first read are still in the connection and come out
            ' next.
            Assert.Equal(New Byte() {5, 6}, принятый.ПрочитатьДвоичныеДанные(2).Буфер)
        End Using
        сервер.Стоп()
    End Sub

    ' An FTP server on loopback (Debian's python3-pyftpdlib, installed by .ci/run) over a temporary folder:
    ' a.txt, and sub/ holding f.txt and ten folders, so sub has a link count of 12.
    ' Mono's FtpWebRequest sends SIZE without TYPE I, which pyftpdlib refuses in ASCII mode; this
    ' server answers SIZE in either mode, as many servers do.
    Public Class FtpServer
        Implements IDisposable
        ''' <summary>
        ''' The script takes the port as its first argument and the folder to serve as its second,
        ''' in that order, matching the command line built in the constructor. One login, user/pass,
        ''' is rooted at that folder.
        ''' </summary>
        Private Const СценарийСервера = "import sys
from pyftpdlib.authorizers import DummyAuthorizer
from pyftpdlib.handlers import FTPHandler
from pyftpdlib.servers import FTPServer
class H(FTPHandler):
    def ftp_SIZE(self, path):
        self._current_type = 'i'
        return FTPHandler.ftp_SIZE(self, path)
H.authorizer = DummyAuthorizer()
H.authorizer.add_user('user', 'pass', sys.argv[2])
FTPServer(('127.0.0.1', int(sys.argv[1])), H).serve_forever()
"
        ''' <summary>
        ''' The Guid gives each instance its own folder, and the script file sits beside it as the
        ''' same path with ".py" added.
        ''' </summary>
        Public ReadOnly Корень As String = Path.Combine(Path.GetTempPath(), "zenvelio_ftp" & Guid.NewGuid().ToString("N"))
        Public ReadOnly Порт As Integer = СвободныйПорт()
        ''' <summary>
        ''' Set as the modification time of a.txt, so the FTP listing can be checked against it.
        ''' </summary>
        Public ReadOnly Время As New Date(2021, 3, 4, 5, 6, 7, DateTimeKind.Utc)
        Private ReadOnly _процесс As Process

        Public Sub New()
            ' The tree is built before the server process starts, so the first listing already
            ' sees it.
            Directory.CreateDirectory(Path.Combine(Корень, "sub"))
            File.WriteAllText(Path.Combine(Корень, "a.txt"), "hello")
            File.SetLastWriteTimeUtc(Path.Combine(Корень, "a.txt"), Время)
            File.WriteAllText(Path.Combine(Корень, "sub", "f.txt"), "123")
            For i = 0 To 9
                Directory.CreateDirectory(Path.Combine(Корень, "sub", "d" & i))
            Next
            File.WriteAllText(Корень & ".py", СценарийСервера)
            ' The two paths are quoted because the temporary folder may contain spaces.
            ' UseShellExecute False starts python3 directly.
            _процесс = Process.Start(New ProcessStartInfo("/usr/bin/python3", $"""{Корень}.py"" {Порт} ""{Корень}""") With {.UseShellExecute = False})
            ' The loop polls up to 100 times, 100 ms apart (about 10 s), until a TCP connect
            ' succeeds. If none succeeds the loop ends quietly, and the test fails later when it
            ' connects.
            For i = 1 To 100
                Try
                    Using New Sockets.TcpClient("127.0.0.1", Порт)
                    End Using
                    Exit For
                Catch ex As Sockets.SocketException
                    Thread.Sleep(100)
                End Try
            Next
        End Sub

        Public Function Соединение() As FTPСоединение
            Return New FTPСоединение("127.0.0.1", Порт, "user", "pass")
        End Function

        ''' <summary>
        ''' The process is stopped and waited for before the folder is deleted, so the server no
        ''' longer serves the files being removed.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            _процесс.Kill()
            _процесс.WaitForExit()
            Directory.Delete(Корень, True)
            File.Delete(Корень & ".py")
        End Sub
    End Class

    <Fact>
    Public Sub FtpListingGivesEntries()
        Using сервер As New FtpServer()
            ' The root holds just a.txt and the sub folder, hence two entries.
            Dim файлы = сервер.Соединение().ПолучитьСписокФайлов("/")
            Assert.Equal(2, файлы.Count)
            Dim а = файлы.Single(Function(ф) ф.ЭтоФайл())
            Assert.Equal("a.txt", а.Имя)
            ' Путь is the containing folder, while ПолноеИмя joins it with the name.
            Assert.Equal("/", а.Путь)
            Assert.Equal("/a.txt", а.ПолноеИмя)
            Assert.Equal(".txt", а.Расширение)
            ' Five bytes, from the text "hello".
            Assert.Equal(5L, а.Размер())
            ' The listed time is converted to UTC before it is compared with the UTC time set on
            ' the file.
            Assert.Equal(сервер.Время, а.ПолучитьВремяИзменения().ToUniversalTime())
            Assert.True(файлы.Single(Function(ф) Not ф.ЭтоФайл()).ЭтоКаталог())
        End Using
    End Sub

    <Fact>
    Public Sub FtpListingOfPathWithoutSlashAndTwoDigitLinkCount()
        Using сервер As New FtpServer()
            Dim соединение = сервер.Соединение()
            Assert.Equal("sub", соединение.ПолучитьСписокФайлов("/").Single(Function(x) x.ЭтоКаталог()).Имя)
            ' The path is given without a trailing slash, yet ПолноеИмя still comes out as
            ' "/sub/f.txt".
            Dim ф = соединение.ПолучитьСписокФайлов("/sub").Single(Function(x) x.ЭтоФайл())
            Assert.Equal("/sub/f.txt", ф.ПолноеИмя)
            ' Three bytes, from "123".
            Assert.Equal(3L, ф.Размер())
        End Using
    End Sub

    ' An HTTP server on loopback: /text answers 200 with a header and a body of known length,
    ' /chunked a body of unknown length, anything else 404.
    Private Shared Function ЗапуститьHttp(ByRef Адрес As String) As HttpListener
        Адрес = $"http://127.0.0.1:{СвободныйПорт()}/"
        ' The listener answers only on the prefix built above from the free port.
        Dim сервер As New HttpListener()
        сервер.Prefixes.Add(Адрес)
        сервер.Start()
        ' The callback is declared as Nothing first so that the lambda can refer to itself when it
        ' asks for the next request.
        Dim обработать As AsyncCallback = Nothing
        обработать = Sub(ar)
                         Dim ctx As HttpListenerContext
                         ' The next BeginGetContext is requested before the current request is
                         ' handled, so the listener keeps accepting. Once Close is called,
                         ' EndGetContext throws and Exit Sub ends the chain.
                         Try
                             ctx = сервер.EndGetContext(ar)
                             сервер.BeginGetContext(обработать, Nothing)
                         Catch ex As Exception
                             Exit Sub
                         End Try
                         ' Every path gets the same body, so even the 404 answer carries "Привет,
                         ' мир".
                         Dim тело = Text.Encoding.UTF8.GetBytes("Привет, мир")
                         ctx.Response.ContentType = "text/plain; charset=utf-8"
                         ctx.Response.AddHeader("X-Test", "42")
                         Select Case ctx.Request.Url.AbsolutePath
                             Case "/text"
                                 ' Only /text announces a length. /chunked sends the body in
                                 ' chunks with no length header.
                                 ctx.Response.ContentLength64 = тело.Length
                             Case "/chunked"
                                 ctx.Response.SendChunked = True
                             Case Else
                                 ctx.Response.StatusCode = 404
                         End Select
                         ctx.Response.OutputStream.Write(тело, 0, тело.Length)
                         ctx.Response.Close()
                     End Sub
        сервер.BeginGetContext(обработать, Nothing)
        Return сервер
    End Function

    <Fact>
    Public Sub HttpResponseGivesStatusHeadersAndBody()
        ' ЗапуститьHttp fills this through ByRef with the full prefix, which ends in a slash.
        Dim адрес As String = Nothing
        Dim сервер = ЗапуститьHttp(адрес)
        ' GetTempFileName creates an empty file, which the Finally deletes.
        Dim файл = Path.GetTempFileName()
        Try
            Using ответ = Http.Получить(адрес & "text")
                Assert.Equal(200, ответ.КодСостояния)
                Assert.Equal("42", ответ.Заголовки("X-Test"))
                Assert.Equal("Привет, мир", ответ.ПолучитьТелоКакСтроку())
                Assert.Equal(Text.Encoding.UTF8.GetBytes("Привет, мир"), ответ.ПолучитьТелоКакДвоичныеДанные().Буфер)
                ' The same response gives its body as a string, as binary data and as a stream in
                ' turn, so the body can be read more than once.
                Using поток = ответ.ПолучитьТелоКакПоток(), чтение As New StreamReader(поток.GetStream())
                    Assert.Equal("Привет, мир", чтение.ReadToEnd())
                End Using
                ' A response from Получить has no body file.
                Assert.Null(ответ.ПолучитьИмяФайлаТела())
            End Using
            ' ЗагрузитьВФайл writes the body to the given path and reports that path.
            Using ответ = Http.ЗагрузитьВФайл(адрес & "text", файл)
                Assert.Equal(файл, ответ.ПолучитьИмяФайлаТела())
                Assert.Equal("Привет, мир", File.ReadAllText(файл))
            End Using
        Finally
            сервер.Close()
            File.Delete(файл)
        End Try
    End Sub

    <Fact>
    Public Sub HttpResponseOfUnknownLengthAndErrorStatus()
        Dim адрес As String = Nothing
        Dim сервер = ЗапуститьHttp(адрес)
        Try
            ' The chunked body has no announced length and is still read in full.
            Assert.Equal("Привет, мир", Http.Получить(адрес & "chunked").ПолучитьТелоКакСтроку())
            Using ответ = Http.Получить(адрес & "missing")
                Assert.Equal(404, ответ.КодСостояния)
                ' An error status does not stop the body from being read.
                Assert.Equal("Привет, мир", ответ.ПолучитьТелоКакСтроку())
            End Using
        Finally
            сервер.Close()
        End Try
    End Sub
End Class
