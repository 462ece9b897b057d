Imports System.Net
Imports System.IO

''' <summary>
''' Copies the status, headers and body out of an HttpWebResponse when it is constructed. The web
''' response is closed right after, so nothing here reads from the network later.
''' </summary>
<PerfolentaType()> _
<EnglishAlias("HTTPResponse")> _
Public Class HTTPОтвет
    Implements IDisposable

    ''Заголовки HTTP-ответа
    Private _headers As Соответствие = New Соответствие()
    ''Тело HTTP-ответа
    Private _body As HttpResponseBody
    ''Кодировка, указанная в HTTP-ответе
    Private _defaultCharset As String

    ''Имя файла, где находится тело ответа. Нужно для последующего перемещения
    ''файла из временного места в требуемое. См. Http.ЗагрузитьВФайл.
    Private m_BodyFileName As String

    Private _КодСостояния As Integer
    Friend Sub New(ByVal response As HttpWebResponse)
        GetResponseData(response, Nothing)
    End Sub

    Friend Sub New(ByVal response As HttpWebResponse, ByVal dumpToFile As String)
        GetResponseData(response, dumpToFile)
    End Sub

    ''' <summary>
    ''' Заполняет свойства объекта HTTPОтвет аргументами переданного WebResponse.
    ''' </summary>
    ''' <param name="response">Объект-источник данных.</param>
    ''' <param name="dumpToFile">Имя файла, где нужно разместить тело ответа. 
    ''' Если не указано - тело оставляется в памяти, а тело больше 5MB
    ''' записывается во временный файл.
    ''' </param>
    Private Sub GetResponseData(ByVal response As HttpWebResponse, ByVal dumpToFile As String)
        ' The response is disposed at the end of this block. The body must therefore be read into
        ' memory or a file before the block ends.
        Using response
            ' The enum is cast to its number, so any status code the response carries is kept as
            ' an integer.
            _КодСостояния = CInt(response.StatusCode)
            _defaultCharset = response.CharacterSet

            Dim frameworkHeaders As WebHeaderCollection = response.Headers
            For Each key As String In frameworkHeaders.AllKeys
                ' WebHeaderCollection returns the values of a repeated header joined by commas, so
                ' each name is stored once.
                _headers.Вставить(key, frameworkHeaders(key))
            Next

            ' A length of zero means no body, and the body getters then return Nothing. A length
            ' of -1 (unknown) still goes on to read a body.
            If (response.ContentLength = 0) Then 'тела нет
                _body = Nothing
            Else
                ' Only a path the caller passed is kept here. A temporary file chosen internally
                ' is not reported by GetBodyFileName.
                m_BodyFileName = dumpToFile
                _body = New HttpResponseBody(response, dumpToFile)
            End If 'Not hasBody
        End Using 'response
    End Sub    ' Sub GetResponseData    

    ''Возвращает заголовки ответа HTTP.
    <EnglishAlias("Headers")> _
    Public ReadOnly Property Заголовки() As Соответствие
        Get
            Return _headers
        End Get
    End Property    ' Headers property

    'Код состояния HTTP-ответа
    <EnglishAlias("StatusCode")> _
    Public ReadOnly Property КодСостояния() As Integer
        Get
            Return _КодСостояния
        End Get
    End Property    ' StatusCode property

    ''' <summary>
    ''' Получает тело ответа как строку.
    ''' </summary>
    ''' <param name="Кодировка">Необязательно. Кодировка текста.</param>
    ''' <returns>Строка с телом ответа.</returns>
    <EnglishAlias("GetBodyAsString")> _
    Public Function ПолучитьТелоКакСтроку(Optional Кодировка As УниТип = Nothing) As String
        If (_body Is Nothing) Then
            Return Nothing
        End If

        Dim encoding As Text.Encoding = ВнутренниеФункции.GetTextEncodingFromУниТип(Кодировка, True)
        ' With no encoding given, the charset from the response is used, or utf-8 when it is
        ' empty. The default is stored, so later calls reuse it.
        If (Кодировка.Значение Is Nothing) Then
            If (String.IsNullOrEmpty(_defaultCharset)) Then
                _defaultCharset = "utf-8"
            End If
            encoding = System.Text.Encoding.GetEncoding(_defaultCharset)
        End If

        ' Each call opens a new stream at position zero, so the body can be read again and in more
        ' than one form.
        Using sr As New StreamReader(_body.OpenReadStream(), encoding)
            Return sr.ReadToEnd()
        End Using
    End Function


    ''' <summary>
    ''' Получает тело ответа как массив двоичных данных.
    ''' </summary>
    ''' <returns>Тело ответа как двоичные данные.</returns>
    <EnglishAlias("GetBodyAsBinaryData")> _
    Public Function ПолучитьТелоКакДвоичныеДанные() As ДвоичныеДанные
        If (_body Is Nothing) Then
            Return Nothing
        End If

        Using sr As Stream = _body.OpenReadStream()
            ' The array is sized from the stream length, which works for both the memory backing
            ' and the file backing.
            Dim responseBytes(CInt(sr.Length - 1)) As Byte
            sr.Read(responseBytes, 0, responseBytes.Length)
            Return New ДвоичныеДанные(responseBytes)
        End Using
    End Function


    ''' <summary>
    ''' Получает поток доступа к телу ответа.
    ''' </summary>
    ''' <returns>Поток доступа к телу ответа.</returns>
    ''' <remarks>Поток нужно будет закрыть, иначе задумаются сокеты</remarks>
    <EnglishAlias("GetBodyAsStream")> _
    Public Function ПолучитьТелоКакПоток() As Поток
        ' Each call returns a new stream, and the caller must close it. For a file-backed body, an
        ' open stream holds the file.
        Return If(_body Is Nothing, Nothing, New Поток(_body.OpenReadStream(), True))
    End Function

    ''' <summary>
    ''' Возвращает имя файла, содержащего тело ответа.
    ''' </summary>
    ''' <returns>Полный путь к файлу или Неопределено если у ответа нет 
    ''' тела, хранимого файле.</returns>
    ''' <remarks>Тело ответа может быть сохранено в файл за кулисами, по усмотрению
    ''' библиотеки. Чтобы гарантированно сохранить тело ответа в файл, используйте
    ''' метод http.ЗагрузитьВФайл</remarks>
    <EnglishAlias("GetBodyFileName")> _
    Public Function ПолучитьИмяФайлаТела() As String
        Return m_BodyFileName
    End Function


    ''' <summary>
    ''' Освобождает все ресурсы, удерживаемые ответом.
    ''' </summary>
    <EnglishAlias("Close")> _
    Public Sub Закрыть()
        Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Disposing the body deletes its file only when it is a temporary one. A file named by the
        ' caller is left on disk.
        If (_body IsNot Nothing) Then _body.Dispose()
    End Sub


    ''' Инкапсулирует API работы с телом ответа - в памяти, либо на диске
    Private Class HttpResponseBody
        Implements IDisposable
        ''Максимальный размер тела ответа, которое хранится в памяти.
        Private Const INMEMORY_BODY_LIMIT As Integer = 5 * 1024 * 1024
        ''Размер тела, неизвестный на момент создания
        Private Const UNDEFINED_LENGTH As Integer = -1
        ''Размер буфера, используемого для чтения/записи в файл
        Private Const CHUNK_SIZE As Integer = 32768
        ''' <summary>
        ''' After construction, exactly one of _backingFileName or _inMemBody holds the body, and
        ''' OpenReadStream checks them in that order.
        ''' </summary>
        Private _backingFileName As String  ' Имя файла, где лежит тело ответа
        Private _backFileIsTemp As Boolean = False ' Временное ли это хранилище?
        Private _inMemBody() As Byte        ' Тело ответа, если его размер не превышает порог
        Public Sub New(ByVal response As HttpWebResponse, ByVal dumpToFile As String)
            Try
                If String.IsNullOrEmpty(dumpToFile) Then
                    InitInMemoryResponse(response)
                Else
                    InitFileBackedResponse(response, dumpToFile)
                End If
            Catch
                ' No one can dispose a body that was never built, so its temporary file goes here.
                Dispose()
                Throw
            End Try
        End Sub

        Private Sub InitInMemoryResponse(ByVal response As HttpWebResponse)
            ' Path.GetTempFileName creates an empty file. InitFileBackedResponse opens it with
            ' FileMode.Create and overwrites it.
            If response.ContentLength > INMEMORY_BODY_LIMIT Then
                ' Content length is too long: we will dump this response to a temporary file.
                Dim tempFile As String = Path.GetTempFileName()
                _backFileIsTemp = True
                InitFileBackedResponse(response, tempFile)
            ElseIf response.ContentLength = UNDEFINED_LENGTH Then
                ' Content length is unknown. We will dump the response to memory stream,
                ' but if it gets too long - we'll dump the rest to a temporary file.
                ReadToStream(response)
            Else
                ReadToArray(response)
            End If
        End Sub

        ''' <summary>
        ''' Открывает поток доступа к телу ответа
        ''' </summary>
        ''' <returns>Поток доступа к телу ответа (новый, со свежим положением)</returns>
        Public Function OpenReadStream() As System.IO.Stream
            If _backingFileName IsNot Nothing Then
                Return New FileStream(_backingFileName, FileMode.Open, FileAccess.Read)
            ElseIf _inMemBody IsNot Nothing Then
                Return New MemoryStream(_inMemBody)
            Else
                Throw New Exception("Ответ сервера не имеет тела.")
            End If
        End Function

        ''' Загружает тело ответа с сервера в том случае, когда размер тела
        ''' заранее не известен: сначала тело помещается в память.
        ''' Как только тело ответа становится слишком большим, мы запускаем
        ''' сброс в файл. Запись на диск всегда идет поблочно.
        Private Sub ReadToStream(ByVal response As HttpWebResponse)
            Using responseStream As Stream = response.GetResponseStream()
                Using resultStream As New MemoryStream()
                    'Считаем тело ответа и будем писать его в resultStream
                    Dim toMemory As Boolean = True
                    Dim totalRead As Integer = 0
                    Dim chunk(CHUNK_SIZE - 1) As Byte
                    Dim readCount As Integer
                    Do 'Reading response until end of stream
                        ' Read may return fewer bytes than CHUNK_SIZE. Only readCount bytes are
                        ' written and counted.
                        readCount = responseStream.Read(chunk, 0, CHUNK_SIZE)
                        If (readCount = 0) Then Exit Do ' Конец потока, сбрасывать на диск не нужно
                        resultStream.Write(chunk, 0, readCount)
                        totalRead += readCount
                        ' The limit is 5 * 1024 * 1024 = 5242880 bytes, which is exactly 160 full
                        ' chunks. The switch to a file happens on the read that pushes the total
                        ' past the limit, for example 161 chunks = 5275648 bytes.
                        If (totalRead > INMEMORY_BODY_LIMIT) Then
                            Dim bodyTempFileName As String = Path.GetTempFileName()
                            ' The flag is set before the file is written. If writing fails,
                            ' Dispose still treats the file as temporary and deletes it.
                            _backFileIsTemp = True
                            _backingFileName = bodyTempFileName
                            ' Ок, хранение в памяти обходится слишком дорого, файл
                            ' выходит лучше. Скопируем все, что есть, в файл, а 
                            ' потом весь остаток от responseStream будем читать прямо 
                            ' в файл.
                            resultStream.Position = 0
                            Using backingFile As New FileStream(bodyTempFileName, FileMode.Create)
                                StreamToStreamCopy(resultStream, backingFile)
                                resultStream.Dispose()
                                ' toMemory must be False before the copy below reads resultStream,
                                ' because that stream has already been disposed here.
                                toMemory = False
                                ' The rest of the network stream goes straight to the file and
                                ' never passes through memory.
                                StreamToStreamCopy(responseStream, backingFile)
                            End Using
                            Exit Do
                        End If 'размер больше, чем можно хранить в памяти
                    Loop

                    ' Если тело целиком было записано в предыдущем цикле в resultStream,
                    ' то сохраняем его в _inMemBody
                    If (toMemory) Then
                        ReDim _inMemBody(CInt(resultStream.Length - 1))
                        resultStream.Position = 0
                        resultStream.Read(_inMemBody, 0, _inMemBody.Length)
                    End If
                End Using 'resultStream
            End Using 'responseStream
        End Sub ' ReadToStream method

        ''' В том случае, когда размер тела ответа заранее известен, мы можем
        ''' получить его целиком и сохранить в памяти
        Private Sub ReadToArray(ByVal response As HttpWebResponse)
            Using responseStream As Stream = response.GetResponseStream()
                Dim bytesCounter As Integer = CInt(response.ContentLength)
                ' Создаем массив для сохранения тела ответа в памяти
                ReDim _inMemBody(bytesCounter - 1)
                ' Будем заполнять тело ответа в памяти
                Dim writeOfs As Integer = 0
                ' Пока не прочитаем все, что в теле
                While (bytesCounter > 0)
                    ' Либо CHUNK_SIZE, либо меньше, сколько останется
                    Dim chunkSize As Integer = Math.Min(CHUNK_SIZE, bytesCounter)
                    ' Read may fill less than chunkSize, so the offset and the remaining count
                    ' move by what was actually read.
                    Dim chunkRead As Integer = responseStream.Read(_inMemBody, writeOfs, chunkSize)
                    If (chunkRead = 0) Then Exit While ' Нет данных - выходим досрочно
                    bytesCounter -= chunkRead
                    writeOfs += chunkRead
                End While
            End Using
        End Sub

        Private Sub InitFileBackedResponse(ByVal response As HttpWebResponse, _
            ByVal backingFileName As String)
            ' Создаем и инициализируем поток, где содержимое ответа будет лежать
            _backingFileName = backingFileName
            Using responseStream As Stream = response.GetResponseStream()
                Using backingFile As New FileStream(backingFileName, FileMode.Create)
                    ' Копируем содержимое ответа в файл
                    StreamToStreamCopy(responseStream, backingFile)
                End Using 'backingFile
            End Using 'responseStream
        End Sub

        Private Shared Sub StreamToStreamCopy(ByVal responseStream As Stream, _
            ByVal acceptor As Stream)
            Dim buf(CHUNK_SIZE - 1) As Byte
            Do
                Dim readCount As Integer = responseStream.Read(buf, 0, CHUNK_SIZE)
                ' Похоже, тело ответа кончилось.
                If (readCount = 0) Then Exit Do
                acceptor.Write(buf, 0, readCount)
            Loop
        End Sub

        Private Sub Dispose(ByVal manualDispose As Boolean)
            If (manualDispose) Then
                GC.SuppressFinalize(Me)
                _inMemBody = Nothing
            End If
            ' The file is deleted whether or not the dispose was manual. The memory buffer is
            ' dropped only on a manual dispose.
            KillTemporaryFile()
        End Sub

        Private Sub KillTemporaryFile()
            If (_backFileIsTemp AndAlso (_backingFileName IsNot Nothing)) Then
                If (File.Exists(_backingFileName)) Then
                    Try
                        File.Delete(_backingFileName)
                    Catch
                        ' Файл могли удалить или занять между проверкой его
                        ' существования и удалением. Ничего не делаем.
                    End Try
                End If
            End If
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
        End Sub

    End Class    ' HttpResponseBody
