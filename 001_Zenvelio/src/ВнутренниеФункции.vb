Imports System.IO
Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports System.Text

''' <summary>
''' Служебные функции библиотеки.
''' </summary>
Friend Module ВнутренниеФункции

    ''' <summary>
    ''' The separator of the running platform, for example CR LF on Windows and LF on Unix.
    ''' </summary>
    Friend Function NewLineChars() As String
        Return Environment.NewLine
    End Function

    ''' <summary>
    ''' Кодировка из значения: КодировкаТекста, имя кодировки или Encoding; без значения UTF-8.
    ''' </summary>
    Friend Function GetTextEncodingFromУниТип(Кодировка As УниТип, СМеткойПорядкаБайтов As Boolean) As Encoding
        ' Checks run in order: an Encoding instance is returned as is and ignores the byte order
        ' mark flag; a КодировкаТекста member goes through its name; a non-empty string is taken
        ' as an encoding name; anything else, including Nothing or an empty string, gives UTF-8.
        Dim Значение = Кодировка.Значение
        If TypeOf Значение Is Encoding Then Return DirectCast(Значение, Encoding)
        If TypeOf Значение Is КодировкаТекста Then Return GetEncodingByName(GetTextEncodingName(DirectCast(Значение, КодировкаТекста)), СМеткойПорядкаБайтов)
        If TypeOf Значение Is String AndAlso CStr(Значение) <> "" Then Return GetEncodingByName(CStr(Значение), СМеткойПорядкаБайтов)
        Return New UTF8Encoding(СМеткойПорядкаБайтов)
    End Function

    ''' <summary>
    ''' Gives names that GetEncodingByName understands: ANSI and OEM become the Cyrillic code pages,
    ''' Системная becomes the web name of the platform default encoding, and any other member
    ''' becomes UTF-8.
    ''' </summary>
    Friend Function GetTextEncodingName(Кодировка As КодировкаТекста) As String
        Select Case Кодировка
            Case КодировкаТекста.ANSI
                Return "windows-1251"
            Case КодировкаТекста.OEM
                Return "cp866"
            Case КодировкаТекста.UTF32
                Return "UTF-32"
            Case КодировкаТекста.UTF16
                Return "UTF-16"
            Case КодировкаТекста.Системная
                Return Encoding.Default.WebName
            Case Else
                Return "UTF-8"
        End Select
    End Function

    ''' <summary>
    ''' Matching ignores case for the three Unicode families, which are built here so the byte order
    ''' mark flag applies; for example, "utf8" with the flag False gives UTF-8 without a BOM, while
    ''' UTF-16 and UTF-32 are little-endian. Other names go to Encoding.GetEncoding, which ignores
    ''' the flag and throws for unknown names.
    ''' </summary>
    Friend Function GetEncodingByName(Имя As String, СМеткойПорядкаБайтов As Boolean) As Encoding
        Select Case Имя.ToUpperInvariant()
            Case "UTF-8", "UTF8"
                Return New UTF8Encoding(СМеткойПорядкаБайтов)
            Case "UTF-16", "UTF16", "UNICODE"
                Return New UnicodeEncoding(False, СМеткойПорядкаБайтов)
            Case "UTF-32", "UTF32"
                Return New UTF32Encoding(False, СМеткойПорядкаБайтов)
            Case Else
                Return Encoding.GetEncoding(Имя)
        End Select
    End Function

    ''' <summary>
    ''' Ложь для Nothing, пустой строки, нуля, пустой даты, пустой коллекции и значения по умолчанию.
    ''' </summary>
    Friend Function ЗначениеЗаполнено(Значение As Object) As Boolean
        ' Nothing and DBNull count as empty; an УниТип is unwrapped recursively, so its inner
        ' value decides.
        If Значение Is Nothing OrElse TypeOf Значение Is DBNull Then Return False
        If TypeOf Значение Is УниТип Then Return ЗначениеЗаполнено(DirectCast(Значение, УниТип).Значение)
        ' A string of only whitespace counts as empty.
        If TypeOf Значение Is String Then Return CStr(Значение).Trim() <> ""
        If TypeOf Значение Is ICollection Then Return DirectCast(Значение, ICollection).Count > 0
        Dim Тип = Значение.GetType()
        ' A value type is compared with its default instance, so 0, False, Date.MinValue and
        ' TimeSpan.Zero are empty, while 0.5 or True are filled; any other reference type counts
        ' as filled.
        If Тип.IsValueType Then Return Not Значение.Equals(Activator.CreateInstance(Тип))
        Return True
    End Function

    ''' <summary>
    ''' Each open mode maps to one FileMode; any value not listed falls to CreateNew, which throws
    ''' if the file already exists.
    ''' </summary>
    Friend Function ConvertToFileMode(Режим As РежимОткрытияФайла) As FileMode
        Select Case Режим
            Case РежимОткрытияФайла.Дописать
                Return FileMode.Append
            Case РежимОткрытияФайла.Обрезать
                Return FileMode.Truncate
            Case РежимОткрытияФайла.Открыть
                Return FileMode.Open
            Case РежимОткрытияФайла.ОткрытьИлиСоздать
                Return FileMode.OpenOrCreate
            Case РежимОткрытияФайла.Создать
                Return FileMode.Create
            Case Else
                Return FileMode.CreateNew
        End Select
    End Function

    ''' <summary>
    ''' Any value other than read or write gives ReadWrite.
    ''' </summary>
    Friend Function ConvertToFileAccess(Доступ As ДоступКФайлу) As FileAccess
        Select Case Доступ
            Case ДоступКФайлу.Чтение
                Return FileAccess.Read
            Case ДоступКФайлу.Запись
                Return FileAccess.Write
            Case Else
                Return FileAccess.ReadWrite
        End Select
    End Function

