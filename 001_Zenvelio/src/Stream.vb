Imports System.IO
''' <summary>
''' Поток, является оберткой над другим потоком
''' </summary>
<PerfolentaType, EnglishAliasAttribute("Stream")>
Public Class Поток
    Inherits Stream
    Implements IDisposable
    ''' <summary>
    ''' Every member forwards to this stream. Several wrappers may share it, together with its
    ''' position and its open or closed state.
    ''' </summary>
    Private ReadOnly _UnderlyingStream As Stream
    Private ReadOnly _IsReadOnly As Boolean

    Friend Sub New(underlyingStream As Stream)
        _UnderlyingStream = underlyingStream
        ' Without an explicit flag, the wrapper is read-only exactly when the wrapped stream
        ' cannot write.
        _IsReadOnly = Not _UnderlyingStream.CanWrite
    End Sub

    ''' <summary>
    ''' Passing True refuses writes even if the wrapped stream accepts them. Passing False cannot
    ''' enable writing on a stream that cannot write, because CanWrite also checks the wrapped
    ''' stream.
    ''' </summary>
    Friend Sub New(underlyingStream As Stream, [readOnly] As Boolean)
        _UnderlyingStream = underlyingStream
        _IsReadOnly = [readOnly]
    End Sub


#Region "Свойства"


    <EnglishAliasAttribute("CanWrite")>
    Public ReadOnly Property ДоступнаЗапись As Boolean
        Get
            Return Not _IsReadOnly AndAlso _UnderlyingStream.CanWrite
        End Get
    End Property


    <EnglishAliasAttribute("CanSeek")>
    Public ReadOnly Property ДоступноИзменениеПозиции As Boolean
        Get
            Return _UnderlyingStream.CanSeek
        End Get
    End Property

    <EnglishAliasAttribute("CanRead")>
    Public ReadOnly Property ДоступноЧтение As Boolean
        Get
            Return _UnderlyingStream.CanRead
        End Get
    End Property

