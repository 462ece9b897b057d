' Gathers operating-system, hardware, user and environment facts behind read-only properties and a
' few functions, each under a Russian name plus an EnglishAlias. Nothing is cached: every read
' queries Environment, My.Computer.Info, WMI through System.Management or the registry again, so
' repeated reads can differ and each WMI-backed read runs a new query. The two identifier
' properties share GetUniqueHardwaeId, which hashes processor, BIOS and baseboard fields into a
' Guid, optionally prefixed by the ПользовательОС string. GetDefaultBrowserPath walks registry
' hives in a fixed fallback order.
Imports System.Collections
Imports System.Management
Imports System.Net.NetworkInformation
Imports System.Runtime.InteropServices
Imports Microsoft.Win32

''' <summary>
''' Содержит в себе всю доступную информацию об операционной системе и компьютере.
''' </summary>
<PerfolentaType, EnglishAlias("SystemInfo")>
Public Class СистемнаяИнформация

    <EnglishAlias("OSVersion")>
    Public ReadOnly Property ВерсияОС As String
        Get
            ' Builds text such as "version 10.0  (Build 19045)" from Environment.OSVersion, with
            ' two spaces before the parenthesis.
            Return "version " & Environment.OSVersion.Version.Major & "." & Environment.OSVersion.Version.Minor & "  (Build " & Environment.OSVersion.Version.Build & ")"
        End Get
    End Property

    <EnglishAlias("LibraryVersion")>
    Public ReadOnly Property ВерсияБиблиотеки As String
        Get
            ' Reads the version of the assembly that defines the runtime type of this instance, so
            ' a subclass from another assembly reports that assembly's version.
            Return System.Reflection.Assembly.GetAssembly(Me.GetType).GetName.Version.ToString
        End Get
    End Property

    <EnglishAlias("AppVersion")>
    Public ReadOnly Property ВерсияПриложения As String
        Get
            Return ЭтаПрограмма.Версия
        End Get
    End Property

    ''' <summary>
    ''' Возвращает уникальный идентификатор пользователя. Ремомендуется использовать одно из значений: ИдентификаторКлиента, ИдентификаторКомпьютера, ПользовательОС
    ''' </summary>
    <EnglishAlias("ClientID")>
    Public ReadOnly Property ИдентификаторКлиента As УникальныйИдентификатор
        Get
            ' Prepends the ПользовательОС string before hashing, so two users on one machine get
            ' different Guids, while one user keeps the same Guid as long as the hardware fields
            ' stay unchanged.
            Return New УникальныйИдентификатор(GetUniqueHardwaeId(ПользовательОС))
        End Get
    End Property

    <EnglishAlias("ComputerID")>
    Public ReadOnly Property ИдентификаторКомпьютера As УникальныйИдентификатор
        Get
            ' Hashes hardware fields only, with an empty user prefix, so every user on the machine
            ' gets the same Guid.
            Return New УникальныйИдентификатор(GetUniqueHardwaeId())
        End Get
    End Property

    <EnglishAlias("BrowserAppInformation")>
    Public ReadOnly Property ИнформацияПрограммыПросмотра() As String
        Get
            ' Returns the registered open command for the http handler, which may contain quotes
            ' and arguments rather than a bare path, or Nothing when none is found.
            Return GetDefaultBrowserPath()
        End Get
    End Property

    <EnglishAlias("RAM")>
    Public ReadOnly Property ОперативнаяПамять As ULong
        Get
            ' The memory values are byte counts as ULong, read fresh from My.Computer.Info on
            ' every access.
            Return My.Computer.Info.TotalPhysicalMemory
        End Get
    End Property

    <EnglishAlias("AvailableRAM")>
    Public ReadOnly Property ДоступнаяОперативнаяПамять As ULong
        Get
            Return My.Computer.Info.AvailablePhysicalMemory
        End Get
    End Property

    <EnglishAlias("VirtualMemory")>
    Public ReadOnly Property ВиртуальнаяПамять As ULong
        Get
            Return My.Computer.Info.TotalVirtualMemory
        End Get
    End Property

    <EnglishAlias("AvailableVirtualMemory")>
    Public ReadOnly Property ДоступнаяВиртуальнаяПамять As ULong
        Get
            Return My.Computer.Info.AvailableVirtualMemory
        End Get
    End Property


    <EnglishAlias("SystemPageSize")>
    Public ReadOnly Property РазмерСистемнойСтраницы As Integer
        Get
            Return Environment.SystemPageSize
        End Get
    End Property

    <EnglishAlias("RunningTimeFromBoot")>
    Public ReadOnly Property ВремяРаботыСМоментаЗагрузки As Integer
        Get
            ' Environment.TickCount is the number of milliseconds since system start as an Int32;
            ' after about 24.9 days it passes Int32.MaxValue and continues from negative values.
            Return Environment.TickCount
        End Get
    End Property

    <EnglishAlias("LogicalDriveNames")>
    Public ReadOnly Property ИменаЛогическихДисков As String()
        Get
            Return Environment.GetLogicalDrives
        End Get
    End Property

    <EnglishAlias("Processor")>
    Public ReadOnly Property Процессор As String
        Get
            Dim sProc As String = ""
            Dim query As String = "SELECT * FROM Win32_Processor"
            Dim mos As ManagementObjectSearcher = New ManagementObjectSearcher(query)
            For Each mo As ManagementObject In mos.Get()
                ' Appends one "manufacturer description speed MHz; " entry per Win32_Processor
                ' instance, so two sockets yield two entries and no instances leave the result "".
                sProc += mo("Manufacturer").ToString() & " " & mo("Description").ToString() & " " & mo("MaxClockSpeed").ToString() & " MHz; "

            Next
            Return sProc
        End Get
    End Property

    <EnglishAlias("PlatformType")>
    Public ReadOnly Property ТипПлатформы As ТипПлатформы
        Get
            Dim osVer = Environment.OSVersion
            Dim idnt As ТипПлатформы
            Dim is64bits As Boolean = Environment.Is64BitOperatingSystem

            ' Only PlatformID Unix and MacOSX are told apart; every other value, including the
            ' Win32 family, maps to a Windows variant. Bitness comes from the OS, not the process,
            ' so a 32-bit process on 64-bit Windows still gets Windows_x86_64.
            Select Case osVer.Platform
                Case PlatformID.Unix
                    If is64bits Then
                        idnt = ТипПлатформы.Linux_x86_64
                    Else
                        idnt = ТипПлатформы.Linux_x86
                    End If
                Case PlatformID.MacOSX
                    If is64bits Then
                        idnt = ТипПлатформы.MacOS_x86_64
                    Else
                        idnt = ТипПлатформы.MacOS_x86
                    End If
                Case Else
                    If is64bits Then
                        idnt = ТипПлатформы.Windows_x86_64
                    Else
                        idnt = ТипПлатформы.Windows_x86
                    End If
            End Select
            Return idnt
        End Get
    End Property

    <EnglishAlias("ProcessorCount")>
    Public ReadOnly Property КоличествоПроцессоров As Integer
        Get
            Return Environment.ProcessorCount
        End Get
    End Property

    <EnglishAlias("PhysicalProcessorCount")>
    Public ReadOnly Property КоличествоФизическихПроцессоров As Integer
        Get

            Dim query As String = "SELECT * FROM Win32_ComputerSystem"
            Dim mos As ManagementObjectSearcher = New ManagementObjectSearcher(query)
            For Each mo As ManagementObject In mos.Get()
                ' Returns NumberOfProcessors from the first Win32_ComputerSystem instance; the
                ' fallback of 1 applies only when the query yields no instances.
                Return Integer.Parse(mo("NumberOfProcessors").ToString())

            Next
            Return 1
        End Get
    End Property

    <EnglishAlias("PhysicalCoreCount")>
    Public ReadOnly Property КоличествоФизическихЯдер As Integer
        Get
            Dim iQry As Integer = 0
            Dim query As String = "SELECT * FROM Win32_Processor"
            Dim mos As ManagementObjectSearcher = New ManagementObjectSearcher(query)
            For Each mo As ManagementObject In mos.Get()
                ' Sums NumberOfCores over every processor instance, e.g. two sockets of 8 cores
                ' give 16; no instances give 0.
                iQry += Integer.Parse(mo("NumberOfCores").ToString())
            Next
            Return iQry
        End Get
    End Property

    <EnglishAlias("MachineName")>
    Public ReadOnly Property ИмяКомпьютера As String
        Get
            Return Environment.MachineName
        End Get
    End Property

    <EnglishAlias("OSUser")>
    Public ReadOnly Property ПользовательОС As String
        Get
            Dim sUser As String
            Dim sDomain As String = Environment.UserDomainName ' имя домашней машины или рабочей группы
            If sDomain <> "" Then
                sUser = "\\" & sDomain & "\" & Environment.UserName
            Else
                sUser = Environment.UserName
            End If
            Return sUser
        End Get
    End Property

    <EnglishAlias("OSUserName")>
    Public ReadOnly Property ИмяПользователяОС As String
        Get
            Return Environment.UserName
        End Get
    End Property

    <EnglishAlias("OSUserDomainName")>
    Public ReadOnly Property ДоменПользователяОС As String
        Get
            Return Environment.UserDomainName
        End Get
    End Property

    ''' <summary>
    ''' Возвращает True, если операционная система 64-битная, в противном случае значением является False.
    ''' </summary>
    <EnglishAlias("Is64BitOperatingSystem")>
    Public Function Это64БитнаяОперационнаяСистема() As Boolean
        Return Environment.Is64BitOperatingSystem
    End Function

    <EnglishAlias("GetFolderPath")>
    Public Function ПолучитьПутьПапки(Имя As String) As String
        ' ToLower applies the current culture and makes matching case-insensitive, so "Desktop"
        ' and "РабочийСтол" both match; Имя must not be Nothing. Each case accepts one Russian and
        ' one English spelling.
        Select Case Имя.ToLower
            Case "моидокументы", "mydocuments"
                Return СпециальныеКаталоги.МоиДокументы
            Case "данныеприложений", "applicationdata"
                Return СпециальныеКаталоги.ДанныеПриложенийПеремещаемогоПрофиля
            Case "локальныйкаталогданныхприложений", "localapplicationdata"
                Return СпециальныеКаталоги.ДанныеПриложенийЛокальногоПрофиля
            Case "рабочийстол", "desktop"
                Return СпециальныеКаталоги.РабочийСтол
            Case "каталограбочийстол", "desktopdirectory"
                Return СпециальныеКаталоги.КаталогРабочегоСтола
            Case "моямузыка", "mymusic"
                Return СпециальныеКаталоги.МояМузыка
            Case "моирисунки", "mypictures"
                Return СпециальныеКаталоги.МоиРисунки
            Case "шаблоны", "templates"
                Return СпециальныеКаталоги.Шаблоны
            Case "моивидеозаписи", "myvideos"
                Return СпециальныеКаталоги.МоиВидеозаписи
            Case "общиешаблоны", "commontemplates"
                Return СпециальныеКаталоги.ОбщиеШаблоны
            Case "профильпользователя", "userprofile"
                Return СпециальныеКаталоги.ПрофильПользователя
            Case "общийкаталогданныхприложения", "commonapplicationdata"
                Return СпециальныеКаталоги.ОбщийКаталогДанныхПриложения
            Case Else
                ' Any name not listed throws a plain Exception instead of falling back to a
                ' default path.
                Throw New Exception("Не поддерживаемое имя специального каталога.")
        End Select
    End Function

    <EnglishAlias("GetEnvironmentVariable")>
    Public Function ПолучитьПеременнуюСреды(Имя As String) As String
        Dim var As String = Environment.GetEnvironmentVariable(Имя)
        ' Maps an unset variable to "", so callers cannot tell an unset variable from one set to
        ' an empty string.
        Return If(var Is Nothing, "", var)
    End Function

    <EnglishAlias("SetEnvironmentVariable")>
    Public Sub УстановитьПеременнуюСреды(Имя As String, Значение As String)
        ' Changes only the current process's environment; passing Nothing or "" as Значение
        ' removes the variable.
        Environment.SetEnvironmentVariable(Имя, Значение)
    End Sub

    <EnglishAlias("GetEnvironmentVariables")>
    Public Function ПеременныеСреды() As Соответствие(Of String, String)
        Dim СоотВар = New Соответствие(Of String, String)
        ' Copies every process-level variable into a new Соответствие; keys and values arrive as
        ' Object and are converted to String on the Вставить call.
        For Each de As DictionaryEntry In Environment.GetEnvironmentVariables()
            СоотВар.Вставить(de.Key, de.Value)
        Next
        Return СоотВар
    End Function

    Private Function GetDefaultBrowserPath() As String
        ' Starts from the scheme name "http" as the class key; the UserChoice ProgId, when
        ' present, replaces it so the lookups below read the user's chosen handler class.
        Dim urlAssociation As String = Uri.UriSchemeHttp
        Dim browserPath As String = Nothing

        Using userChoiceKey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\Shell\Associations\UrlAssociations\" & urlAssociation & "\UserChoice")
            Dim progId As Object = If(userChoiceKey Is Nothing, Nothing, userChoiceKey.GetValue("ProgId"))

            If userChoiceKey IsNot Nothing AndAlso progId IsNot Nothing Then
                urlAssociation = TryCast(progId, String)
            End If
        End Using

        ' The default value of shell\open\command is tried in HKCU\Software\Classes first, then
        ' HKLM\SOFTWARE\Classes, then HKEY_CLASSES_ROOT, each later step only while nothing has
        ' been found.
        Using mainKey As RegistryKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\Classes\" & urlAssociation & "\shell\open\command")
            Dim path As Object = If(mainKey Is Nothing, Nothing, mainKey.GetValue(Nothing))

            If mainKey IsNot Nothing AndAlso path IsNot Nothing Then
                ' TryCast leaves browserPath Nothing when the value is not a string, which lets
                ' the next hive be tried.
                browserPath = TryCast(path, String)
            End If
        End Using

        If browserPath Is Nothing Then
            Using mainKey As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Classes\" & urlAssociation & "\shell\open\command")
                Dim path As Object = If(mainKey Is Nothing, Nothing, mainKey.GetValue(Nothing))

                If mainKey IsNot Nothing AndAlso path IsNot Nothing Then
                    browserPath = TryCast(path, String)
                End If
            End Using
        End If

        If browserPath Is Nothing Then
            Using mainKey As RegistryKey = Registry.ClassesRoot.OpenSubKey(urlAssociation & "\shell\open\command")
                Dim path As Object = If(mainKey Is Nothing, Nothing, mainKey.GetValue(Nothing))

                If mainKey IsNot Nothing AndAlso path IsNot Nothing Then
                    browserPath = TryCast(path, String)
                End If
            End Using
        End If

        ' An empty command string is reported as Nothing, the same as a missing one.
        Return If(String.IsNullOrEmpty(browserPath), Nothing, browserPath)
    End Function

    ''' <summary>
    ''' Concatenates without separators in a fixed order: the user prefix, then per processor its
    ''' cores, id, name and socket, then BIOS manufacturer, name and version, then the baseboard
    ''' product; changing that order changes every identifier produced.
    ''' </summary>
    Private Function GetUniqueHardwaeId(Optional sUser As String = "") As Guid
        Dim sbCompVal As Text.StringBuilder = New Text.StringBuilder()
        sbCompVal.Append(sUser)
        Dim mc As ManagementObjectSearcher
        mc = New ManagementObjectSearcher("root\CIMV2", "SELECT * FROM Win32_Processor")
        For Each mo As ManagementObject In mc.Get()
            ' StringBuilder.Append(Object) appends nothing for a null WMI property, so a missing
            ' field simply drops out of the string.
            sbCompVal.Append(mo("NumberOfCores"))
            sbCompVal.Append(mo("ProcessorId"))
            sbCompVal.Append(mo("Name"))
            sbCompVal.Append(mo("SocketDesignation"))
        Next
        mc = New ManagementObjectSearcher("root\CIMV2", "SELECT * FROM Win32_BIOS")
        For Each mo As ManagementObject In mc.Get()
            sbCompVal.Append(mo("Manufacturer"))
            sbCompVal.Append(mo("Name"))
            sbCompVal.Append(mo("Version"))
        Next
        mc = New ManagementObjectSearcher("root\CIMV2", "SELECT * FROM Win32_BaseBoard")
        For Each mo As ManagementObject In mc.Get()
            sbCompVal.Append(mo("Product"))
        Next
        Dim BytesVar As Byte()
        ' UTF-8 gives ASCII text the same bytes as ASCII and keeps Cyrillic user names apart.
        BytesVar = System.Text.Encoding.UTF8.GetBytes(sbCompVal.ToString())
        Dim md5 As Security.Cryptography.MD5
        md5 = Security.Cryptography.HashAlgorithm.Create("MD5")
        ' MD5 always yields 16 bytes, exactly what the Guid(Byte()) constructor requires, and the
        ' same input string always maps to the same Guid.
        Dim hash As Byte() = md5.ComputeHash(BytesVar)
        Return New Guid(hash)
    End Function

End Class