End Module

Friend Module РасширенияТипаДата

    ''' <summary>
    ''' Дата в виде ГГГГ-ММ-ДД ЧЧ:ММ:СС, не зависящем от языка.
    ''' </summary>
    <Extension>
    Friend Function ВКаноническийВид(Дата As Date) As String
        ' The invariant culture and 24-hour HH give the same text on every locale; for example,
        ' two in the afternoon prints as 14 and never as 02 PM.
        Return Дата.ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
    End Function

End Module

Friend Module РасширенияТипаСтрока

    ''' <summary>
    ''' Первые Количество символов строки.
    ''' </summary>
    <Extension>
    Friend Function Лев(Строка As String, Количество As Integer) As String
        ' Strings.Left returns the whole string when Количество exceeds its length, returns "" for
        ' a Nothing string, and throws for a negative count.
        Return Strings.Left(Строка, Количество)
    End Function

End Module

''' <summary>
''' Сведения о запущенной программе.
''' </summary>
Friend NotInheritable Class ЭтаПрограмма

    Private Shared ReadOnly Property Сборка As Assembly
        Get
            ' GetEntryAssembly can return Nothing, for example when the process entry point is
            ' unmanaged, so the library's own assembly is used instead.
            Return If(Assembly.GetEntryAssembly(), GetType(ЭтаПрограмма).Assembly)
        End Get
    End Property

    Friend Shared ReadOnly Property ИмяСборки As String
        Get
            Return Сборка.GetName().Name
        End Get
    End Property

    Friend Shared ReadOnly Property Версия As String
        Get
            ' The version comes from the assembly name and is printed with all its parts, for
            ' example 1.2.0.0.
            Return Сборка.GetName().Version.ToString()
        End Get
    End Property

End Class

Friend NotInheritable Class ОС

    Friend Shared Function Платформа() As ПлатформыОС
        ' Some runtimes report macOS as Unix, so the macOS system folder
        ' /System/Library/CoreServices tells them apart; every other platform ID is treated as
        ' Windows.
        Select Case Environment.OSVersion.Platform
            Case PlatformID.MacOSX
                Return ПлатформыОС.МакОС
            Case PlatformID.Unix
                Return If(Directory.Exists("/System/Library/CoreServices"), ПлатформыОС.МакОС, ПлатформыОС.Юникс)
            Case Else
                Return ПлатформыОС.Виндовс
        End Select
    End Function

End Class

''' <summary>
''' Пути особых каталогов текущего пользователя и системы.
''' </summary>
Friend NotInheritable Class СпециальныеКаталоги

    ''' <summary>
    ''' Each path is read once, when the class is first used, and then kept; it can be an empty
    ''' string when the platform has no such folder.
    ''' </summary>
    Friend Shared ReadOnly Property МоиДокументы As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
    Friend Shared ReadOnly Property ДанныеПриложенийПеремещаемогоПрофиля As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
    Friend Shared ReadOnly Property ДанныеПриложенийЛокальногоПрофиля As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
    Friend Shared ReadOnly Property РабочийСтол As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
    Friend Shared ReadOnly Property КаталогРабочегоСтола As String = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
    Friend Shared ReadOnly Property МояМузыка As String = Environment.GetFolderPath(Environment.SpecialFolder.MyMusic)
    Friend Shared ReadOnly Property МоиРисунки As String = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
    Friend Shared ReadOnly Property Шаблоны As String = Environment.GetFolderPath(Environment.SpecialFolder.Templates)
    Friend Shared ReadOnly Property МоиВидеозаписи As String = Environment.GetFolderPath(Environment.SpecialFolder.MyVideos)
    Friend Shared ReadOnly Property ОбщиеШаблоны As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonTemplates)
    Friend Shared ReadOnly Property ПрофильПользователя As String = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile)
    Friend Shared ReadOnly Property ОбщийКаталогДанныхПриложения As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)

End Class