#End Region


    <EnglishAliasAttribute("Close")>
    Public Sub Закрыть()
        ' This closes the shared underlying stream, which also affects every other wrapper built
        ' over it.
        _UnderlyingStream.Close()
    End Sub

    <EnglishAliasAttribute("CopyTo")>
    Public Sub КопироватьВ(ПотокДляЗаписи As Stream, Optional Количество As Integer = 0)
        If Количество = 0 Then
            _UnderlyingStream.CopyTo(ПотокДляЗаписи)
        Else
            ' The second argument of Stream.CopyTo is the copy buffer size, not a byte count. Both
            ' branches copy everything from the current position to the end. A value of 0 picks
            ' the default buffer, and a negative value throws ArgumentOutOfRangeException.
            _UnderlyingStream.CopyTo(ПотокДляЗаписи, Количество)
        End If
    End Sub

    ''' <summary>
    ''' Перейти в потоке
    ''' </summary>
    ''' <param name="Смещение">Смещение</param>
    ''' <param name="НачальнаяПозицияВПотоке">Начальная позиция</param>
    ''' <returns>Новая позиция потока</returns>
    <EnglishAliasAttribute("Seek")>
    Public Function Перейти(Смещение As Long, Optional НачальнаяПозицияВПотоке As ПозицияВПотоке = ПозицияВПотоке.Начало) As Long
        Dim SeekPos As SeekOrigin
        Select Case НачальнаяПозицияВПотоке
            Case ПозицияВПотоке.Конец
                SeekPos = SeekOrigin.End
            Case ПозицияВПотоке.Текущая
                SeekPos = SeekOrigin.Current
            ' Начало and any value not listed above seek from the beginning.
            Case Else
                SeekPos = SeekOrigin.Begin
        End Select
        Return _UnderlyingStream.Seek(Смещение, SeekPos)
    End Function

    <EnglishAliasAttribute("GetReadonlyStream")>
    Public Function ПолучитьПотокТолькоДляЧтения() As Поток
        ' The new wrapper shares the underlying stream. Reads through it move this wrapper's
        ' position too, and closing either one closes both.
        Return New Поток(_UnderlyingStream, True)
    End Function

    Public Overrides ReadOnly Property CanRead As Boolean
        Get
            Return _UnderlyingStream.CanRead
        End Get
    End Property

    Public Overrides ReadOnly Property CanSeek As Boolean
        Get
            Return _UnderlyingStream.CanSeek
        End Get
    End Property

    Public Overrides ReadOnly Property CanWrite As Boolean
        Get
            Return Not _IsReadOnly AndAlso _UnderlyingStream.CanWrite
        End Get
    End Property

    Public Overrides ReadOnly Property Length As Long
        Get
            Return _UnderlyingStream.Length
        End Get
    End Property


    Public Overrides Property Position As Long
        Get
            Return _UnderlyingStream.Position
        End Get
        Set(value As Long)
            _UnderlyingStream.Position = value
        End Set
    End Property

    ''' <summary>
    ''' Прочитать последовательность байтов из текущего потока и продвинуть текущую позицию в потоке
    '''  на количество прочитанных байтов
    ''' </summary>
    ''' <param name="Буфер">Массив байтов. При возвращении этого метода содержит указанный массив
    '''  байтов со значениями между offset и (offset + count - 1) заменены на
    '''  байтов, прочитанных из текущего источника.</param>
    ''' <param name="ПозицияВБуфере">Отсчет байтов для переноса из буфера из текущего потока.</param>
    ''' <param name="Количество">Максимальное количество байтов, которые будут прочитаны из текущего  потока.</param>
    <EnglishAliasAttribute("Read")>
    Public Function Прочитать(Буфер As БуферДвоичныхДанных, ПозицияВБуфере As Integer, Количество As Integer) As Integer
        ' This reads straight into the array held by Буфер. ПозицияВБуфере plus Количество must
        ' fit inside that array.
        Return _UnderlyingStream.Read(Буфер.Буфер, ПозицияВБуфере, Количество)
    End Function


    <EnglishAliasAttribute("Read")>
    Public Function Прочитать(Буфер As ДвоичныеДанные, ПозицияВБуфере As Integer, Количество As Integer) As Integer
        Return _UnderlyingStream.Read(Буфер.Буфер, ПозицияВБуфере, Количество)
    End Function

    <EnglishAliasAttribute("Read")>
    Public Function Прочитать(Буфер As РезультатЧтенияДанных, ПозицияВБуфере As Integer, Количество As Integer) As Integer
        Return _UnderlyingStream.Read(Буфер.Буфер, ПозицияВБуфере, Количество)
    End Function

    <EnglishAliasAttribute("Size")>
    Public Function Размер() As Long
        Return _UnderlyingStream.Length
    End Function

    ''' <summary>
    ''' Очистить все типы буферов и сделать так, чтобы все данные, записанные в буфер, были записаны в базовый поток
    ''' </summary>
    <EnglishAliasAttribute("Flush")>
    Public Sub СброситьБуферы()
        ' Flush is refused on a read-only wrapper too.
        TestReadOnly()
        _UnderlyingStream.Flush()
    End Sub

    <EnglishAliasAttribute("CurrentPosition")>
    Public Function ТекущаяПозиция() As Long
        Return _UnderlyingStream.Position
    End Function

    <EnglishAliasAttribute("SetSize")>
    Public Sub УстановитьРазмер(НовыйРазмер As Long)
        ' Resizing counts as a write, so a read-only wrapper refuses it before the wrapped stream
        ' is touched.
        TestReadOnly()
        _UnderlyingStream.SetLength(НовыйРазмер)
    End Sub

    ''' <summary>
    ''' Записать последовательность байтов в текущий поток и
    '''  продвигает вперед текущую позицию в этом потоке на
    '''  на количество записанных байтов
    ''' </summary>
    ''' <param name="Буфер">Массив байтов. Эта процедура копирует `` количество байтов из ``смещения на текущий поток</param>
    ''' <param name="ПозицияВБуфере">Отсчет байтов (начинающийся с 0), чтобы начать копирование байтов из поток</param>
    ''' <param name="Количество">Количество байтов, которое будет записано в текущем потоке.</param>
    <EnglishAliasAttribute("Write")>
    Public Sub Записать(Буфер As БуферДвоичныхДанных, ПозицияВБуфере As Integer, Количество As Integer)
        TestReadOnly()
        _UnderlyingStream.Write(Буфер.Буфер, ПозицияВБуфере, Количество)
    End Sub

    <EnglishAliasAttribute("Write")>
    Public Sub Записать(Буфер As ДвоичныеДанные, ПозицияВБуфере As Integer, Количество As Integer)
        TestReadOnly()
        _UnderlyingStream.Write(Буфер.Буфер, ПозицияВБуфере, Количество)
    End Sub

    <EnglishAliasAttribute("Write")>
    Public Sub Записать(Буфер As РезультатЧтенияДанных, ПозицияВБуфере As Integer, Количество As Integer)
        TestReadOnly()
        _UnderlyingStream.Write(Буфер.Буфер, ПозицияВБуфере, Количество)
    End Sub

    '''<exclude /> 
    ''' <summary>
    ''' Получить исходный поток
    ''' </summary>
    ''' <returns>Исходный поток</returns>
    Public Function GetStream() As Stream
        Return _UnderlyingStream
    End Function

    ''' <exclude /> 
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Disposing the wrapper ends the wrapped stream's life as well, so the stream is not left
        ' open for whoever created it.
        _UnderlyingStream.Close()
        _UnderlyingStream.Dispose()
    End Sub

    ''' <summary>
    ''' Stream.Close (also from a StreamReader or StreamWriter) closes the wrapped stream too.
    ''' </summary>
    Public Overrides Sub Close()
        _UnderlyingStream.Close()
        MyBase.Close()
    End Sub

    ''' <exclude /> 
    Public Overrides Sub Flush()
        TestReadOnly()
        _UnderlyingStream.Flush()
    End Sub

    ''' <exclude /> 
    Public Overrides Function Seek(offset As Long, origin As SeekOrigin) As Long
        Return _UnderlyingStream.Seek(offset, origin)
    End Function

    ''' <exclude /> 
    Public Overrides Sub SetLength(value As Long)
        TestReadOnly()
        _UnderlyingStream.SetLength(value)
    End Sub

    ''' <exclude /> 
    Public Overrides Function Read(buffer() As Byte, offset As Integer, count As Integer) As Integer
        Return _UnderlyingStream.Read(buffer, offset, count)
    End Function

    ''' <exclude /> 
    Public Overrides Sub Write(buffer() As Byte, offset As Integer, count As Integer)
        TestReadOnly()
        _UnderlyingStream.Write(buffer, offset, count)
    End Sub

    ''' <summary>
    ''' Проверить можно ли писать в поток
    ''' </summary>
    Private Sub TestReadOnly()
        ' This runs before every write, flush and resize, so a read-only wrapper never forwards
        ' them. It throws a plain Exception, not NotSupportedException.
        If Not ДоступнаЗапись Then Throw New Exception("Поток открыт только для чтения.")
    End Sub
End Class

''' <summary>
''' Поток в памяти
''' </summary>
<PerfolentaType, EnglishAliasAttribute("MemoryStream")>
Public Class ПотокВПамяти
    Inherits MemoryStream
    ''' <summary>
    ''' This is True only when the stream was built from a БуферДвоичныхДанных that is not
    ''' read-only. In that case closing copies the bytes out instead of returning the shared array.
    ''' </summary>
    Private ReadOnly _shouldBeCopiedOnClose As Boolean = False
    Public Sub New()
    End Sub

    Public Sub New(Буфер As ДвоичныеДанные)
        MyBase.New(Буфер.Буфер)
    End Sub

    Public Sub New(Буфер As БуферДвоичныхДанных)
        MyBase.New(Буфер.Буфер)
        _shouldBeCopiedOnClose = Not Буфер.ТолькоЧтение
    End Sub

    Public Sub New(Буфер As РезультатЧтенияДанных)
        MyBase.New(Буфер.Буфер)
    End Sub

    Public Sub New(НачальнаяЕмкость As Integer)
        MyBase.New(НачальнаяЕмкость)
    End Sub

    Public Sub New(МассивБайтов() As Byte, Optional НачальнаяПозиция As Integer = 0, Optional Количество As Integer = -1,
                   Optional ДоступенДляЗаписи As Boolean = False)
        ' A negative Количество takes the rest of the array, so a 10-byte array from position 2
        ' gives a count of 8. ДоступенДляЗаписи defaults to False, which makes the stream read-only.
        MyBase.New(МассивБайтов, НачальнаяПозиция, If(Количество < 0, МассивБайтов.Length - НачальнаяПозиция, Количество), ДоступенДляЗаписи)
    End Sub