End Class    ' HTTPОтвет

''' <summary>
''' Выполняет HTTP-запросы и возвращает ответы сервера как объекты HTTPОтвет.
''' </summary>
<PerfolentaType()> _
<EnglishAlias("Http")> _
Public Class Http

    ''' <summary>
    ''' Выполняет запрос GET. Тело ответа хранится в памяти (больше 5MB - во временном файле).
    ''' </summary>
    ''' <param name="Адрес">Адрес ресурса</param>
    <EnglishAlias("Get")> _
    Public Shared Function Получить(Адрес As String) As HTTPОтвет
        Return New HTTPОтвет(GetResponse(Адрес))
    End Function

    ''' <summary>
    ''' Выполняет запрос GET и записывает тело ответа в указанный файл.
    ''' </summary>
    ''' <param name="Адрес">Адрес ресурса</param>
    ''' <param name="ИмяФайла">Файл для тела ответа</param>
    <EnglishAlias("DownloadToFile")> _
    Public Shared Function ЗагрузитьВФайл(Адрес As String, ИмяФайла As String) As HTTPОтвет
        Return New HTTPОтвет(GetResponse(Адрес), ИмяФайла)
    End Function

    Private Shared Function GetResponse(Адрес As String) As HttpWebResponse
        Try
            Return DirectCast(WebRequest.Create(Адрес).GetResponse(), HttpWebResponse)
        Catch ex As WebException When TypeOf ex.Response Is HttpWebResponse
            ' A status of 400 or more arrives as an exception that still carries the response.
            Return DirectCast(ex.Response, HttpWebResponse)
        End Try
    End Function
End Class
