' Wraps one FileDB container file as a store of named entries, with overloads to extract to a
' file, read into a stream or reader object, write from a file, stream or writer object, delete,
' find, test for existence, list and shrink. Each storage operation branches on the exclusive flag
' fixed at construction. When it is set, every call goes through the single FileDB instance opened
' in the constructor and held in m_FileDB until Dispose. When it is clear, calls use FileDB's
' shared methods with the stored container path, or a short-lived FileDB inside a Using block. The
' open mode is checked at the top of each operation, and found entries come back as
' ЭлементХранилищаФайлов copies through that class's widening conversion from EntryInfo.
Imports Numeria.IO

<PerfolentaType> <EnglishAlias("FilesStorage")>
Public NotInheritable Class ХранилищеФайлов : Implements IDisposable

    ''' <summary>
    ''' Open container handle, assigned only in exclusive mode; it is Nothing in the other mode and
    ''' after Dispose, so non-exclusive branches must never use it.
    ''' </summary>
    Private m_FileDB As FileDB
    ''' <summary>
    ''' Set once in the constructor and never changed, so for the object's whole life it decides
    ''' between the held m_FileDB and the path-based shared FileDB calls.
    ''' </summary>
    Private _Монопольно As Boolean
    Private _ПолноеИмяФайлаХранилища As String
    ''' <summary>
    ''' Compared at the start of every storage operation to refuse reads on a write-only store,
    ''' writes on a read-only one, and shrinking unless both directions are allowed.
    ''' </summary>
    Private _РежимОткрытияФайла As РежимыОткрытияФайла
    ''' <summary>
    ''' Defaults to the platform directory separator as a one-character string, for example "\" on
    ''' Windows and "/" on Unix-like systems.
    ''' </summary>
    Public Property РазделительПутиВнутр As String = IO.Path.DirectorySeparatorChar.ToString

    ''' <summary>
    ''' In exclusive mode the container is opened here and kept open; otherwise only its file is
    ''' ensured to exist, because each later call works from the stored path.
    ''' </summary>
    Public Sub New(ПолноеИмяФайлаХранилища As String, Optional РежимОткрытияФайла As РежимыОткрытияФайла = РежимыОткрытияФайла.ЧтениеИЗапись _
      , Optional ByVal Монопольно As Boolean = False)
        _ПолноеИмяФайлаХранилища = ПолноеИмяФайлаХранилища
        _РежимОткрытияФайла = РежимОткрытияФайла
        _Монопольно = Монопольно

        Try
            ' The open mode is cast straight to IO.FileAccess, which converts by underlying value,
            ' so the members of РежимыОткрытияФайла must keep numeric values that line up with
            ' FileAccess.
            If _Монопольно Then
                ' Создаём экземпляр объекта, который будет управлять файлом-хранилищем, т.е. открываем его.
                ' Устанавливаем его в монопольное использование.
                m_FileDB = New FileDB(_ПолноеИмяФайлаХранилища, CType(РежимОткрытияФайла, IO.FileAccess))
            Else
                ' Создаём файл хранилища, если его не существует.
                Call FileDB.CreateEmptyFile(_ПолноеИмяФайлаХранилища, True)
            End If

        Catch ex As Exception
            ' A failure from either branch is rethrown as a plain Exception whose message is a
            ' fixed prefix plus the original message; the original exception object is not
            ' attached.
            Throw New Exception("Ошибка открытия файла-хранилища: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Извлечь элемент из хранилища.
    ''' </summary>
    <EnglishAlias("Extract")>
    Public Function Извлечь(ПолноеИмяФайлаВнутр As String, ПолноеИмяФайлаПриемника As String) As ЭлементХранилищаФайлов
        ' Only a write-only store is refused here; read-only and read-write both pass.
        If _РежимОткрытияФайла = РежимыОткрытияФайла.Запись Then Throw New Exception("Хранилище файлов открыто только для записи.")

        ' The entry is looked up by name first and the ID from the found entry is used for the
        ' read, so a name with no entry never reaches Read.
        Dim e As EntryInfo = Nothing
        If _Монопольно Then
            ' Если работаем монопольно с файлом-хранилищем...
            e = m_FileDB.FindFile(ПолноеИмяФайлаВнутр)
            If e IsNot Nothing Then
                Извлечь = m_FileDB.Read(e.ID, ПолноеИмяФайлаПриемника)
            Else
                ' Jumps past the normal exit to the shared not-found throw at the end.
                GoTo NotFound
            End If
        Else
            ' Если мы только делаем вид.
            e = FileDB.FindFile(_ПолноеИмяФайлаХранилища, ПолноеИмяФайлаВнутр)
            If e IsNot Nothing Then
                Извлечь = FileDB.Read(_ПолноеИмяФайлаХранилища, e.ID, ПолноеИмяФайлаПриемника)
            Else
                GoTo NotFound
            End If
        End If

        ' Needed so that a successful read does not fall through into the NotFound label and throw
        ' anyway.
        Exit Function
NotFound:
        Throw New Exception("Файл не найден.")

    End Function

    ''' <summary>
    ''' Извлечь элемент из хранилища.
    ''' </summary>
    <EnglishAlias("Extract")>
    Public Function Извлечь(Идентификатор As УникальныйИдентификатор, ПолноеИмяФайлаПриемника As String) As ЭлементХранилищаФайлов
        ' No lookup is done in the by-ID overloads, so an unknown ID is handled however
        ' FileDB.Read handles it.
        If _РежимОткрытияФайла = РежимыОткрытияФайла.Запись Then Throw New Exception("Хранилище файлов открыто только для записи.")

        If _Монопольно Then
            Return m_FileDB.Read(Идентификатор, ПолноеИмяФайлаПриемника)
        Else
            Return FileDB.Read(_ПолноеИмяФайлаХранилища, Идентификатор, ПолноеИмяФайлаПриемника)
        End If

    End Function


    ''' <summary>
    ''' Читать элемент из хранилища.
    ''' </summary>
    <EnglishAlias("Read")>
    Public Function Прочитать(ПолноеИмяФайлаВнутр As String, ПотокПриемник As IO.Stream) As ЭлементХранилищаФайлов
        ' Same name-then-ID lookup as the extracting overload, but the content goes into the
        ' caller's stream, which this method neither opens nor closes.
        If _РежимОткрытияФайла = РежимыОткрытияФайла.Запись Then Throw New Exception("Хранилище файлов открыто только для записи.")

        Dim e As EntryInfo = Nothing
        If _Монопольно Then
            ' Если работаем монопольно с файлом-хранилищем...
            e = m_FileDB.FindFile(ПолноеИмяФайлаВнутр)
            If e IsNot Nothing Then
                Прочитать = m_FileDB.Read(e.ID, ПотокПриемник)
            Else
                GoTo NotFound
            End If
        Else
            ' Если мы только делаем вид.
            e = FileDB.FindFile(_ПолноеИмяФайлаХранилища, ПолноеИмяФайлаВнутр)
            If e IsNot Nothing Then
                Прочитать = FileDB.Read(_ПолноеИмяФайлаХранилища, e.ID, ПотокПриемник)
            Else
                GoTo NotFound
            End If
        End If

        Exit Function
NotFound:
        Throw New Exception("Файл не найден.")

    End Function

    ''' <summary>
    ''' Читать элемент из хранилища.
    ''' </summary>
    <EnglishAlias("Read")>
    Public Function Прочитать(Идентификатор As УникальныйИдентификатор, ПотокПриемник As IO.Stream) As ЭлементХранилищаФайлов
        If _РежимОткрытияФайла = РежимыОткрытияФайла.Запись Then Throw New Exception("Хранилище файлов открыто только для записи.")

        If _Монопольно Then
            Return m_FileDB.Read(Идентификатор, ПотокПриемник)
        Else
            Return FileDB.Read(_ПолноеИмяФайлаХранилища, Идентификатор, ПотокПриемник)
        End If

    End Function

    ''' <summary>
    ''' Читать элемент из хранилища.
    ''' </summary>
    <EnglishAlias("Read")>
    Public Sub Прочитать(ПолноеИмяФайлаВнутр As String, ОбъектПриемник As ИПрочитатьИзПотока)
        ' For reader objects the content is handed over as a stream from OpenRead, and the object
        ' reads it itself within this call.
        If _РежимОткрытияФайла = РежимыОткрытияФайла.Запись Then Throw New Exception("Хранилище файлов открыто только для записи.")

        If _Монопольно Then
            ' Если работаем монопольно с файлом-хранилищем...
            Dim e As EntryInfo = m_FileDB.FindFile(ПолноеИмяФайлаВнутр)
            If e IsNot Nothing Then
                ОбъектПриемник.ПрочитатьИзПотока(m_FileDB.OpenRead(e.ID), True)
                ' Returns at once on success; reaching the throw at the end means no entry had
                ' that name.
                Exit Sub
            End If
        Else
            ' Если мы только делаем вид.
            Dim e As EntryInfo = FileDB.FindFile(_ПолноеИмяФайлаХранилища, ПолноеИмяФайлаВнутр)
            If e IsNot Nothing Then
                ' After the shared lookup the container is opened again, read-only, and the Using
                ' block closes it as soon as ПрочитатьИзПотока returns, so the reader must finish
                ' with the stream inside that call.
                Using fdb As New FileDB(_ПолноеИмяФайлаХранилища, IO.FileAccess.Read)
                    ОбъектПриемник.ПрочитатьИзПотока(fdb.OpenRead(e.ID), True)
                End Using
                Exit Sub
            End If
        End If

        Throw New Exception("Файл не найден.")

    End Sub

    ''' <summary>
    ''' Читать элемент из хранилища.
    ''' </summary>
    <EnglishAlias("Read")>
    Public Sub Прочитать(Идентификатор As УникальныйИдентификатор, ОбъектПриемник As ИПрочитатьИзПотока)
        If _РежимОткрытияФайла = РежимыОткрытияФайла.Запись Then Throw New Exception("Хранилище файлов открыто только для записи.")

        If _Монопольно Then
            ОбъектПриемник.ПрочитатьИзПотока(m_FileDB.OpenRead(Идентификатор), True)
        Else
            ' OpenRead is called on an instance, so a temporary read-only FileDB is opened just
            ' for the duration of the reader's call.
            Using fdb As New FileDB(_ПолноеИмяФайлаХранилища, IO.FileAccess.Read)
                ОбъектПриемник.ПрочитатьИзПотока(fdb.OpenRead(Идентификатор), True)
            End Using
        End If

    End Sub

    ''' <summary>
    ''' Записать элемент в хранилище.
    ''' </summary>
    <EnglishAlias("Write")>
    Public Function Записать(ПолноеИмяФайлаИсточника As String, Optional РежимПерезаписиСуществующих As РежимыПерезаписиСуществующих = РежимыПерезаписиСуществующих.Перезаписать) As ЭлементХранилищаФайлов
        ' Only a read-only store is refused here; write-only and read-write both pass.
        If _РежимОткрытияФайла = РежимыОткрытияФайла.Чтение Then Throw New Exception("Хранилище файлов открыто только для чтения.")

        ' Overwrite policy, the same in both branches: in Записать mode no existence check is made
        ' at all; otherwise, if the entry exists, НеПерезаписывать returns Nothing with the store
        ' unchanged, ВызватьИсключение throws, and any other mode, including the default
        ' Перезаписать, deletes the old entry and then stores the new one.
        If _Монопольно Then
            ' Если работаем монопольно с файлом-хранилищем...
            If РежимПерезаписиСуществующих <> РежимыПерезаписиСуществующих.Записать Then
                ' In this overload the entry name looked up is the source path exactly as passed,
                ' since Store below receives only that path.
                Dim e As EntryInfo = m_FileDB.FindFile(ПолноеИмяФайлаИсточника)
                If e IsNot Nothing Then
                    If РежимПерезаписиСуществующих = РежимыПерезаписиСуществующих.НеПерезаписывать Then
                        ' Nothing tells the caller that the existing entry was kept and nothing
                        ' was written.
                        Return Nothing
                    ElseIf РежимПерезаписиСуществующих = РежимыПерезаписиСуществующих.ВызватьИсключение Then
                        Throw New Exception("Файл уже существует.")
                    Else
                        ' Файл существует, но мы его пересохраняем.
                        ' Сначала удаляем существующий файл.
                        m_FileDB.Delete(e.ID)
                    End If
                End If
            End If
            Записать = m_FileDB.Store(ПолноеИмяФайлаИсточника)
        Else
            ' Если мы только делаем вид.
            If РежимПерезаписиСуществующих <> РежимыПерезаписиСуществующих.Записать Then
                ' Same policy as the exclusive branch, with the lookup, the delete and the store
                ' each given the container path separately.
                Dim e As EntryInfo = FileDB.FindFile(_ПолноеИмяФайлаХранилища, ПолноеИмяФайлаИсточника)
                If e IsNot Nothing Then
                    If РежимПерезаписиСуществующих = РежимыПерезаписиСуществующих.НеПерезаписывать Then
                        Return Nothing
                    ElseIf РежимПерезаписиСуществующих = РежимыПерезаписиСуществующих.ВызватьИсключение Then
                        Throw New Exception("Файл уже существует.")
                    Else
                        ' Файл существует, но мы его пересохраняем.
                        ' Сначала удаляем существующий файл.
                        FileDB.Delete(_ПолноеИмяФайлаХранилища, e.ID)
                    End If
                End If
            End If
            Записать = FileDB.Store(_ПолноеИмяФайлаХранилища, ПолноеИмяФайлаИсточника)
        End If

    End Function

    ''' <summary>
    ''' Записать элемент в хранилище.
    ''' </summary>
    <EnglishAlias("Write")>
    Public Function Записать(ПолноеИмяФайлаВнутр As String, ПолноеИмяФайлаИсточника As String, Optional РежимПерезаписиСуществующих As РежимыПерезаписиСуществующих = РежимыПерезаписиСуществующих.Перезаписать) As ЭлементХранилищаФайлов
        If _РежимОткрытияФайла = РежимыОткрытияФайла.Чтение Then Throw New Exception("Хранилище файлов открыто только для чтения.")

        If _Монопольно Then
            ' Если работаем монопольно с файлом-хранилищем...
            If РежимПерезаписиСуществующих <> РежимыПерезаписиСуществующих.Записать Then
                ' Here the inner entry name is separate from the source file's path, so a disk
                ' file can be stored under any inner name.
                Dim e As EntryInfo = m_FileDB.FindFile(ПолноеИмяФайлаВнутр)
                If e IsNot Nothing Then
                    If РежимПерезаписиСуществующих = РежимыПерезаписиСуществующих.НеПерезаписывать Then
                        Return Nothing
                    ElseIf РежимПерезаписиСуществующих = РежимыПерезаписиСуществующих.ВызватьИсключение Then
                        Throw New Exception("Файл уже существует.")
                    Else
                        ' Файл существует, но мы его пересохраняем.
                        ' Сначала удаляем существующий файл.
                        m_FileDB.Delete(e.ID)
                    End If
                End If
            End If
            ' FileMode.Open with read access throws if the source file does not exist; the Using
            ' block closes the source once Store returns.
            Using fileStream = New IO.FileStream(ПолноеИмяФайлаИсточника, IO.FileMode.Open, IO.FileAccess.Read)
                Записать = m_FileDB.Store(ПолноеИмяФайлаВнутр, fileStream)
            End Using
        Else
            ' Если мы только делаем вид.
            If РежимПерезаписиСуществующих <> РежимыПерезаписиСуществующих.Записать Then
                Dim e As EntryInfo = FileDB.FindFile(_ПолноеИмяФайлаХранилища, ПолноеИмяФайлаВнутр)
                If e IsNot Nothing Then
                    If РежимПерезаписиСуществующих = РежимыПерезаписиСуществующих.НеПерезаписывать Then
                        Return Nothing
                    ElseIf РежимПерезаписиСуществующих = РежимыПерезаписиСуществующих.ВызватьИсключение Then
                        Throw New Exception("Файл уже существует.")
                    Else
                        ' Файл существует, но мы его пересохраняем.
                        ' Сначала удаляем существующий файл.
                        FileDB.Delete(_ПолноеИмяФайлаХранилища, e.ID)
                    End If
                End If
            End If
            Using fileStream = New IO.FileStream(ПолноеИмяФайлаИсточника, IO.FileMode.Open, IO.FileAccess.Read)
                Записать = FileDB.Store(_ПолноеИмяФайлаХранилища, ПолноеИмяФайлаВнутр, fileStream)
            End Using
        End If

    End Function

    ''' <summary>
    ''' Записать элемент в хранилище.
    ''' </summary>
    <EnglishAlias("Write")>
    Public Function Записать(ПолноеИмяФайлаВнутр As String, ПотокИсточник As IO.Stream, Optional РежимПерезаписиСуществующих As РежимыПерезаписиСуществующих = РежимыПерезаписиСуществующих.Перезаписать) As ЭлементХранилищаФайлов
        ' This overload neither opens nor disposes the source stream; it is passed to Store as is,
        ' and the caller keeps ownership of it.
        If _РежимОткрытияФайла = РежимыОткрытияФайла.Чтение Then Throw New Exception("Хранилище файлов открыто только для чтения.")

        If _Монопольно Then
            ' Если работаем монопольно с файлом-хранилищем...
            If РежимПерезаписиСуществующих <> РежимыПерезаписиСуществующих.Записать Then
                Dim e As EntryInfo = m_FileDB.FindFile(ПолноеИмяФайлаВнутр)
                If e IsNot Nothing Then
                    If РежимПерезаписиСуществующих = РежимыПерезаписиСуществующих.НеПерезаписывать Then
                        Return Nothing
                    ElseIf РежимПерезаписиСуществующих = РежимыПерезаписиСуществующих.ВызватьИсключение Then
                        Throw New Exception("Файл уже существует.")
                    Else
                        ' Файл существует, но мы его пересохраняем.
                        ' Сначала удаляем существующий файл.
                        m_FileDB.Delete(e.ID)
                    End If
                End If
            End If
            Записать = m_FileDB.Store(ПолноеИмяФайлаВнутр, ПотокИсточник)
        Else
            ' Если мы только делаем вид.
            If РежимПерезаписиСуществующих <> РежимыПерезаписиСуществующих.Записать Then
                Dim e As EntryInfo = FileDB.FindFile(_ПолноеИмяФайлаХранилища, ПолноеИмяФайлаВнутр)
                If e IsNot Nothing Then
                    If РежимПерезаписиСуществующих = РежимыПерезаписиСуществующих.НеПерезаписывать Then
                        Return Nothing
                    ElseIf РежимПерезаписиСуществующих = РежимыПерезаписиСуществующих.ВызватьИсключение Then
                        Throw New Exception("Файл уже существует.")
                    Else
                        ' Файл существует, но мы его пересохраняем.
                        ' Сначала удаляем существующий файл.
                        FileDB.Delete(_ПолноеИмяФайлаХранилища, e.ID)
                    End If
                End If
            End If
            Записать = FileDB.Store(_ПолноеИмяФайлаХранилища, ПолноеИмяФайлаВнутр, ПотокИсточник)
        End If

    End Function

    ''' <summary>
    ''' Записать элемент в хранилище.
    ''' </summary>
    <EnglishAlias("Write")>
    Public Function Записать(ПолноеИмяФайлаВнутр As String, ОбъектИсточник As ИЗаписатьВПоток, Optional РежимПерезаписиСуществующих As РежимыПерезаписиСуществующих = РежимыПерезаписиСуществующих.Перезаписать) As ЭлементХранилищаФайлов
        If _РежимОткрытияФайла = РежимыОткрытияФайла.Чтение Then Throw New Exception("Хранилище файлов открыто только для чтения.")

        If _Монопольно Then
            ' Если работаем монопольно с файлом-хранилищем...
            If РежимПерезаписиСуществующих <> РежимыПерезаписиСуществующих.Записать Then
                Dim e As EntryInfo = m_FileDB.FindFile(ПолноеИмяФайлаВнутр)
                If e IsNot Nothing Then
                    If РежимПерезаписиСуществующих = РежимыПерезаписиСуществующих.НеПерезаписывать Then
                        Return Nothing
                    ElseIf РежимПерезаписиСуществующих = РежимыПерезаписиСуществующих.ВызватьИсключение Then
                        Throw New Exception("Файл уже существует.")
                    Else
                        ' Файл существует, но мы его пересохраняем.
                        ' Сначала удаляем существующий файл.
                        m_FileDB.Delete(e.ID)
                    End If
                End If
            End If
            ' The entry is created with OpenWrite and filled by the object itself; the order is
            ' write, then Close, then taking FileInfo from the same stream as the result.
            Dim ПотокПриемник = m_FileDB.OpenWrite(ПолноеИмяФайлаВнутр)
            ОбъектИсточник.ЗаписатьВПоток(ПотокПриемник, True)
            ПотокПриемник.Close()
            Записать = ПотокПриемник.FileInfo
        Else
            ' Если мы только делаем вид.
            If РежимПерезаписиСуществующих <> РежимыПерезаписиСуществующих.Записать Then
                Dim e As EntryInfo = FileDB.FindFile(_ПолноеИмяФайлаХранилища, ПолноеИмяФайлаВнутр)
                If e IsNot Nothing Then
                    If РежимПерезаписиСуществующих = РежимыПерезаписиСуществующих.НеПерезаписывать Then
                        Return Nothing
                    ElseIf РежимПерезаписиСуществующих = РежимыПерезаписиСуществующих.ВызватьИсключение Then
                        Throw New Exception("Файл уже существует.")
                    Else
                        ' Файл существует, но мы его пересохраняем.
                        ' Сначала удаляем существующий файл.
                        FileDB.Delete(_ПолноеИмяФайлаХранилища, e.ID)
                    End If
                End If
            End If
            ' OpenWrite is called on an instance, so the container is opened read-write just for
            ' this write, after the shared existence check and delete have each worked through the
            ' path.
            Using fdb As New FileDB(_ПолноеИмяФайлаХранилища, IO.FileAccess.ReadWrite)
                Dim ПотокПриемник = fdb.OpenWrite(ПолноеИмяФайлаВнутр)
                ОбъектИсточник.ЗаписатьВПоток(ПотокПриемник, True)
                ПотокПриемник.Close()
                Записать = ПотокПриемник.FileInfo
            End Using
        End If

    End Function

    ''' <summary>
    ''' УДАЛИТЬ файл из хранилища.
    ''' </summary>
    <EnglishAlias("Delete")>
    Public Function Удалить(ПолноеИмяФайлаВнутр As String) As Boolean
        ' Deleting by name throws when no entry matches, whereas the by-ID overload returns
        ' whatever FileDB.Delete reports.
        If _РежимОткрытияФайла = РежимыОткрытияФайла.Чтение Then Throw New Exception("Хранилище файлов открыто только для чтения.")

        If _Монопольно Then
            ' Если работаем монопольно с файлом-хранилищем...
            Dim e As EntryInfo = m_FileDB.FindFile(ПолноеИмяФайлаВнутр)
            If e IsNot Nothing Then
                Удалить = m_FileDB.Delete(e.ID)
            Else
                GoTo NotFound
            End If
        Else
            ' Если мы только делаем вид.
            Dim e As EntryInfo = FileDB.FindFile(_ПолноеИмяФайлаХранилища, ПолноеИмяФайлаВнутр)
            If e IsNot Nothing Then
                Удалить = FileDB.Delete(_ПолноеИмяФайлаХранилища, e.ID)
            Else
                GoTo NotFound
            End If
        End If

        Exit Function
NotFound:
        Throw New Exception("Файл не найден.")

    End Function

    ''' <summary>
    ''' УДАЛИТЬ файл из хранилища.
    ''' </summary>
    <EnglishAlias("Delete")>
    Public Function Удалить(Идентификатор As УникальныйИдентификатор) As Boolean
        If _РежимОткрытияФайла = РежимыОткрытияФайла.Чтение Then Throw New Exception("Хранилище файлов открыто только для чтения.")

        If _Монопольно Then
            Return m_FileDB.Delete(Идентификатор)
        Else
            Return FileDB.Delete(_ПолноеИмяФайлаХранилища, Идентификатор)
        End If

    End Function

    ''' <summary>
    ''' Найти элемент в хранилище.
    ''' </summary>
    <EnglishAlias("Find")>
    Public Function Найти(ПолноеИмяФайлаВнутр As String) As ЭлементХранилищаФайлов
        If _РежимОткрытияФайла = РежимыОткрытияФайла.Запись Then Throw New Exception("Хранилище файлов открыто только для записи.")

        If _Монопольно Then
            ' Если работаем монопольно с файлом-хранилищем...
            Dim e = m_FileDB.FindFile(ПолноеИмяФайлаВнутр)
            ' The explicit Nothing check matters: returning e goes through the widening
            ' conversion, whose constructor reads e.FullFileName and would throw on Nothing.
            If e Is Nothing Then
                Return Nothing
            Else
                Return e
            End If
        Else
            ' Если мы только делаем вид.
            Dim e = FileDB.FindFile(_ПолноеИмяФайлаХранилища, ПолноеИмяФайлаВнутр)
            If e Is Nothing Then
                Return Nothing
            Else
                Return e
            End If
        End If

    End Function

    ''' <summary>
    ''' Найти элемент в хранилище.
    ''' </summary>
    <EnglishAlias("Find")>
    Public Function Найти(Идентификатор As УникальныйИдентификатор) As ЭлементХранилищаФайлов
        ' Lookup by ID uses Search rather than FindFile, with the same Nothing guard before
        ' conversion.
        If _РежимОткрытияФайла = РежимыОткрытияФайла.Запись Then Throw New Exception("Хранилище файлов открыто только для записи.")

        If _Монопольно Then
            ' Если работаем монопольно с файлом-хранилищем...
            Dim e = m_FileDB.Search(Идентификатор)
            If e Is Nothing Then
                Return Nothing
            Else
                Return e
            End If
        Else
            ' Если мы только делаем вид.
            Dim e = FileDB.Search(_ПолноеИмяФайлаХранилища, Идентификатор)
            If e Is Nothing Then
                Return Nothing
            Else
                Return e
            End If
        End If

    End Function

    ''' <summary>
    ''' Проверить, существует ли элемент в хранилище.
    ''' </summary>
    <EnglishAlias("Exists")>
    Public Function Существует(ПолноеИмяФайлаВнутр As String) As Boolean
        ' The mode check sits outside the Try, so a write-only store still throws; any error
        ' inside the Try, from opening the container or from the lookup, is swallowed and reported
        ' as False.
        If _РежимОткрытияФайла = РежимыОткрытияФайла.Запись Then Throw New Exception("Хранилище файлов открыто только для записи.")

        Try
            If _Монопольно Then
                ' Если работаем монопольно с файлом-хранилищем...
                Return m_FileDB.FileExist(ПолноеИмяФайлаВнутр)
            Else
                ' Если мы только делаем вид.
                Return FileDB.FileExist(_ПолноеИмяФайлаХранилища, ПолноеИмяФайлаВнутр)
            End If
        Catch
        End Try

        ' Reached only when the lookup above threw.
        Return False

    End Function

    ''' <summary>
    ''' Проверить, существует ли элемент в хранилище.
    ''' </summary>
    <EnglishAlias("Exists")>
    Public Function Существует(Идентификатор As УникальныйИдентификатор) As Boolean
        If _РежимОткрытияФайла = РежимыОткрытияФайла.Запись Then Throw New Exception("Хранилище файлов открыто только для записи.")

        Try
            ' An ID exists when Search returns an entry for it.
            If _Монопольно Then
                ' Если работаем монопольно с файлом-хранилищем...
                Return (m_FileDB.Search(Идентификатор) IsNot Nothing)
            Else
                ' Если мы только делаем вид.
                Return (FileDB.Search(_ПолноеИмяФайлаХранилища, Идентификатор) IsNot Nothing)
            End If
        Catch
        End Try

        Return False

    End Function

    ''' <summary>
    ''' Выбрать элементы из хранилища.
    ''' </summary>
    <EnglishAlias("GetFiles")>
    Public Function ВыбратьФайлы() As ЭлементХранилищаФайлов()
        ' Lists every entry with the mask "*". A call to ВыбратьФайлы with no arguments binds to
        ' this overload, because VB prefers the candidate that needs no optional parameters.
        If _РежимОткрытияФайла = РежимыОткрытияФайла.Запись Then Throw New Exception("Хранилище файлов открыто только для записи.")


        Dim filesList As List(Of EntryInfo) = Nothing
        If _Монопольно Then
            ' Если работаем монопольно с файлом-хранилищем...
            filesList = m_FileDB.ListFilesByMask("*")
        Else
            ' Если мы только делаем вид.
            filesList = Numeria.IO.FileDB.ListFilesByMask(_ПолноеИмяФайлаХранилища, "*")
        End If

        ' For an empty list Count - 1 is -1, which declares a zero-length array, so no special
        ' case is needed; each element is converted by the widening operator on assignment.
        Dim l(filesList.Count - 1) As ЭлементХранилищаФайлов
        For i = 0 To filesList.Count - 1
            l(i) = filesList(i)
        Next

        Return l

    End Function

    ''' <summary>
    ''' Выбрать элементы из хранилища.
    ''' </summary>
    <EnglishAlias("GetFiles")>
    Public Function ВыбратьФайлы(Optional ПрефиксПолногоИмениВнутр As String = Nothing, Optional ByVal Маска As String = "*") As ЭлементХранилищаФайлов()
        ' The mask is applied by FileDB first, and the prefix filter then runs over those results
        ' only.
        If _РежимОткрытияФайла = РежимыОткрытияФайла.Запись Then Throw New Exception("Хранилище файлов открыто только для записи.")

        Dim files As List(Of EntryInfo) = Nothing

        If _Монопольно Then
            ' Если работаем монопольно с файлом-хранилищем...
            files = m_FileDB.ListFilesByMask(Маска)
        Else
            ' Если мы только делаем вид.
            files = Numeria.IO.FileDB.ListFilesByMask(_ПолноеИмяФайлаХранилища, Маска)
        End If

        ' Returns a new empty array rather than Nothing when nothing matches the mask.
        If files.Count = 0 Then
            Return New ЭлементХранилищаФайлов() {}
        ElseIf ПрефиксПолногоИмениВнутр = "" OrElse ПрефиксПолногоИмениВнутр Is Nothing Then
            Dim l(files.Count - 1) As ЭлементХранилищаФайлов
            For i = 0 To files.Count - 1
                l(i) = files(i)
            Next
            Return l
        Else
            ПрефиксПолногоИмениВнутр = ПрефиксПолногоИмениВнутр.ToLower
            Dim l As New List(Of ЭлементХранилищаФайлов)
            For i = 0 To files.Count - 1
                With files(i)
                    ' IndexOf from position 0 returning 0 means the name starts with the prefix.
                    ' Example: prefix "Docs/" becomes "docs/"; "DOCS/a.txt" lowers to "docs/a.txt"
                    ' and matches at 0, so it is kept, while "old/docs/b.txt" matches at 4 and is
                    ' dropped.
                    If .FullFileName.ToLower.IndexOf(ПрефиксПолногоИмениВнутр, 0) = 0 Then l.Add(files(i))
                End With
            Next
            Return l.ToArray
        End If
    End Function

    ''' <summary>
    ''' Выполняет очистку данных в файле-хранилище (FileDB). Файл хранилища должен быть открыт на запись.
    ''' </summary>
    <EnglishAlias("Shrink")>
    Public Sub Сжать()
        ' Shrinking needs both read and write, so it is refused in either single-direction mode.
        If _РежимОткрытияФайла <> РежимыОткрытияФайла.ЧтениеИЗапись Then Throw New Exception("Хранилище файлов не открыто для одновременного чтения и записи.")

        If _Монопольно Then
            ' Если работаем монопольно с файлом-хранилищем...
            m_FileDB.Shrink()
        Else
            ' Если мы только делаем вид.
            FileDB.Shrink(_ПолноеИмяФайлаХранилища)
        End If

    End Sub

#Region "IDisposable Support"
    ' Чтобы обнаружить избыточные вызовы

    Private disposedValue As Boolean ' Для определения избыточных вызовов

    ''' <summary>
    ''' Only exclusive mode holds a container handle, so in the other mode there is nothing to
    ''' release. disposedValue makes repeated calls do nothing, and clearing m_FileDB means a later
    ''' exclusive-mode operation fails on Nothing instead of using a closed handle.
    ''' </summary>
    Protected Sub Dispose(disposing As Boolean)
        If Not disposedValue Then
            ' Both public entry points pass True, so this branch runs on the first call from
            ' either one.
            If disposing Then
                If m_FileDB IsNot Nothing Then
                    m_FileDB.Dispose()
                    m_FileDB = Nothing
                End If
            End If

        End If
        disposedValue = True
    End Sub

    ' Добавлен этот код Visual Basic для правильной реализации шаблона высвобождаемого класса.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Не изменяйте этот код. Разместите код очистки выше в Dispose(disposing As Boolean).
        Dispose(True)
    End Sub

    ''' <summary>
    ''' Public alias that makes the same Dispose(True) call under another name; calling both is
    ''' harmless because of disposedValue.
    ''' </summary>
    <EnglishAlias("Dispose")>
    Public Sub Завершитель()
        ' Не изменяйте этот код. Разместите код очистки выше в Dispose(disposing As Boolean).
        Dispose(True)
    End Sub

#End Region

End Class

#Region "Элемент хранилища"
''' <summary>
''' Read-only copy of an entry's full name, file name, length, ID and MIME type, taken when the
''' object is created; later changes in the store are not reflected in it.
''' </summary>
Public Class ЭлементХранилищаФайлов

    Private _ПолноеИмя As String
    Private _Имя As String
    Private _ДлинаФайла As UInt32
    Private _Идентификатор As УникальныйИдентификатор
    Private _Mime As String

    ''' <summary>
    ''' Friend, so outside code gets instances only through the widening conversion or from
    ''' ХранилищеФайлов results.
    ''' </summary>
    Friend Sub New(ByVal Значение As Numeria.IO.EntryInfo)
        _ПолноеИмя = Значение.FullFileName
        _Имя = Значение.FileName
        _ДлинаФайла = Значение.FileLength
        _Идентификатор = Значение.ID
        _Mime = Значение.MimeType
    End Sub

    Public ReadOnly Property ПолноеИмя() As String
        Get
            Return _ПолноеИмя
        End Get
    End Property

    Public ReadOnly Property Имя() As String
        Get
            Return _Имя
        End Get
    End Property

    Public ReadOnly Property ДлинаФайла() As UInt32
        Get
            Return _ДлинаФайла
        End Get
    End Property

    Public ReadOnly Property Идентификатор() As УникальныйИдентификатор
        Get
            Return _Идентификатор
        End Get
    End Property

    Public ReadOnly Property Mime() As String
        Get
            Return _Mime
        End Get
    End Property

    ''' <summary>
    ''' Widening lets the storage methods return EntryInfo values, and assign list elements,
    ''' directly as this type; each conversion builds a new copy and throws on Nothing because the
    ''' constructor reads the entry's fields.
    ''' </summary>
    Public Shared Widening Operator CType(ByVal Значение As Numeria.IO.EntryInfo) As ЭлементХранилищаФайлов
        Return New ЭлементХранилищаФайлов(Значение)
    End Operator
End Class
#End Region