#Region "Свойства"

    <EnglishAliasAttribute("CanWrite")>
    Public Overloads ReadOnly Property ДоступнаЗапись As Boolean
        Get
            Return CanWrite
        End Get
    End Property

    <EnglishAliasAttribute("CanSeek")>
    Public Overloads ReadOnly Property ДоступноИзменениеПозиции As Boolean
        Get
            Return CanSeek
        End Get
    End Property

    ''' <summary>
    ''' Можно ли прочитать этот поток
    ''' </summary>
    <EnglishAliasAttribute("CanRead")>
    Public Overloads ReadOnly Property ДоступноЧтение As Boolean
        Get
            Return CanRead
        End Get
    End Property

#End Region


    <EnglishAliasAttribute("Close")>
    Public Overloads Sub Закрыть()
        Me.Close()
    End Sub

#Region "Запись и чтение"

    ''' <summary>
    ''' Запись данных в поток
    ''' </summary>
    ''' <param name="Буфер">Буфер, из которого записываются данные</param>
    ''' <param name="ПозицияВБуфере">Начальная позиция в буфере</param>
    ''' <param name="Количество">Количество байтов для записи</param>
    ''' <exception cref="ArgumentNullException">Output Байтовый буфер</exception>
    ''' <exception cref="ArgumentOutOfRangeException">or Input Negative Indexs and counts</exception>
    ''' <exception cref="NotSupportedException">Input or Output Operation is not supported</exception>
    <EnglishAliasAttribute("Write")>
    Public Overloads Sub Записать(Буфер As БуферДвоичныхДанных, ПозицияВБуфере As Integer, Количество As Integer)
        Write(Буфер.Буфер, ПозицияВБуфере, Количество)
    End Sub

    <EnglishAliasAttribute("Write")>
    Public Overloads Sub Записать(Буфер As ДвоичныеДанные, ПозицияВБуфере As Integer, Количество As Integer)
        Write(Буфер.Буфер, ПозицияВБуфере, Количество)
    End Sub

    <EnglishAliasAttribute("Write")>
    Public Overloads Sub Записать(Буфер As РезультатЧтенияДанных, ПозицияВБуфере As Integer, Количество As Integer)
        Write(Буфер.Буфер, ПозицияВБуфере, Количество)
    End Sub

    <EnglishAliasAttribute("CopyTo")>
    Public Overloads Sub КопироватьВ(ПотокДляЗаписи As Stream, Optional Количество As Integer = 0)
        If Количество = 0 Then
            Me.CopyTo(ПотокДляЗаписи)
        Else
            ' The second argument is the CopyTo buffer size, not a byte count. The copy always
            ' runs from the current position to the end.
            Me.CopyTo(ПотокДляЗаписи, Количество)
        End If
    End Sub

    <EnglishAliasAttribute("Seek")>
    Public Overloads Function Перейти(Смещение As Long, Optional НачальнаяПозицияВПотоке As ПозицияВПотоке = ПозицияВПотоке.Начало) As Long
        Dim SeekPos As SeekOrigin
        Select Case НачальнаяПозицияВПотоке
            Case ПозицияВПотоке.Конец
                SeekPos = SeekOrigin.End
            Case ПозицияВПотоке.Текущая
                SeekPos = SeekOrigin.Current
            Case Else
                SeekPos = SeekOrigin.Begin
        End Select
        Return Seek(Смещение, SeekPos)
    End Function

    <EnglishAliasAttribute("GetReadonlyStream")>
    Public Overloads Function ПолучитьПотокТолькоДляЧтения() As Поток
        ' This wraps this stream itself, so the position is shared and closing the wrapper closes
        ' this memory stream.
        Return New Поток(Me, True)
    End Function

    ''' <summary>
    ''' Прочитать последовательность байтов из текущего потока и продвинуть текущую позицию в потоке
    '''  на количество прочитанных байтов.
    ''' </summary>
    ''' <param name="Буфер">Массив байтов. При возвращении этого метода содержит указанный массив
    '''  байтов со значениями между offset и (offset + count - 1) заменены на
    '''  байтов, прочитанных из текущего источника.</param>
    ''' <param name="ПозицияВБуфере">Начальный отсчет байтов для переноса из буфера из текущего потока.</param>
    ''' <param name="Количество">Максимальное количество байтов, которые будут прочитаны из текущего  потока.</param>
    ''' <returns>
    ''' Общее количество прочитанных из буфера байтов. Количество прочитанных байтов
    '''   может быть меньше чем количество запрошенных байтов, если у нет столько много байтов
    '''   в потоке или может быть ноль (0), если достигли конца потока.
    ''' </returns>
    <EnglishAliasAttribute("Read")>
    Public Overloads Function Прочитать(Буфер As БуферДвоичныхДанных, ПозицияВБуфере As Integer, Количество As Integer) As Integer
        Return Read(Буфер.Буфер, ПозицияВБуфере, Количество)
    End Function


    <EnglishAliasAttribute("Read")>
    Public Overloads Function Прочитать(Буфер As ДвоичныеДанные, ПозицияВБуфере As Integer, Количество As Integer) As Integer
        Return Read(Буфер.Буфер, ПозицияВБуфере, Количество)
    End Function

    <EnglishAliasAttribute("Read")>
    Public Overloads Function Прочитать(Буфер As РезультатЧтенияДанных, ПозицияВБуфере As Integer, Количество As Integer) As Integer
        Return Read(Буфер.Буфер, ПозицияВБуфере, Количество)
    End Function

