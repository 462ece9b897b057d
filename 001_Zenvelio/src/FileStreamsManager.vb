Imports Zenvelio.Перфолента.Строки
''' <summary>
''' Менеджер файловых потоков
''' </summary>
<PerfolentaType, EnglishAliasAttribute("FileStreamsManager")>
Public Class МенеджерФайловыхПотоков
    ''' <summary>
    ''' Открыть файл
    ''' </summary>
    ''' <param name="ПолноеИмяФайла">Полное имя файла</param>
    ''' <param name="РежимОткрытия">Режим открытия файла</param>
    <EnglishAliasAttribute("Open")>
    Public Shared Function Открыть(ПолноеИмяФайла As String, РежимОткрытия As РежимОткрытияФайла, Optional РазмерБуфера As Integer = 0) As ФайловыйПоток
        ' A buffer size of 0 means the default of 4096 bytes. Any other value, negative included,
        ' goes to ФайловыйПоток unchanged.
        If РазмерБуфера = 0 Then
            Return New ФайловыйПоток(ПолноеИмяФайла, РежимОткрытия, ДоступКФайлу.ЧтениеИЗапись, 4096)
        Else
            Return New ФайловыйПоток(ПолноеИмяФайла, РежимОткрытия, ДоступКФайлу.ЧтениеИЗапись, РазмерБуфера)
        End If
    End Function


    <EnglishAliasAttribute("Open")>
    Public Shared Function Открыть(ПолноеИмяФайла As String, РежимОткрытия As РежимОткрытияФайла,
                                        РежимДоступа As ДоступКФайлу, Optional РазмерБуфера As Integer = 0) As ФайловыйПоток
        ' This uses the same buffer-size rule as the overload above, but the access mode comes
        ' from the caller instead of always being read-write.
        If РазмерБуфера = 0 Then
            Return New ФайловыйПоток(ПолноеИмяФайла, РежимОткрытия, РежимДоступа, 4096)
        Else
            Return New ФайловыйПоток(ПолноеИмяФайла, РежимОткрытия, РежимДоступа, РазмерБуфера)
        End If
    End Function

    <EnglishAliasAttribute("OpenForAppend")>
    Public Shared Function ОткрытьДляДописывания(ПолноеИмяФайла As String) As ФайловыйПоток
        ' Appending opens the file for writing only (FileStream refuses Append with reading). The
        ' buffer size cannot be chosen here and is always 4096 bytes.
        Return New ФайловыйПоток(ПолноеИмяФайла, РежимОткрытияФайла.Дописать, ДоступКФайлу.Запись, 4096)
    End Function

    ''' <summary>
    ''' Открыть файл для записи
    ''' </summary>
    ''' <param name="ПолноеИмяФайла">Полное имя файла</param>
    ''' <returns></returns>
    <EnglishAliasAttribute("OpenForWrite")>
    Public Shared Function ОткрытьДляЗаписи(ПолноеИмяФайла As String) As ФайловыйПоток
        Return New ФайловыйПоток(ПолноеИмяФайла, РежимОткрытияФайла.ОткрытьИлиСоздать, ДоступКФайлу.Запись, 4096)
    End Function

    ''' <summary>
    ''' Открыть файл только для чтения
    ''' </summary>
    ''' <param name="ПолноеИмяФайла">Полное имя файла</param>
    ''' <returns></returns>
    <EnglishAliasAttribute("OpenForRead")>
    Public Shared Function ОткрытьДляЧтения(ПолноеИмяФайла As String) As ФайловыйПоток
        Return New ФайловыйПоток(ПолноеИмяФайла, РежимОткрытияФайла.Открыть, ДоступКФайлу.Чтение, 4096)
    End Function

    <EnglishAliasAttribute("Create")>
    Public Shared Function Создать(ПолноеИмяФайла As String, Optional РазмерБуфера As Integer = 0) As ФайловыйПоток
        ' A buffer size of 0 selects the 4096-byte default, as in Открыть. An existing file is
        ' emptied.
        If РазмерБуфера = 0 Then
            Return New ФайловыйПоток(ПолноеИмяФайла, РежимОткрытияФайла.Создать, ДоступКФайлу.ЧтениеИЗапись, 4096)
        Else
            Return New ФайловыйПоток(ПолноеИмяФайла, РежимОткрытияФайла.Создать, ДоступКФайлу.ЧтениеИЗапись, РазмерБуфера)
        End If
    End Function

    ''' <summary>
    ''' Создать временный файл и открыть его
    ''' </summary>
    ''' <returns></returns>
    <EnglishAliasAttribute("CreateTempFile")>
    Public Shared Function СоздатьВременныйФайл(Optional ЛимитПамяти As Integer = 65535, Optional РазмерБуфера As Integer = 8192) As ФайловыйПоток
        ' A fresh name from ФС.ПолучитьИмяВременногоФайла is opened for reading and writing with
        ' the caller's buffer size, which is 8192 bytes by default.
        Return New ФайловыйПоток(ФС.ПолучитьИмяВременногоФайла(), РежимОткрытияФайла.ОткрытьИлиСоздать, ДоступКФайлу.ЧтениеИЗапись, РазмерБуфера)
    End Function
End Class
