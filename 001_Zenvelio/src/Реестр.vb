''' <назначение>
''' Работа с записями реестра Windows.
''' </назначение>
''' <ограничения>
''' Методы доступны только в ОС семейства Windows.
''' </ограничения>
<PerfolentaType, EnglishAlias("Registry")>
Public Class Реестр

    ''' <summary>
    ''' The numbers must stay equal to Microsoft.Win32.RegistryValueKind (None, Unknown, String,
    ''' ExpandString, Binary, DWord, MultiString, QWord). The shared УстановитьЗначение
    ''' overloads convert by number, so changing one changes the kind written.
    ''' </summary>
    Public Enum ТипЗначенияРеестра
        НетТипа = -1
        ТипНеопределенный = 0
        ТипСтрока = 1
        ТипСтрокаСПеременнымиСреды = 2
        ТипДвоичныеДанные = 3
        ТипЦел32 = 4
        ТипМногострочнаяСтрока = 7
        ТипЦел64 = 11
    End Enum

    ''' <summary>
    ''' These numbers are never passed to the registry. Both Select Case blocks below map each
    ''' member by name, so a new member needs a case in each.
    ''' </summary>
    Public Enum КорневыеКлючи As Integer
        ClassesRoot = 0
        CurrentUser = 1
        LocalMachine = 2
        Users = 3
        CurrentConfig = 4
        PerformanceData = 5
    End Enum

    ''' <summary>
    ''' Owns one RegistryKey handle. After Закрыть, Dispose or Завершитель, members that touch
    ''' the key throw ObjectDisposedException.
    ''' </summary>
    Public Class КлючРеестра
        Implements IDisposable

        Private _key As Microsoft.Win32.RegistryKey

        Public Sub New(Ключ As Microsoft.Win32.RegistryKey)
            _key = Ключ
        End Sub

        Public Sub New(Ключ As Microsoft.Win32.RegistryKey, ИмяСубКлюча As String, Optional ДляЗаписи As Boolean = False)
            ' OpenSubKey returns Nothing when the subkey does not exist. _key then becomes
            ' Nothing and every member of this object throws NullReferenceException. With
            ' ДляЗаписи False, writes through this key throw UnauthorizedAccessException.
            _key = Ключ.OpenSubKey(ИмяСубКлюча, ДляЗаписи)
        End Sub

        ''' <назначение>
        ''' Открытый объект ключа реестра Windows.
        ''' </назначение>
        <EnglishAlias("Key")>
        Public ReadOnly Property Ключ As Microsoft.Win32.RegistryKey
            Get
                Return _key
            End Get
        End Property

        ''' <назначение>
        ''' Имя ключа реестра Windows.
        ''' </назначение>
        <EnglishAlias("Name")>
        Public ReadOnly Property Имя As String
            Get
                Return _key.Name
            End Get
        End Property

        ''' <назначение>
        ''' Открыть подключ данного объекта ключа реестра Windows.
        ''' </назначение>
        <EnglishAlias("OpenKey")>
        Public Function ОткрытьКлюч(ИмяКлюча As String, Optional ДляЗаписи As Boolean = False) As КлючРеестра
            ' A missing subkey gives a wrapper around Nothing rather than Nothing itself, so
            ' testing the result for Nothing does not detect it.
            Return New КлючРеестра(_key.OpenSubKey(ИмяКлюча, ДляЗаписи))
        End Function

        ''' <назначение>
        ''' Создать подключ реестра Windows в данном объекте ключа реестра Windows.
        ''' </назначение>
        <EnglishAlias("CreateKey")>
        Public Function СоздатьКлюч(ИмяКлюча As String, Optional ДляЗаписи As Boolean = False) As КлючРеестра
            ' CreateSubKey opens the subkey when it already exists. ReadWriteSubTree makes the
            ' returned key and its subkeys writable, while Default takes the check from this
            ' key.
            Return New КлючРеестра(_key.CreateSubKey(ИмяКлюча, If(ДляЗаписи, Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree, Microsoft.Win32.RegistryKeyPermissionCheck.Default)))
        End Function

        ''' <назначение>
        ''' Удалить подключ данного объекта реестра Windows.
        ''' </назначение>
        ''' <результат>
        ''' Истина, если подключ удален. Ложь в ином случае.
        ''' </результат>
        <EnglishAlias("DeleteKey")>
        Public Function УдалитьКлюч(ИмяКлюча As String) As Boolean
            Try
                ' Passing True makes a missing subkey throw. That case returns False, and so
                ' do a subkey that still has its own subkeys and any access error.
                _key.DeleteSubKey(ИмяКлюча, True)
                Return True
            Catch
                Return False
            End Try
        End Function

        ''' <назначение>
        ''' Удалить дерево подключей данного объекта реестра Windows.
        ''' </назначение>
        ''' <результат>
        ''' Истина, если подключи удалены. Ложь в ином случае.
        ''' </результат>
        <EnglishAlias("DeleteKeyTree")>
        Public Function УдалитьДеревоКлючей(ИмяКлюча As String) As Boolean
            Try
                ' The whole tree below the subkey is removed. A missing subkey throws because
                ' of True and is reported as False.
                _key.DeleteSubKeyTree(ИмяКлюча, True)
                Return True
            Catch
                Return False
            End Try
        End Function

        ''' <назначение>
        ''' Количество подключей данного объекта реестра Windows.
        ''' </назначение>
        <EnglishAlias("KeyCount")>
        Public Function КоличествоКлючей() As Integer
            Return _key.SubKeyCount
        End Function

        ''' <назначение>
        ''' Получить имена подключей данного объекта ключа реестра
        ''' Промежуточный тип: массив строк.
        ''' </назначение>
        <EnglishAlias("GetKeyNames")>
        Public Function ПолучитьИменаКлючей() As String()
            Return _key.GetSubKeyNames()
        End Function

        ''' <назначение>
        ''' Количество значений данного объекта ключа реестра.
        ''' </назначение>
        <EnglishAlias("ValueCount")>
        Public Function КоличествоЗначений() As Integer
            Return _key.ValueCount
        End Function

        ''' <назначение>
        ''' Получить имена значений данного объекта реестра Windows.
        ''' Промежуточный тип: массив строк.
        ''' </назначение>
        <EnglishAlias("GetValueNames")>
        Public Function ПолучитьИменаЗначений() As String()
            Return _key.GetValueNames()
        End Function

        ''' <назначение>
        ''' Получить значение указанного имени данного объекта ключа реестра Windows.
        ''' </назначение>
        <EnglishAlias("GetValue")>
        Public Function ПолучитьЗначение(ИмяЗначения As String, ЗначениеПоУмолчанию As Object) As Object
            ' Returns ЗначениеПоУмолчанию when the value name does not exist. Expandable
            ' string values come back with environment variables already expanded.
            Return _key.GetValue(ИмяЗначения, ЗначениеПоУмолчанию)
        End Function

        ''' <назначение>
        ''' Установить значение указанного имени данного объекта ключа реестра Windows.
        ''' </назначение>
        <EnglishAlias("SetValue")>
        Public Sub УстановитьЗначение(ИмяЗначения As String, Значение As Object)
            ' Without a kind, the registry type follows the .NET type. Integer gives DWord,
            ' String gives String, String() gives MultiString and Byte() gives Binary. Any
            ' other object, Long included, is stored as its ToString text.
            _key.SetValue(ИмяЗначения, Значение)
        End Sub

        ''' <назначение>
        ''' Установить значение указанного имени данного объекта ключа реестра Windows.
        ''' </назначение>
        <EnglishAlias("SetValue")>
        Public Sub УстановитьЗначение(ИмяЗначения As String, Значение As Object, _
                                      valueKind As Microsoft.Win32.RegistryValueKind)
            _key.SetValue(ИмяЗначения, Значение, valueKind)
        End Sub

        ''' <назначение>
        ''' Удалить значение указанного имени данного объекта ключа реестра Windows.
        ''' </назначение>
        ''' <результат>
        ''' Истина, если значение удаленно. Ложь в ином случае.
        ''' </результат>
        <EnglishAlias("DeleteValue")>
        Public Function УдалитьЗначение(ИмяЗначения As String) As Boolean
            Try
                ' True makes a missing value throw, which is reported as False along with any
                ' other failure.
                _key.DeleteValue(ИмяЗначения, True)
                Return True
            Catch
                Return False
            End Try
        End Function

        ''' <назначение>
        ''' Сохраняет подключи в реестр немедленно.
        ''' </назначение>
        <EnglishAlias("Flush")>
        Public Sub Записать()
            _key.Flush()
        End Sub

        ''' <назначение>
        ''' Закрывает объект ключа
        ''' </назначение>
        <EnglishAlias("Close")>
        Public Sub Закрыть()
            _key.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            _key.Dispose()
        End Sub

        ''' <назначение>
        ''' Освобождает занятые данным объектом ресурсы.
        ''' </назначение>
        <EnglishAlias("Dispose")>
        Public Sub Завершитель()
            Dispose()
        End Sub

    End Class

    ''' <назначение>
    ''' Получить значение указанного имени заданного ключа реестра Windows.
    ''' </назначение>
    <EnglishAlias("GetValue")>
    Public Shared Function ПолучитьЗначение(Ключ As String, ИмяЗначения As String, _
                                                   ЗначениеПоУмолчанию As Object) As Object
        ' Ключ is a full path starting with a root name such as HKEY_CURRENT_USER. Returns
        ' Nothing when the key does not exist, and ЗначениеПоУмолчанию when only the value is
        ' missing.
        Return Microsoft.Win32.Registry.GetValue(Ключ, ИмяЗначения, ЗначениеПоУмолчанию)
    End Function

    ''' <назначение>
    ''' Получить значение указанного имени заданного ключа реестра Windows.
    ''' </назначение>
    <EnglishAlias("GetValue")>
    Public Shared Function ПолучитьЗначение(Ключ As КлючРеестра, ИмяЗначения As String, _
                                            ЗначениеПоУмолчанию As Object) As Object
        ' Reads through the key's full name rather than its open handle, so the key is opened
        ' again by path.
        Return Microsoft.Win32.Registry.GetValue(Ключ.Имя, ИмяЗначения, ЗначениеПоУмолчанию)
    End Function

    ''' <назначение>
    ''' Установить значение указанного имени заданного ключа реестра Windows.
    ''' </назначение>
    <EnglishAlias("SetValue")>
    Public Shared Sub УстановитьЗначение(Ключ As String, ИмяЗначения As String, Значение As Object)
        ' Registry.SetValue creates any missing keys on the path before writing.
        Microsoft.Win32.Registry.SetValue(Ключ, ИмяЗначения, Значение)
    End Sub

    ''' <назначение>
    ''' Установить значение указанного имени и типа заданного ключа реестра Windows.
    ''' </назначение>
    <EnglishAlias("SetValue")>
    Public Shared Sub УстановитьЗначение(Ключ As String, ИмяЗначения As String, Значение As Object, _
                                         ТипЗначения As ТипЗначенияРеестра)
        ' Valid only because ТипЗначенияРеестра matches RegistryValueKind by number. For
        ' example, ТипЦел64 = 11 becomes QWord.
        Dim kind As Microsoft.Win32.RegistryValueKind = CType(ТипЗначения, Microsoft.Win32.RegistryValueKind)
        Microsoft.Win32.Registry.SetValue(Ключ, ИмяЗначения, Значение, kind)
    End Sub

    ''' <назначение>
    ''' Установить значение указанного имени заданного ключа реестра Windows.
    ''' </назначение>
    <EnglishAlias("SetValue")>
    Public Shared Sub УстановитьЗначение(Ключ As КлючРеестра, ИмяЗначения As String, Значение As Object)
        ' Writes through the key's full name rather than its handle, so whether Ключ was
        ' opened for writing does not matter here.
        Microsoft.Win32.Registry.SetValue(Ключ.Имя, ИмяЗначения, Значение)
    End Sub

    ''' <назначение>
    ''' Установить значение указанного имени и типа заданного ключа реестра Windows.
    ''' </назначение>
    <EnglishAlias("SetValue")>
    Public Shared Sub УстановитьЗначение(Ключ As КлючРеестра, ИмяЗначения As String, Значение As Object, _
                                         ТипЗначения As ТипЗначенияРеестра)
        Dim kind As Microsoft.Win32.RegistryValueKind = CType(ТипЗначения, Microsoft.Win32.RegistryValueKind)
        Microsoft.Win32.Registry.SetValue(Ключ.Имя, ИмяЗначения, Значение, kind)
    End Sub

    ''' <назначение>
    ''' Получает один из корневых ключей загрузочных записей.
    ''' </назначение>
    ''' <результат>
    ''' Объект <see cref="КлючРеестра"/>.
    ''' </результат>
    Public Shared Function ПолучитьКорневойКлюч(ВидКорневогоКлюча As КорневыеКлючи) As КлючРеестра
        ' Case Else is reached only for an Integer outside the enum, which VB allows to be
        ' cast to КорневыеКлючи. The caller then gets Nothing.
        Select Case ВидКорневогоКлюча
            Case КорневыеКлючи.ClassesRoot
                Return New КлючРеестра(Microsoft.Win32.Registry.ClassesRoot)
            Case КорневыеКлючи.CurrentConfig
                Return New КлючРеестра(Microsoft.Win32.Registry.CurrentConfig)
            Case КорневыеКлючи.CurrentUser
                Return New КлючРеестра(Microsoft.Win32.Registry.CurrentUser)
            Case КорневыеКлючи.LocalMachine
                Return New КлючРеестра(Microsoft.Win32.Registry.LocalMachine)
            Case КорневыеКлючи.PerformanceData
                Return New КлючРеестра(Microsoft.Win32.Registry.PerformanceData)
            Case КорневыеКлючи.Users
                Return New КлючРеестра(Microsoft.Win32.Registry.Users)
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <назначение>
    ''' Открывает новый объект реестра Windows чтобы можно организовать чтение/запись.
    ''' </назначение>
    ''' <результат>
    ''' Объект <see cref="КлючРеестра"/>.
    ''' </результат>
    Public Shared Function ПолучитьКлюч(ВидКорневогоКлюча As КорневыеКлючи, ИмяКлюча As String, _
                                        Optional ДляЗаписи As Boolean = False) As КлючРеестра
        ' ИмяКлюча is relative to the chosen root, for example Software\Name. A missing subkey
        ' gives a wrapper around Nothing, while Case Else gives Nothing itself.
        Select Case ВидКорневогоКлюча
            Case КорневыеКлючи.ClassesRoot
                Return New КлючРеестра(Microsoft.Win32.Registry.ClassesRoot, ИмяКлюча, ДляЗаписи)
            Case КорневыеКлючи.CurrentConfig
                Return New КлючРеестра(Microsoft.Win32.Registry.CurrentConfig, ИмяКлюча, ДляЗаписи)
            Case КорневыеКлючи.CurrentUser
                Return New КлючРеестра(Microsoft.Win32.Registry.CurrentUser, ИмяКлюча, ДляЗаписи)
            Case КорневыеКлючи.LocalMachine
                Return New КлючРеестра(Microsoft.Win32.Registry.LocalMachine, ИмяКлюча, ДляЗаписи)
            Case КорневыеКлючи.PerformanceData
                Return New КлючРеестра(Microsoft.Win32.Registry.PerformanceData, ИмяКлюча, ДляЗаписи)
            Case КорневыеКлючи.Users
                Return New КлючРеестра(Microsoft.Win32.Registry.Users, ИмяКлюча, ДляЗаписи)
            Case Else
                Return Nothing
        End Select
    End Function

End Class