#End Region

    <EnglishAliasAttribute("Size")>
    Public Overloads Function Размер() As Long
        Return Length
    End Function


    ''' <summary>
    ''' Очистить все типы буферов
    ''' </summary>
    <EnglishAliasAttribute("Flush")>
    Public Overloads Sub СброситьБуферы()
        Flush()
    End Sub

    <EnglishAliasAttribute("CurrentPosition")>
    Public Overloads Function ТекущаяПозиция() As Long
        Return Position
    End Function

    <EnglishAliasAttribute("SetSize")>
    Public Overloads Sub УстановитьРазмер(НовыйРазмер As Long)
        SetLength(НовыйРазмер)
    End Sub

    ''' <summary>
    ''' Закрыть поток и получить его содержимое как двоичные данные
    ''' </summary>
    <EnglishAliasAttribute("CloseAndGetBinaryData")>
    Public Function ЗакрытьИПолучитьДвоичныеДанные() As ДвоичныеДанные
        Dim data As Byte()
        If _shouldBeCopiedOnClose Then
            ' значит данные были созданы вручную и надо делать копию
            Position = 0
            ' New Byte(n) has n + 1 elements, so a Length of 5 gives indices 0 through 4, and a
            ' Length of 0 gives an empty array.
            data = New Byte(CInt(Length - 1)) {}
            ' A MemoryStream read returns every available byte in one call, so after rewinding to
            ' position 0 a single Read fills the whole copy.
            Read(data, 0, data.Length)
        Else
            ' TryGetBuffer gives the backing array itself, which can be longer than Length. With a
            ' capacity of 256 and a Length of 100, ToArray trims the result to 100 bytes. When the
            ' two match, the result shares the array with no copy. A stream over an existing array
            ' hides its buffer, and then ToArray copies it.
            Dim seg As ArraySegment(Of Byte)
            data = If(TryGetBuffer(seg), seg.Array, ToArray())
            If data.Length <> Length Then data = ToArray()
        End If
        ' The bytes are gathered before closing because Read throws once the stream is closed.
        Me.Close()
        Return New ДвоичныеДанные(data)
    End Function

End Class
