#Region "Перечисления"

''' <summary>
''' Коды клавиатурных клавиш
''' </summary>
<Serializable>
<PerfolentaType>
<EnglishAlias("ConsoleKeys")>
Public Enum КлавишиКонсоли
    ''' <summary>
    ''' Не задана
    ''' </summary>
    НеЗадано = 0
    ''' <summary>
    ''' Each Cyrillic alias names the letter on the same physical key in the standard Russian
    ''' layout. It is not a look-alike or a transliteration. Ф sits on the A key, so both are
    ''' 65, while Cyrillic А is 70, the F key. Two names share one value, so Enum.ToString and
    ''' Enum.GetName may return either name, and .NET does not say which. Compare values, never
    ''' the text of a name. Enum.Parse accepts either name and yields the same number. The unset
    ''' member НеЗадано = 0 is what an uninitialised field of this type holds, and no key here
    ''' uses 0.
    ''' </summary>
    A = 65
    Ф = 65
    ''' <summary>
    ''' The alias Плюс is the keypad plus, 107. The plus key in the main block is OemPlus = 187
    ''' and has no Cyrillic alias.
    ''' </summary>
    Add = 107
    Плюс = 107
    Applications = 93
    Приложения = 93
    Attention = 246
    Внимание = 246
    ''' <summary>
    ''' Its alias И is on the B key. Cyrillic В, which looks like B, is 68.
    ''' </summary>
    B = 66
    И = 66
    ''' <summary>
    ''' The value equals the backspace character code, 8.
    ''' </summary>
    Backspace = 8
    НаСимволНазад = 8
    ''' <summary>
    ''' The browser keys 166 to 172 have only English names.
    ''' </summary>
    BrowserBack = 166
    BrowserFavorites = 171
    BrowserForward = 167
    BrowserHome = 172
    BrowserRefresh = 168
    BrowserSearch = 170
    BrowserStop = 169
    ''' <summary>
    ''' C and the Cyrillic С below it both take 67 because the Russian layout puts С on the C
    ''' key. They look alike but are different characters. This is the only Latin/Cyrillic
    ''' look-alike pair in the enum whose values agree. Every other look-alike pair (А/A, В/B,
    ''' Е/E, К/K, М/M, Н/H, О/O, Р/P, Т/T) has different values.
    ''' </summary>
    C = 67
    С = 67
    Clear = 12
    Очистить = 12
    CrSel = 247
    ''' <summary>
    ''' Cyrillic В looks like Latin B but is 68, the D key. The B key (66) is И. Testing for В
    ''' when B is meant catches the wrong key.
    ''' </summary>
    D = 68
    В = 68
    ''' <summary>
    ''' D0 to D9 are the top-row digit keys. Their values equal the character codes of '0' to
    ''' '9', so D7 = 48 + 7 = 55. The aliases Цифра0 to Цифра9 cover only these, not the keypad.
    ''' </summary>
    D0 = 48
    D1 = 49
    D2 = 50
    D3 = 51
    D4 = 52
    D5 = 53
    D6 = 54
    D7 = 55
    D8 = 56
    D9 = 57
    Цифра0 = 48
    Цифра1 = 49
    Цифра2 = 50
    Цифра3 = 51
    Цифра4 = 52
    Цифра5 = 53
    Цифра6 = 54
    Цифра7 = 55
    Цифра8 = 56
    Цифра9 = 57
    ''' <summary>
    ''' Decimal is bracketed because it is a Visual Basic keyword. Its alias Точка is the keypad
    ''' decimal key, 110. It is not the main-block period key OemPeriod = 190, which has no
    ''' Cyrillic alias.
    ''' </summary>
    [Decimal] = 110
    Точка = 110
    ''' <summary>
    ''' Delete is 46, next to Insert at 45.
    ''' </summary>
    Delete = 46
    Удалить = 46
    Divide = 111
    Деление = 111
    DownArrow = 40
    СтрелкаВниз = 40
    ''' <summary>
    ''' Its alias У is on the E key. Cyrillic Е is 84.
    ''' </summary>
    E = 69
    У = 69
    ''' <summary>
    ''' End is bracketed because it is a Visual Basic keyword. PageUp 33, PageDown 34, End 35
    ''' and Home 36 are consecutive.
    ''' </summary>
    [End] = 35
    ВКонец = 35
    ''' <summary>
    ''' The value equals the carriage return code, 13.
    ''' </summary>
    Enter = 13
    Ввод = 13
    EraseEndOfFile = 249
    ''' <summary>
    ''' The alias Отмена (27) has the same name as КодВозвратаДиалога.Отмена (2), but they
    ''' belong to different enums with different values. Qualify it as КлавишиКонсоли.Отмена
    ''' wherever both enums are in reach.
    ''' </summary>
    Escape = 27
    Отмена = 27
    Execute = 43
    ExSel = 248
    ''' <summary>
    ''' Its alias А is Cyrillic, on the F key, so it is 70, not 65 like Latin A.
    ''' </summary>
    F = 70
    А = 70
    ''' <summary>
    ''' The function keys are declared as F1, F10 to F19, F2, F20 and so on, so declaration
    ''' order is not key order. Each value is explicit: Fn = 111 + n, for example F12 = 123. The
    ''' aliases Ф1 to Ф24 use a Cyrillic Ф prefix and share these values. They are unrelated to
    ''' the letter member Ф = 65.
    ''' </summary>
    F1 = 112
    F10 = 121
    F11 = 122
    F12 = 123
    F13 = 124
    F14 = 125
    F15 = 126
    F16 = 127
    F17 = 128
    F18 = 129
    F19 = 130
    F2 = 113
    F20 = 131
    F21 = 132
    F22 = 133
    F23 = 134
    F24 = 135
    F3 = 114
    F4 = 115
    F5 = 116
    F6 = 117
    F7 = 118
    F8 = 119
    F9 = 120
    Ф1 = 112
    Ф10 = 121
    Ф11 = 122
    Ф12 = 123
    Ф13 = 124
    Ф14 = 125
    Ф15 = 126
    Ф16 = 127
    Ф17 = 128
    Ф18 = 129
    Ф19 = 130
    Ф2 = 113
    Ф20 = 131
    Ф21 = 132
    Ф22 = 133
    Ф23 = 134
    Ф24 = 135
    Ф3 = 114
    Ф4 = 115
    Ф5 = 116
    Ф6 = 117
    Ф7 = 118
    Ф8 = 119
    Ф9 = 120
    G = 71
    П = 71
    ''' <summary>
    ''' Its alias Р is Cyrillic and looks like Latin P, but it is 72, the H key. Latin P is 80,
    ''' whose alias is З.
    ''' </summary>
    H = 72
    Р = 72
    ''' <summary>
    ''' Помощь is the dedicated Help key, 47. It is not F1 (112).
    ''' </summary>
    Help = 47
    Помощь = 47
    Home = 36
    ВНачало = 36
    I = 73
    Ш = 73
    Insert = 45
    Вставить = 45
    ''' <summary>
    ''' Its alias О is Cyrillic and looks like Latin O, but it is 74, not 79.
    ''' </summary>
    J = 74
    О = 74
    ''' <summary>
    ''' Its alias Л is on the K key. Cyrillic К, which looks like K, is 82, the R key.
    ''' </summary>
    K = 75
    Л = 75
    L = 76
    Д = 76
    ''' <summary>
    ''' The launch keys 180 to 183 have only English names.
    ''' </summary>
    LaunchApp1 = 182
    LaunchApp2 = 183
    LaunchMail = 180
    LaunchMediaSelect = 181
    ''' <summary>
    ''' The arrow keys run from 37 to 40, going clockwise from left: left 37, up 38, right 39,
    ''' down 40.
    ''' </summary>
    LeftArrow = 37
    СтрелкаВлево = 37
    ''' <summary>
    ''' LeftWindows 91, RightWindows 92 and Applications 93 are consecutive. Only Applications
    ''' has a Cyrillic alias.
    ''' </summary>
    LeftWindows = 91
    ''' <summary>
    ''' Its alias Ь is on the M key. Cyrillic М, which looks like M, is 86, the V key.
    ''' </summary>
    M = 77
    Ь = 77
    MediaNext = 176
    MediaPlay = 179
    MediaPrevious = 177
    MediaStop = 178
    Multiply = 106
    Умножение = 106
    ''' <summary>
    ''' Its alias Т is Cyrillic and looks like Latin T, but it is 78, the N key. Latin T is 84.
    ''' </summary>
    N = 78
    Т = 78
    NoName = 252
    ''' <summary>
    ''' Keypad digits are 96 + digit, for example NumPad5 = 101. They have no Cyrillic alias. A
    ''' test against Цифра5 (53) does not match keypad 5.
    ''' </summary>
    NumPad0 = 96
    NumPad1 = 97
    NumPad2 = 98
    NumPad3 = 99
    NumPad4 = 100
    NumPad5 = 101
    NumPad6 = 102
    NumPad7 = 103
    NumPad8 = 104
    NumPad9 = 105
    ''' <summary>
    ''' Its alias Щ is on the O key. Cyrillic О, which looks like O, is 74, the J key.
    ''' </summary>
    O = 79
    Щ = 79
    ''' <summary>
    ''' The Oem keys have only English names. Which character each one produces depends on the
    ''' active keyboard layout, so no Cyrillic letter is tied to them.
    ''' </summary>
    Oem1 = 186
    Oem102 = 226
    Oem2 = 191
    Oem3 = 192
    Oem4 = 219
    Oem5 = 220
    Oem6 = 221
    Oem7 = 222
    Oem8 = 223
    OemClear = 254
    OemComma = 188
    OemMinus = 189
    OemPeriod = 190
    OemPlus = 187
    ''' <summary>
    ''' Its alias З is on the P key. Cyrillic Р, which looks like P, is 72.
    ''' </summary>
    P = 80
    З = 80
    Pa1 = 253
    Packet = 231
    PageDown = 34
    СтраницаВниз = 34
    PageUp = 33
    СтраницаВверх = 33
    Pause = 19
    Пауза = 19
    Play = 250
    ''' <summary>
    ''' Print (42) and PrintScreen (44) are separate keys, and neither has a Cyrillic alias.
    ''' </summary>
    Print = 42
    PrintScreen = 44
    Process = 229
    Q = 81
    Й = 81
    ''' <summary>
    ''' Its alias К is Cyrillic and looks like Latin K, but it is 82, not 75.
    ''' </summary>
    R = 82
    К = 82
    RightArrow = 39
    СтрелкаВправо = 39
    RightWindows = 92
    S = 83
    Ы = 83
    ''' <summary>
    ''' Select is bracketed because it is a Visual Basic keyword. It has no Cyrillic alias.
    ''' </summary>
    [Select] = 41
    Separator = 108
    Sleep = 95
    ''' <summary>
    ''' The value equals the character code of a space, 32.
    ''' </summary>
    Spacebar = 32
    Пробел = 32
    ''' <summary>
    ''' The alias Минус is the keypad minus, 109. The main-block minus is OemMinus = 189 and has
    ''' no Cyrillic alias.
    ''' </summary>
    Subtract = 109
    Минус = 109
    ''' <summary>
    ''' Its alias Е is Cyrillic and looks like Latin E, but it is 84, the T key. Latin E is 69,
    ''' whose alias is У.
    ''' </summary>
    T = 84
    Е = 84
    ''' <summary>
    ''' The value equals the horizontal tab character code, 9.
    ''' </summary>
    Tab = 9
    Таб = 9
    U = 85
    Г = 85
    UpArrow = 38
    СтрелкаВверх = 38
    ''' <summary>
    ''' Its alias М is Cyrillic and looks like Latin M, but it is 86, not 77.
    ''' </summary>
    V = 86
    М = 86
    ''' <summary>
    ''' The volume keys 173 to 175 have Cyrillic aliases. The neighbouring media keys 176 to 179
    ''' have only English names.
    ''' </summary>
    VolumeDown = 174
    ГромкостьМеньше = 174
    VolumeMute = 173
    ГромкостьВыкл = 173
    VolumeUp = 175
    ГромкостьБольше = 175
    W = 87
    Ц = 87
    ''' <summary>
    ''' Its alias Ч is on the X key. There is no Cyrillic Х member.
    ''' </summary>
    X = 88
    Ч = 88
    ''' <summary>
    ''' Its alias Н is Cyrillic and looks like Latin H, but it is 89, the Y key. Latin H is 72,
    ''' whose alias is Р.
    ''' </summary>
    Y = 89
    Н = 89
    ''' <summary>
    ''' Latin letter values equal the uppercase character codes, from A = 65 to Z = 65 + 25 =
    ''' 90. The Cyrillic aliases do not follow that order.
    ''' </summary>
    Z = 90
    Я = 90
    ''' <summary>
    ''' OemClear at 254 is the highest value in the enum. All members fit in a byte.
    ''' </summary>
    Zoom = 251
    Масштаб = 251
End Enum

''' <summary>
''' Кнопки мыши
''' </summary>
<PerfolentaType>
<EnglishAlias("MouseButton")>
Public Enum КнопкиМыши
    ''' <summary>
    ''' Левая
    ''' </summary>
    <EnglishAlias("Left")>
    Левая = 0
    ''' <summary>
    ''' Средняя
    ''' </summary>
    <EnglishAlias("Middle")>
    Средняя = 1
    ''' <summary>
    ''' Правая
    ''' </summary>
    <EnglishAlias("Right")>
    Правая = 2
    ''' <summary>
    ''' ДопКнопка1
    ''' </summary>
    <EnglishAlias("XButton1")>
    ДопКнопка1 = 3
    ''' <summary>
    ''' ДопКнопка2
    ''' </summary>
    <EnglishAlias("XButton2")>
    ДопКнопка2 = 4
    ''' <summary>
    ''' Колесико
    ''' </summary>
    <EnglishAlias("Wheel")>
    Колесико = 5
    ''' <summary>
    ''' ГоризонтальноеКолесико
    ''' </summary>
    <EnglishAlias("HorizontalWheel")>
    ГоризонтальноеКолесико = 6
End Enum

''' <summary>
''' Код возврата диалога
''' </summary>
<PerfolentaType>
<EnglishAlias("DialogResult")>
Public Enum КодВозвратаДиалога
    ''' <summary>
    ''' Код возврата не определён.
    ''' </summary>
    <EnglishAlias("None")>
    Неопределено = 0
    ''' <summary>
    ''' Значение ОК.
    ''' </summary>
    <EnglishAlias("OK")>
    ОК = 1
    ''' <summary>
    ''' Значение Отмена.
    ''' </summary>
    <EnglishAlias("Cancel")>
    Отмена = 2
    ''' <summary>
    ''' Значение Прервать.
    ''' </summary>
    <EnglishAlias("Abort")>
    Прервать = 3
    ''' <summary>
    ''' Значение Повторить.
    ''' </summary>
    <EnglishAlias("Retry")>
    Повторить = 4
    ''' <summary>
    ''' Значение Пропустить.
    ''' </summary>
    <EnglishAlias("Ignore")>
    Пропустить = 5
    ''' <summary>
    ''' Значение Да.
    ''' </summary>
    <EnglishAlias("Yes")>
    Да = 6
    ''' <summary>
    ''' Значение Нет.
    ''' </summary>
    <EnglishAlias("No")>
    Нет = 7
    ''' <summary>
    ''' Таймаут
    ''' </summary>
    <EnglishAlias("Timeout")>
    Таймаут = 10
    ''' <summary>
    ''' Подразумевается числовое значение 1
    ''' </summary>
    <EnglishAlias("Code1")>
    Код1 = 11
    ''' <summary>
    ''' Подразумевается числовое значение 2
    ''' </summary>
    <EnglishAlias("Code2")>
    Код2 = 12
    ''' <summary>
    ''' Подразумевается числовое значение 3
    ''' </summary>
    <EnglishAlias("Code3")>
    Код3 = 13
    ''' <summary>
    ''' Подразумевается числовое значение 4
    ''' </summary>
    <EnglishAlias("Code4")>
    Код4 = 14
    ''' <summary>
    ''' Подразумевается числовое значение 5
    ''' </summary>
    <EnglishAlias("Code5")>
    Код5 = 15
    ''' <summary>
    ''' Подразумевается числовое значение 6
    ''' </summary>
    <EnglishAlias("Code6")>
    Код6 = 16
    ''' <summary>
    ''' Подразумевается числовое значение 7
    ''' </summary>
    <EnglishAlias("Code7")>
    Код7 = 17
    ''' <summary>
    ''' Подразумевается числовое значение 8
    ''' </summary>
    <EnglishAlias("Code8")>
    Код8 = 18
    ''' <summary>
    ''' Подразумевается числовое значение 9
    ''' </summary>
    <EnglishAlias("Code9")>
    Код9 = 19
    ''' <summary>
    ''' Подразумевается числовое значение 10
    ''' </summary>
    <EnglishAlias("Code10")>
    Код10 = 20
End Enum

''' <summary>
''' Задаёт кодировку, используемую при записи или чтении ZIP-архивов.
''' </summary>
<PerfolentaType>
<EnglishAlias("FileNamesEncodingInZipFile")>
Public Enum КодировкаИменФайловВZipФайле
    ''' <summary>
    ''' ИменаФайлов будут записаны в кодировке UTF8, флаг кодировки UTF-8 будет обязательно установлен (проверять одинаковые имена файлов в программе).
    ''' </summary>
    <EnglishAlias("UTF8")>
    UTF8 = 0
    ''' <summary>
    ''' Автоматический алгоритм выбора кодировки. Для ИменФайлов, состоящих только из символов из диапазона 0-255,
    ''' будет использоваться однобайтовая кодировка. Для ИменФайлов с символами, имеющими код более 255,
    ''' будет использоваться кодировка UTF-8 и обязательной установкой соответствующего флага.
    ''' </summary>
    <EnglishAlias("Auto")>
    Авто = 1
    ''' <summary>
    ''' ИменаФайлов будут записаны в кодировке ОС, а для символов не вошедших в эту кодировку
    ''' будет дополнительно использоваться кодировка UTF-8.
    ''' </summary>
    <EnglishAlias("OSEncodingWithUTF8")>
    КодировкаОСДополнительноUTF8 = 2
End Enum

''' <summary>
''' Коды чистых текстовых кодировок, которые умеет применять платформа.
''' </summary>
<PerfolentaType>
<EnglishAlias("TextEncoding")>
Public Enum КодировкаТекста
    ''' <summary>
    ''' Кодировка не задана
    ''' </summary>
    <EnglishAlias("None")>
    НеЗадана
    ''' <summary>
    ''' Другая кодировка.
    ''' </summary>
    <EnglishAlias("Other")>
    Другая
    ''' <summary>
    ''' Основная кодировка текста в ОС на территории России.
    ''' </summary>
    <EnglishAlias("ANSI")>
    ANSI
    ''' <summary>
    ''' Альтернативная кодировка текста в ОС на территории России.
    ''' Использовалась в MS-DOS.
    ''' </summary>
    <EnglishAlias("OEM")>
    OEM
    ''' <summary>
    ''' Кодировка UTF-32.
    ''' </summary>
    <EnglishAlias("UTF32")>
    UTF32
    ''' <summary>
    ''' Кодировка UTF-16.
    ''' </summary>
    <EnglishAlias("UTF16")>
    UTF16
    ''' <summary>
    ''' Кодировка UTF-8.
    ''' </summary>
    <EnglishAlias("UTF8")>
    UTF8
    ''' <summary>
    ''' Использовать кодировку ОС.
    ''' При необходимости записи текста для другой ОС не следует использовать эту кодировку.
    ''' </summary>
    <EnglishAlias("System")>
    Системная
End Enum

''' <summary>
''' Коды специальных каталогов в среде текущей пользовательской сессии, которые поддерживаются ОС Windows и Linux.
''' </summary>
<PerfolentaType>
<EnglishAlias("SpecialFolderCodes")>
Public Enum КодыСпециальныхКаталогов
    ' Общие
    ''' <summary>
    ''' Каталог профилей пользователей.
    ''' </summary>
    <EnglishAlias("UserProfiles")>
    ПрофилиПользователей = -1
    ''' <summary>
    ''' Системный каталог, предназначенный для хранения ссылок на локальные диски и каталоги в локальной сети.
    ''' </summary>
    <EnglishAlias("MyComputer")>
    МойКомпьютер = 17
    ''' <summary>
    ''' Используется текущим пользователем для сохранения собственных документов.
    ''' </summary>
    <EnglishAlias("MyDocuments")>
    МоиДокументы = 5
    ''' <summary>
    ''' Используется текущим пользователем для сохранения видеозаписей.
    ''' В Linux реализован только каталог пользователя.
    ''' </summary>
    <EnglishAlias("MyVideos")>
    МоиВидеозаписи = 14
    ''' <summary>
    ''' Используется текущим пользователем для сохранения аудиофайлов.
    ''' В Linux реализован только каталог пользователя.
    ''' </summary>
    <EnglishAlias("MyMusic")>
    МояМузыка = 13
    ''' <summary>
    ''' Используется текущим пользователем для сохранения графических файлов.
    ''' В Linux реализован только каталог пользователя.
    ''' </summary>
    <EnglishAlias("MyPictures")>
    МоиРисунки = 39
    ''' <summary>
    ''' Используется текущим пользователем как рабочий каталог файлов перед записью на CD/DVD.
    ''' Только для Windows Vista и выше.
    ''' </summary>
    <EnglishAlias("CDBurning")>
    ЗаписьCD = 59
    ''' <summary>
    ''' Используется текущим пользователем как хранилище ссылок на IE-объекты (сайты, каталоги, документы).
    ''' В Linux не используется.
    ''' </summary>
    <EnglishAlias("Favorites")>
    Избранное = 6
    ''' <summary>
    ''' Используется текущим пользователем для хранения инструментов администрирования.
    ''' </summary>
    <EnglishAlias("AdminTools")>
    ИнструментыАдминистратора = 48
    ''' <summary>
    ''' Используется текущим пользователем для хранения ресурсов Главного меню.
    ''' </summary>
    <EnglishAlias("StartMenu")>
    ГлавноеМеню = 11
    ''' <summary>
    ''' Используется текущим пользователем для хранения ресурсов запуска при запуске системы.
    ''' </summary>
    <EnglishAlias("StartupMenu")>
    МенюАвтозагрузка = 7
    ''' <summary>
    ''' Используется текущим пользователем как хранилище ссылок на программы отдельной пользовательской программной группы.
    ''' </summary>
    <EnglishAlias("ProgramsMenu")>
    МенюПрограммы = 2
    ''' <summary>
    ''' Используется текущим пользователем для хранения ссылок на онлайн ресурсы, посещённые пользователем.
    ''' </summary>
    <EnglishAlias("History")>
    История = 34
    ''' <summary>
    ''' Используется текущим пользователем как основной каталог для хранения данных приложений.
    ''' </summary>
    <EnglishAlias("ApplicationData")>
    ДанныеПриложенийПеремещаемогоПрофиля = 26
    ''' <summary>
    ''' Используется текущим пользователем как основной каталог для хранения данных приложений,
    ''' которые необходимо запускать из этого профиля.
    ''' </summary>
    <EnglishAlias("LocalApplicationData")>
    ДанныеПриложенийЛокальногоПрофиля = 28
    ''' <summary>
    ''' Используется текущим пользователем для хранения ссылок недавно использованных офисных документов.
    ''' </summary>
    <EnglishAlias("Recent")>
    НедавниеДокументы = 8
    ''' <summary>
    ''' Используется текущим пользователем как основной каталог для хранения файлов настроек пользователей.
    ''' </summary>
    <EnglishAlias("UserProfile")>
    ПрофильПользователя = 40
    ''' <summary>
    ''' Используется текущим пользователем как каталог, в который собираются все ярлыки, расположенные на рабочем столе.
    ''' </summary>
    <EnglishAlias("Desktop")>
    РабочийСтол = 0
    ''' <summary>
    ''' Используется текущим пользователем для хранения объектов (ярлыки, файлы, папки), расположенных на рабочем столе.
    ''' В Linux, собственно, и является каталогом рабочего стола.
    ''' </summary>
    <EnglishAlias("DesktopDirectory")>
    КаталогРабочегоСтола = 16
    ''' <summary>
    ''' Используется текущим пользователем для хранения шаблонов документов.
    ''' В Linux включает в себя только каталог пользователя и не включает общий каталог.
    ''' </summary>
    <EnglishAlias("Templates")>
    Шаблоны = 21
    ''' <summary>
    ''' Содержит шрифты, используемые системой.
    ''' </summary>
    <EnglishAlias("Fonts")>
    Шрифты = 20
    ' Для всех пользователей
    ''' <summary>
    ''' Используется всеми пользователями для хранения инструментов администрирования.
    ''' </summary>
    <EnglishAlias("CommonAdminTools")>
    ОбщиеИнструментыАдминистратора = 47
    ''' <summary>
    ''' Используется всеми пользователями для хранения ссылок на объекты, расположенные на рабочем столе.
    ''' В Linux не используется.
    ''' </summary>
    <EnglishAlias("CommonDesktopDirectory")>
    ОбщийКаталогРабочегоСтола = 25
    ''' <summary>
    ''' Используется всеми пользователями для хранения документов и папок.
    ''' В Linux не используется.
    ''' </summary>
    <EnglishAlias("CommonDocuments")>
    ОбщиеДокументы = 46
    ''' <summary>
    ''' Используется всеми пользователями для хранения видео.
    ''' В Linux не используется.
    ''' </summary>
    <EnglishAlias("CommonVideos")>
    ОбщиеВидео = 55
    ''' <summary>
    ''' Используется всеми пользователями для хранения аудиофайлов.
    ''' В Linux не используется.
    ''' </summary>
    <EnglishAlias("CommonMusic")>
    ОбщаяМузыка = 53
    ''' <summary>
    ''' Используется всеми пользователями для хранения графических файлов.
    ''' В Linux не используется.
    ''' </summary>
    <EnglishAlias("CommonPictures")>
    ОбщиеРисунки = 54
    ''' <summary>
    ''' Используется всеми пользователями для хранения ссылок.
    ''' В Linux не используется.
    ''' </summary>
    <EnglishAlias("CommonOemLinks")>
    ОбщиеОЕМСсылки = 58
    ''' <summary>
    ''' Используется всеми пользователями для хранения ресурсов Главного меню.
    ''' В Linux не используется.
    ''' </summary>
    <EnglishAlias("CommonStartMenu")>
    ОбщееГлавноеМеню = 22
    ''' <summary>
    ''' Используется всеми пользователями для хранения ресурсов запуска системы.
    ''' В Linux не используется.
    ''' </summary>
    <EnglishAlias("CommonStartupMenu")>
    ОбщееМенюАвтозагрузка = 24
    ''' <summary>
    ''' Используется всеми пользователями как общий каталог ресурсов программных групп.
    ''' В Linux не используется.
    ''' </summary>
    <EnglishAlias("CommonProgramsMenu")>
    ОбщееМенюПрограммы = 23
    ''' <summary>
    ''' Используется всеми пользователями для хранения шаблонов документов.
    ''' В Linux не используется.
    ''' </summary>
    <EnglishAlias("CommonTemplates")>
    ОбщиеШаблоны = 45
    ''' <summary>
    ''' Используется всеми пользователями как общий каталог для хранения данных прикладных программ.
    ''' В Linux используется для хранения данных исполняемых программ из пакетов (deb).
    ''' </summary>
    <EnglishAlias("CommonApplicationData")>
    ОбщийКаталогДанныхПриложения = 35
    ''' <summary>
    ''' Используется для хранения прикладных программ, предназначенных для запуска
    ''' на 32- и 64-битной версиях Windows и Linux.
    ''' В Linux является каталогом /usr/bin и соответствует аналогичным кодам специальных каталогов.
    ''' </summary>
    <EnglishAlias("ProgramFiles")>
    ProgramFiles = 38
    ''' <summary>
    ''' Используется 64-битной версией Windows для хранения 32-битных прикладных программ.
    ''' В Linux не используется.
    ''' </summary>
    <EnglishAlias("ProgramFilesX86")>
    ProgramFilesX86 = 42
    ''' <summary>
    ''' Используется прикладными программами, предназначенными для запуска
    ''' на 32- и 64-битной версиях Windows и Linux.
    ''' В Linux является каталогом /usr/share и соответствует аналогичным кодам специальных каталогов.
    ''' </summary>
    <EnglishAlias("CommonProgramFiles")>
    CommonProgramFiles = 43
    ''' <summary>
    ''' Используется 64-битной версией Windows для хранения общих компонентов 32-битных прикладных программ.
    ''' В Linux не используется.
    ''' </summary>
    <EnglishAlias("CommonProgramFilesX86")>
    CommonProgramFilesX86 = 44
    ''' <summary>
    ''' Используется браузером (IE).
    ''' В Linux поддерживается как подкаталог каталога данных приложений.
    ''' </summary>
    <EnglishAlias("Cookies")>
    Cookies = 33
    ''' <summary>
    ''' Используется веб-браузером (IE).
    ''' В Linux поддерживается как подкаталог каталога данных приложений.
    ''' </summary>
    <EnglishAlias("InternetCache")>
    InternetCache = 32
    ''' <summary>
    ''' Используется прикладными программами, требующими локализации.
    ''' </summary>
    <EnglishAlias("LocalizedResources")>
    LocalizedResources = 57
    ''' <summary>
    ''' Используется текущим пользователем для хранения записей, которые отображаются на мини-ссылках "Сетевые расположения".
    ''' В Linux не используется.
    ''' </summary>
    <EnglishAlias("NetworkShortcuts")>
    NetworkShortcuts = 19
    ''' <summary>
    ''' Используется сценарием печати и хранит ссылки на все установленные принтеры.
    ''' В Linux не используется.
    ''' </summary>
    <EnglishAlias("PrinterShortcuts")>
    PrinterShortcuts = 27
    ''' <summary>
    ''' Все системные и пользовательские локализованные ресурсы.
    ''' </summary>
    <EnglishAlias("Resources")>
    Resources = 56
    ''' <summary>
    ''' Используется текущим пользователем, в нём перечислены назначения документов, доступные при выборе команды "Отправить" контекстного меню.
    ''' </summary>
    <EnglishAlias("SendTo")>
    SendTo = 9
    ''' <summary>
    ''' Системный каталог.
    ''' В Linux: Для 64-битной ОС - /lib64. Для 32-битной ОС - /lib, /usr/lib или /libx32.
    ''' </summary>
    <EnglishAlias("System")>
    System = 37
    ''' <summary>
    ''' Системный каталог для 32-битных программ.
    ''' В Linux: Для 64-битной ОС Ubuntu - /lib или /usr/lib. Для 32-битной ОС - /lib32.
    ''' </summary>
    <EnglishAlias("SystemX86")>
    SystemX86 = 41
    ''' <summary>
    ''' Каталог Windows.
    ''' В Linux: /usr/share
    ''' </summary>
    <EnglishAlias("Windows")>
    Windows = 36
End Enum


''' <summary>
''' Метод сжатия ZIP.
''' </summary>
<PerfolentaType>
<EnglishAlias("ZIPCompressionMethod")>
Public Enum МетодСжатияZIP
    ''' <summary>
    ''' Копирование.
    ''' </summary>
    <EnglishAlias("Copy")>
    Копирование = 0
    ''' <summary>
    ''' Сжатие.
    ''' </summary>
    <EnglishAlias("Deflate")>
    Сжатие = 1
    ''' <summary>
    ''' BZIP2.
    ''' </summary>
    <EnglishAlias("BZIP2")>
    BZIP2 = 2
End Enum

''' <summary>
''' Метод шифрования ZIP.
''' </summary>
<PerfolentaType>
<EnglishAlias("ZIPEncryptionMethod")>
Public Enum МетодШифрованияZIP
    ''' <summary>
    ''' AES128.
    ''' </summary>
    <EnglishAlias("AES128")>
    AES128 = 0
    ''' <summary>
    ''' AES192.
    ''' </summary>
    <EnglishAlias("AES192")>
    AES192 = 1
    ''' <summary>
    ''' AES256.
    ''' </summary>
    <EnglishAlias("AES256")>
    AES256 = 2
    ''' <summary>
    ''' Zip20.
    ''' </summary>
    <EnglishAlias("Zip20")>
    Zip20 = 3
    ''' <summary>
    ''' БезШифрования.
    ''' </summary>
    <EnglishAlias("None")>
    БезШифрования = 4
End Enum

''' <summary>
''' Направление сортировки.
''' </summary>
<PerfolentaType>
<EnglishAlias("SortDirection")>
Public Enum НаправлениеСортировки
    ''' <summary>
    ''' Направление сортировки по возрастанию.
    ''' </summary>
    <EnglishAlias("Asc")>
    Возр = 0
    ''' <summary>
    ''' Направление сортировки по убыванию.
    ''' </summary>
    <EnglishAlias("Desc")>
    Убыв = 1
End Enum

''' <summary>
''' Начальное положение формы
''' </summary>
<PerfolentaType>
<EnglishAlias("FormStartPosition")>
Public Enum НачальноеПоложениеФормы
    ''' <summary>
    ''' Положение задается принудительно. Обычно – свойством "Позиция".
    ''' </summary>
    <EnglishAlias("Manual")>
    ЗаданоСвойствомПозиция = 0
    ''' <summary>
    ''' Форма находится по центру монитора.
    ''' </summary>
    <EnglishAlias("CenterScreen")>
    ПоЦентруМонитора = 1
    ''' <summary>
    ''' Положение выбирается операционной системой по умолчанию.
    ''' </summary>
    <EnglishAlias("WindowsDefaultLocation")>
    ПозицияПоУмолчанию = 2
    ''' <summary>
    ''' Положение и границы формы устанавливаются по умолчанию операционной системой.
    ''' </summary>
    <EnglishAlias("WindowsDefaultBounds")>
    ГраницыПоУмолчанию = 3
    ''' <summary>
    ''' Форма находится по центру своего владельца.
    ''' </summary>
    <EnglishAlias("CenterOwner")>
    ПоЦентруВладельца = 4
End Enum

''' <summary>
''' Предназначено для определения допустимости обработки текста интернет-почтового сообщения.
''' </summary>
<PerfolentaType>
<EnglishAlias("InternetMailTextProcessing")>
Public Enum ОбработкаТекстаИнтернетПочтовогоСообщения
    ''' <summary>
    ''' Не обрабатывать текст интернет-почтового сообщения.
    ''' </summary>
    <EnglishAlias("DontProcess")>
    НеОбрабатывать = 0
    ''' <summary>
    ''' Обрабатывать текст интернет-почтового сообщения.
    ''' </summary>
    <EnglishAlias("Process")>
    Обрабатывать = 1
End Enum

''' <summary>
''' Варианты проверки элементов
''' </summary>
<PerfolentaType>
<EnglishAlias("ValidationConstraints")>
Public Enum ОграниченияПроверкиЭлементов
    ''' <summary>
    ''' Нет
    ''' </summary>
    <EnglishAlias("None")>
    Нет = 0
    ''' <summary>
    ''' Выбираемые
    ''' </summary>
    <EnglishAlias("Selectable")>
    Выбираемые = 1
    ''' <summary>
    ''' Доступные
    ''' </summary>
    <EnglishAlias("Enabled")>
    Доступные = 2
    ''' <summary>
    ''' Видимые
    ''' </summary>
    <EnglishAlias("Visible")>
    Видимые = 4
    ''' <summary>
    ''' ТабСтоп
    ''' </summary>
    <EnglishAlias("TabStop")>
    ТабСтоп = 8
    ''' <summary>
    ''' НепосредственноПодчиненные
    ''' </summary>
    <EnglishAlias("ImmediateChildren")>
    НепосредственноПодчиненные = 16
End Enum

''' <summary>
''' Варианты действия, выполняемого с объектом (элементом) таблицы или матрицей.
''' </summary>
<PerfolentaType>
<EnglishAlias("OperationsWithMatrixElements")>
Public Enum ОперацииСЭлементамиМатрицы
    ''' <summary>
    ''' Заменить (присвоить новое значение).
    ''' </summary>
    <EnglishAlias("Replace")>
    Заменить = 0
    ''' <summary>
    ''' Сложить (+) элементы таблицы со значением.
    ''' </summary>
    <EnglishAlias("Add")>
    Сложить = 1
    ''' <summary>
    ''' Вычесть (-) из элементов таблицы значение.
    ''' </summary>
    <EnglishAlias("Sub")>
    Вычесть = 2
    ''' <summary>
    ''' Умножить (*) элементы таблицы на значение.
    ''' </summary>
    <EnglishAlias("Mul")>
    Умножить = 3
    ''' <summary>
    ''' Разделить (/) элементы таблицы на значение.
    ''' </summary>
    <EnglishAlias("Div")>
    Разделить = 4
    ''' <summary>
    ''' Возвести в степень (^) элементы таблицы.
    ''' </summary>
    <EnglishAlias("Pow")>
    Степень = 5
End Enum

''' <summary>
''' Определяет варианты переноса строк для JSON.
''' </summary>
<PerfolentaType>
<EnglishAlias("JSONLineBreak")>
<ЛогическаяГруппа("JSON")>
Public Enum ПереносСтрокJSON
    ''' <summary>
    ''' Unix, конец строки - один символ.
    ''' </summary>
    <EnglishAlias("Unix")>
    Unix
    ''' <summary>
    ''' Windows, конец строки - два символа: возврат каретки и перевод строки.
    ''' </summary>
    <EnglishAlias("Windows")>
    Windows
    ''' <summary>
    ''' Переносы строк для платформы целевой ОС.
    ''' </summary>
    <EnglishAlias("Auto")>
    Авто
    ''' <summary>
    ''' Переносы строк отсутствуют.
    ''' </summary>
    <EnglishAlias("None")>
    Нет
End Enum

''' <summary>
''' Платформа, на которой выполняется приложение.
''' </summary>
<PerfolentaType>
<EnglishAlias("OSPlatforms")>
Public Enum ПлатформыОС
    ''' <summary>
    ''' Платформа MacOSX.
    ''' </summary>
    <EnglishAlias("MacOSX")>
    МакОС = 0
    ''' <summary>
    ''' Платформа Unix.
    ''' </summary>
    <EnglishAlias("Unix")>
    Юникс = 1
    ''' <summary>
    ''' Платформа Windows.
    ''' </summary>
    <EnglishAlias("Windows")>
    Виндовс = 2
End Enum

''' <summary>
''' Позиция в открытом потоке относительно начала и конца: В начале, В конце, Текущая.
''' </summary>
<PerfolentaType>
<EnglishAlias("StreamPosition")>
Public Enum ПозицияВПотоке
    ''' <summary>
    ''' Начало потоковых данных.
    ''' </summary>
    <EnglishAlias("Begin")>
    Начало = 0
    ''' <summary>
    ''' Конец потоковых данных.
    ''' </summary>
    <EnglishAlias("End")>
    Конец = 1
    ''' <summary>
    ''' Текущая позиция, на которой сейчас находится указатель чтения/записи в открытом потоке.
    ''' </summary>
    <EnglishAlias("Current")>
    Текущая = 2
End Enum

''' <summary>
''' Микропроцессорные архитектуры обрабатывают многобайтовые данные двумя способами: BigEnd и LittleEnd. При этом данные в компьютерные файлы и потоки записываются в разных вариантах, в общем случае независимо от текущей архитектуры.
''' </summary>
<PerfolentaType>
<EnglishAlias("ByteOrder")>
Public Enum ПорядокБайтов
    ''' <summary>
    ''' Порядок байтов, соответствующий текущей микропроцессорной архитектуре.
    ''' </summary>
    <EnglishAlias("System")>
    Системный = 0
    ''' <summary>
    ''' Порядок байтов BigEnd (старший байт первым).
    ''' </summary>
    <EnglishAlias("BigEndian")>
    BigEndian = 1
    ''' <summary>
    ''' Порядок байтов LittleEnd (младший байт первым).
    ''' </summary>
    <EnglishAlias("LittleEndian")>
    LittleEndian = 2
End Enum

''' <summary>
''' Потоковые модели, поддерживаемые ОС Windows.
''' </summary>
<PerfolentaType>
<EnglishAlias("ApartmentStates")>
Public Enum ПотоковыеМодели
    ''' <summary>
    ''' Однопоточная модель (STA).
    ''' </summary>
    <EnglishAlias("STA")>
    Однопоточная = 0
    ''' <summary>
    ''' Многопоточная модель (MTA).
    ''' </summary>
    <EnglishAlias("MTA")>
    Многопоточная = 1
    ''' <summary>
    ''' Потоковая модель не определена.
    ''' </summary>
    <EnglishAlias("Unknown")>
    Неизвестная = 2
End Enum

''' <summary>
''' Определяет возможность использования конкретного протокола интернет-почты.
''' </summary>
<PerfolentaType>
<EnglishAlias("InternetMailProtocol")>
Public Enum ПротоколИнтернетПочты
    ''' <summary>
    ''' Протокол IMAP.
    ''' </summary>
    <EnglishAlias("IMAP")>
    IMAP
    ''' <summary>
    ''' Протокол POP3.
    ''' </summary>
    <EnglishAlias("POP3")>
    POP3
    ''' <summary>
    ''' Протокол SMTP.
    ''' </summary>
    <EnglishAlias("SMTP")>
    SMTP
End Enum

''' <summary>
''' Размещение картинки.
''' </summary>
<PerfolentaType>
<EnglishAlias("PicturePlacing")>
Public Enum РазмещениеКартинки
    ''' <summary>
    ''' Замостить.
    ''' </summary>
    <EnglishAlias("ToPave")>
    Замостить = 100
    ''' <summary>
    ''' Заполнение.
    ''' </summary>
    <EnglishAlias("Filling")>
    Заполнение = 10
    ''' <summary>
    ''' По размеру.
    ''' </summary>
    <EnglishAlias("ToSize")>
    ПоРазмеру = 6
    ''' <summary>
    ''' По центру.
    ''' </summary>
    <EnglishAlias("Centered")>
    ПоЦентру = 0
    ''' <summary>
    ''' Растянуть.
    ''' </summary>
    <EnglishAlias("Stretch")>
    Растянуть = 2
    ''' <summary>
    ''' Расширение.
    ''' </summary>
    <EnglishAlias("Widening")>
    Расширение = 22
End Enum

''' <summary>
''' РаскладкаМДИ.
''' </summary>
<PerfolentaType>
<EnglishAlias("MdiLayout")>
Public Enum РаскладкаМДИ
    ''' <summary>
    ''' "Каскадом".
    ''' </summary>
    <EnglishAlias("Cascade")>
    Каскадом = 0
    ''' <summary>
    ''' "ПоГоризонтали".
    ''' </summary>
    <EnglishAlias("TileHorizontal")>
    ПоГоризонтали = 1
    ''' <summary>
    ''' "ПоВертикали".
    ''' </summary>
    <EnglishAlias("TileVertical")>
    ПоВертикали = 2
    ''' <summary>
    ''' "УпорядочитьЗначки".
    ''' </summary>
    <EnglishAlias("ArrangeIcons")>
    УпорядочитьЗначки = 3
End Enum


''' <summary>
''' "Режим восстановления путей файлов" ZIP.
''' </summary>
<PerfolentaType>
<EnglishAlias("ZIPRestoreFilePathsMode")>
Public Enum РежимВосстановленияПутейФайловZIP
    ''' <summary>
    ''' Восстанавливать
    ''' </summary>
    <EnglishAlias("Restore")>
    Восстанавливать = 0
    ''' <summary>
    ''' НеВосстанавливать
    ''' </summary>
    <EnglishAlias("DontRestore")>
    НеВосстанавливать = 1
End Enum

''' <summary>
''' РежимДиалогаВопрос.
''' </summary>
<PerfolentaType>
<EnglishAlias("QuestionDialogMode")>
Public Enum РежимДиалогаВопрос
    ''' <summary>
    ''' "ДаНет".
    ''' </summary>
    <EnglishAlias("YesNo")>
    ДаНет = 0
    ''' <summary>
    ''' "ДаНетОтмена".
    ''' </summary>
    <EnglishAlias("YesNoCancel")>
    ДаНетОтмена = 1
    ''' <summary>
    ''' "Ок".
    ''' </summary>
    <EnglishAlias("Ok")>
    Ок = 2
    ''' <summary>
    ''' "ОкОтмена".
    ''' </summary>
    <EnglishAlias("OkCancel")>
    ОкОтмена = 3
    ''' <summary>
    ''' "ПовторитьОтмена".
    ''' </summary>
    <EnglishAlias("RetryCancel")>
    ПовторитьОтмена = 4
    ''' <summary>
    ''' "ПрерватьПовторитьПропустить".
    ''' </summary>
    <EnglishAlias("AbortRetryIgnore")>
    ПрерватьПовторитьПропустить = 5
End Enum

''' <summary>
''' Режим изменения размера таблицы или массива: УвеличиватьИУменьшать (Grow and shrink) - таблица или массив могут
''' увеличиваться или уменьшаться, ТолькоУвеличивать (Grow only) - таблица или массив могут только увеличиваться
''' по сравнению с первоначальным размером
''' </summary>
<PerfolentaType>
<EnglishAlias("SizeChangingMode")>
Public Enum РежимИзмененияРазмера
    ''' <summary>
    ''' Таблица или массив могут увеличиваться или уменьшаться.
    ''' </summary>
    <EnglishAlias("GrowAndShrink")>
    УвеличиватьИУменьшать = 0
    ''' <summary>
    ''' Таблица или массив могут только увеличиваться по сравнению с первоначальным размером.
    ''' </summary>
    <EnglishAlias("GrowOnly")>
    ТолькоУвеличивать = 1
End Enum

''' <summary>
''' "Режим обработки подкаталогов" ZIP.
''' </summary>
<PerfolentaType>
<EnglishAlias("ZIPSubDirProcessingMode")>
Public Enum РежимОбработкиПодкаталоговZIP
    ''' <summary>
    ''' НеОбрабатывать
    ''' </summary>
    <EnglishAlias("DontProcess")>
    НеОбрабатывать = 0
    ''' <summary>
    ''' ОбрабатыватьРекурсивно
    ''' </summary>
    <EnglishAlias("ProcessRecursively")>
    ОбрабатыватьРекурсивно = 1
End Enum

''' <summary>
''' Задаёт режим открытия файла для объекта ЧтениеТекста, ЗаписьТекста, ДвоичныееДанные, ЧтениеXML, ЗаписьXML
''' </summary>
<PerfolentaType>
<EnglishAlias("FileOpenMode")>
Public Enum РежимОткрытияФайла
    ''' <summary>
    ''' Открывает существующий файл, позволяет записывать только в конец.
    ''' </summary>
    <EnglishAlias("Append")>
    Дописать = 0
    ''' <summary>
    ''' Открывает файл. При этом, содержимое удаляется, оставляя нулевой размер.
    ''' </summary>
    <EnglishAlias("Truncate")>
    Обрезать = 1
    ''' <summary>
    ''' Открывает существующий файл.
    ''' </summary>
    <EnglishAlias("Open")>
    Открыть = 2
    ''' <summary>
    ''' Открывает существующий файл или создаёт новый.
    ''' </summary>
    <EnglishAlias("OpenOrCreate")>
    ОткрытьИлиСоздать = 3
    ''' <summary>
    ''' Создаёт файл. Если файл уже существует, он будет затёрт.
    ''' </summary>
    <EnglishAlias("Create")>
    Создать = 4
    ''' <summary>
    ''' Создаёт новый файл. Если файл уже существует, то генерируется исключение.
    ''' </summary>
    <EnglishAlias("CreateNew")>
    СоздатьНовый = 5
End Enum

''' <summary>
''' Режим проверки элементов
''' </summary>
<PerfolentaType>
<EnglishAlias("ValidatingElementsMode")>
Public Enum РежимПроверкиЭлементов
    ''' <summary>
    ''' Наследовать
    ''' </summary>
    <EnglishAlias("Inherit")>
    Наследовать = -1
    ''' <summary>
    ''' Отключить
    ''' </summary>
    <EnglishAlias("Disable")>
    Отключить = 0
    ''' <summary>
    ''' ВключитьИУдерживатьФокус
    ''' </summary>
    <EnglishAlias("EnablePreventFocusChange")>
    ВключитьИУдерживатьФокус = 1
    ''' <summary>
    ''' ВключитьНоНеУдерживатьФокус
    ''' </summary>
    <EnglishAlias("EnableAllowFocusChange")>
    ВключитьНоНеУдерживатьФокус = 2
End Enum

''' <summary>
''' "Режим сохранения путей" ZIP.
''' </summary>
<PerfolentaType>
<EnglishAlias("ZIPStorePathsMode")>
Public Enum РежимСохраненияПутейZIP
    ''' <summary>
    ''' НеСохранятьПути
    ''' </summary>
    <EnglishAlias("DontStorePath")>
    НеСохранятьПути = 0
    ''' <summary>
    ''' СохранятьОтносительныеПути
    ''' </summary>
    <EnglishAlias("StoreRelativePath")>
    СохранятьОтносительныеПути = 1
    ''' <summary>
    ''' СохранятьПолныеПути
    ''' </summary>
    <EnglishAlias("StoreFullPath")>
    СохранятьПолныеПути = 2
End Enum

''' <summary>
''' Задаёт режим открытия файла.
''' </summary>
<PerfolentaType>
<EnglishAlias("FileOpenMode")>
Public Enum РежимыОткрытияФайла
    ''' <summary>
    ''' Открытие для чтения (запись не разрешена).
    ''' </summary>
    <EnglishAlias("Read")>
    Чтение = 1
    ''' <summary>
    ''' Открытие для записи (чтение не разрешено).
    ''' </summary>
    <EnglishAlias("Write")>
    Запись = 2
    ''' <summary>
    ''' Открытие для чтения и записи.
    ''' </summary>
    <EnglishAlias("ReadWrite")>
    ЧтениеИЗапись = 3
End Enum

''' <summary>
''' Возможные варианты отображения окон в приложении.
''' </summary>
<PerfolentaType>
<EnglishAlias("WindowAppearanceModes")>
Public Enum РежимыОтображенияОкна
    ''' <summary>
    ''' Нормальное.
    ''' </summary>
    <EnglishAlias("Normal")>
    Нормальное = 0
    ''' <summary>
    ''' Свернуто.
    ''' </summary>
    <EnglishAlias("Minimized")>
    Свернуто = 1
    ''' <summary>
    ''' Развернуто.
    ''' </summary>
    <EnglishAlias("Maximized")>
    Развернуто = 2
End Enum

''' <summary>
''' Режимы перезаписи существующих ресурсов ZIP: перезаписать, не перезаписывать, записать, вызвать исключение.
''' </summary>
<PerfolentaType>
<EnglishAlias("OverWriteExistingMode")>
Public Enum РежимыПерезаписиСуществующих
    ''' <summary>
    ''' Существующие ресурсы перезаписываются.
    ''' </summary>
    <EnglishAlias("OverWrite")>
    Перезаписать = 0
    ''' <summary>
    ''' Существующие ресурсы не перезаписываются.
    ''' </summary>
    <EnglishAlias("NotOverWrite")>
    НеПерезаписывать = 1
    ''' <summary>
    ''' Новые ресурсы записываются даже в том случае, если присутствуют ресурсы с одинаковым именем.
    ''' </summary>
    <EnglishAlias("Write")>
    Записать = 2
    ''' <summary>
    ''' Возбуждение исключения при попытке записи одноимённого ресурса.
    ''' </summary>
    <EnglishAlias("Raise")>
    ВызватьИсключение = 3
End Enum

''' <summary>
''' Состояние фонового задания.
''' </summary>
<PerfolentaType>
<EnglishAlias("BackgroundJobState")>
Public Enum СостояниеФоновогоЗадания
    ''' <summary>
    ''' Статус не определён.
    ''' </summary>
    <EnglishAlias("None")>
    СтатусНеопределен = 0
    ''' <summary>
    ''' Задание выполняется.
    ''' </summary>
    <EnglishAlias("Active")>
    Активно = 1
    ''' <summary>
    ''' Задание завершено.
    ''' </summary>
    <EnglishAlias("Completed")>
    Завершено = 2
    ''' <summary>
    ''' Задание завершено аварийно.
    ''' </summary>
    <EnglishAlias("Failed")>
    ЗавершеноАварийно = 3
    ''' <summary>
    ''' Задание отменено.
    ''' </summary>
    <EnglishAlias("Canceled")>
    Отменено = 4
    ''' <summary>
    ''' Задание создано.
    ''' </summary>
    <EnglishAlias("Created")>
    Создано = 5
    ''' <summary>
    ''' Задание ожидает активации.
    ''' </summary>
    <EnglishAlias("WaitingForActivation")>
    ОжидаетАктивации = 6
    ''' <summary>
    ''' Задание ожидает завершения потомка.
    ''' </summary>
    <EnglishAlias("WaitingForChildrenToComplete")>
    ОжидаетЗавершенияПотомка = 7
    ''' <summary>
    ''' Задание ожидает запуска.
    ''' </summary>
    <EnglishAlias("WaitingToRun")>
    ОжидаетЗапуска = 8
End Enum

''' <summary>
''' Способ кодирования вложений интернет-почтового сообщения.
''' </summary>
<PerfolentaType>
<EnglishAlias("InternetMailAttachmentEncodingMode")>
Public Enum СпособКодированияИнтернетПочтовогоСообщения
    ''' <summary>
    ''' MIME.
    ''' </summary>
    <EnglishAlias("MIME")>
    MIME = 0
    ''' <summary>
    ''' UUEncode.
    ''' </summary>
    <EnglishAlias("UUEncode")>
    UUEncode = 1
End Enum

''' <summary>
''' Способ кодирования не ASCII символов интернет-почтового сообщения.
''' </summary>
<PerfolentaType>
<EnglishAlias("InternetMailMessageNonASCIISymbolsEncodingMode")>
Public Enum СпособКодированияНеASCIIСимволовИнтернетПочтовогоСообщения
    ''' <summary>
    ''' MIME.
    ''' </summary>
    <EnglishAlias("MIME")>
    MIME = 0
    ''' <summary>
    ''' Без кодирования.
    ''' </summary>
    <EnglishAlias("None")>
    БезКодирования = 2
    ''' <summary>
    ''' QuotedPrintable.
    ''' </summary>
    <EnglishAlias("QuotedPrintable")>
    QuotedPrintable = 1
End Enum

''' <summary>
''' Способ кодирования строки.
''' </summary>
<PerfolentaType>
<EnglishAlias("StringEncodingMethod")>
Public Enum СпособКодированияСтроки
    ''' <summary>
    ''' URL в кодировке URL.
    ''' </summary>
    <EnglishAlias("URLInURLEncoding")>
    URLВКодировкеURL = 0
    ''' <summary>
    ''' Кодировка URL.
    ''' </summary>
    <EnglishAlias("URLEncoding")>
    КодировкаURL = 1
End Enum

''' <summary>
''' Статус разбора почтового сообщения.
''' </summary>
<PerfolentaType>
<EnglishAlias("InternetMailMessageParseStatus")>
Public Enum СтатусРазбораПочтовогоСообщения
    ''' <summary>
    ''' Обнаружены ошибки.
    ''' </summary>
    <EnglishAlias("ErrorsDetected")>
    ОбнаруженыОшибки = 0
    ''' <summary>
    ''' Ошибок не обнаружено.
    ''' </summary>
    <EnglishAlias("ErrorsNotDetected")>
    ОшибокНеОбнаружено = 1
End Enum

''' <summary>
''' Статус сообщения.
''' </summary>
<PerfolentaType>
<EnglishAlias("MessageStatus")>
Public Enum СтатусСообщения
    ''' <summary>
    ''' Без статуса.
    ''' </summary>
    <EnglishAlias("WithoutStatus")>
    БезСтатуса = 0
    ''' <summary>
    ''' Важное.
    ''' </summary>
    <EnglishAlias("Important")>
    Важное = 1
    ''' <summary>
    ''' Внимание.
    ''' </summary>
    <EnglishAlias("Attention")>
    Внимание = 2
    ''' <summary>
    ''' Информация.
    ''' </summary>
    <EnglishAlias("Information")>
    Информация = 3
    ''' <summary>
    ''' Обычное.
    ''' </summary>
    <EnglishAlias("Ordinary")>
    Обычное = 4
    ''' <summary>
    ''' Очень важное.
    ''' </summary>
    <EnglishAlias("VeryImportant")>
    ОченьВажное = 5
End Enum

''' <summary>
''' Стиль границ формы.
''' </summary>
<PerfolentaType>
<EnglishAlias("FormBorderStyle")>
Public Enum СтильГраницФормы
    ''' <summary>
    ''' Нет.
    ''' </summary>
    <EnglishAlias("None")>
    Нет = 0
    ''' <summary>
    ''' Фиксированные одинарные.
    ''' </summary>
    <EnglishAlias("FixedSingle")>
    ФиксОдинарные = 1
    ''' <summary>
    ''' Фиксированные трёхмерные.
    ''' </summary>
    <EnglishAlias("Fixed3D")>
    ФиксТрехмерные = 2
    ''' <summary>
    ''' Фиксированный диалог.
    ''' </summary>
    <EnglishAlias("FixedDialog")>
    ФиксДиалог = 3
    ''' <summary>
    ''' Изменяемый размер.
    ''' </summary>
    <EnglishAlias("Sizable")>
    ИзменяемыйРазмер = 4
    ''' <summary>
    ''' Фиксированное окно инструментов.
    ''' </summary>
    <EnglishAlias("FixedToolWindow")>
    ФиксОкноИнструментов = 5
    ''' <summary>
    ''' Изменяемое окно инструментов.
    ''' </summary>
    <EnglishAlias("SizableToolWindow")>
    ИзменяемоеОкноИнструментов = 6
End Enum

''' <summary>
''' Стиль пиктограммы изменения размеров.
''' </summary>
<PerfolentaType>
<EnglishAlias("SizeGripStyle")>
Public Enum СтильПиктограммыИзмененияРазмеров
    ''' <summary>
    ''' Авто.
    ''' </summary>
    <EnglishAlias("Auto")>
    Авто = 0
    ''' <summary>
    ''' Показать.
    ''' </summary>
    <EnglishAlias("Show")>
    Показать = 1
    ''' <summary>
    ''' Скрыть.
    ''' </summary>
    <EnglishAlias("Hide")>
    Скрыть = 2
End Enum

''' <summary>
''' Тип значения JSON.
''' </summary>
<PerfolentaType>
<EnglishAlias("JSONValueType")>
<ЛогическаяГруппа("JSON")>
Public Enum ТипЗначенияJSON
    ''' <summary>
    ''' Null = 0 is the value of an unset field of this type. A defaulted variable therefore
    ''' reads as Null, not as Неопределено (1) or Ничего (11), and these three are distinct.
    ''' Each end marker sits three below its start: НачалоМассива 9 / КонецМассива 6,
    ''' НачалоОбъекта 10 / КонецОбъекта 7, НачалоКонструктора 8 / КонецКонструктора 5. Число
    ''' (13), ЦелоеЧисло (14) and ВещественноеЧисло (15) are separate values, so a check for one
    ''' does not match the others.
    ''' </summary>
    <EnglishAlias("Null")>
    Null = 0
    <EnglishAlias("Undefined")>
    Неопределено = 1
    <EnglishAlias("Boolean")>
    Булево = 2
    <EnglishAlias("PropertyName")>
    ИмяСвойства = 3
    <EnglishAlias("Comment")>
    Комментарий = 4
    <EnglishAlias("ConstructorEnd")>
    КонецКонструктора = 5
    <EnglishAlias("ArrayEnd")>
    КонецМассива = 6
    <EnglishAlias("ObjectEnd")>
    КонецОбъекта = 7
    <EnglishAlias("ConstructorStart")>
    НачалоКонструктора = 8
    <EnglishAlias("ArrayStart")>
    НачалоМассива = 9
    <EnglishAlias("ObjectStart")>
    НачалоОбъекта = 10
    <EnglishAlias("None")>
    Ничего = 11
    <EnglishAlias("String")>
    Строка = 12
    <EnglishAlias("Number")>
    Число = 13
    <EnglishAlias("IntegerNumber")>
    ЦелоеЧисло = 14
    <EnglishAlias("FloatNumber")>
    ВещественноеЧисло = 15
    <EnglishAlias("Date")>
    Дата = 16
    <EnglishAlias("Bytes")>
    МассивБайтов = 17
    <EnglishAlias("RawData")>
    ПроизвольныеДанные = 18
End Enum

''' <summary>
''' Тип картинки.
''' </summary>
<PerfolentaType>
<EnglishAlias("PictureType")>
Public Enum ТипКартинки
    ''' <summary>
    ''' Пустая картинка.
    ''' </summary>
    <EnglishAlias("Empty")>
    Пустая = 0
    ''' <summary>
    ''' Bitmap.
    ''' </summary>
    <EnglishAlias("Bitmap")>
    Bitmap = 1
    ''' <summary>
    ''' BitmapSource.
    ''' </summary>
    <EnglishAlias("BitmapSource")>
    BitmapSource = 2
    ''' <summary>
    ''' Для обычных форм.
    ''' </summary>
    <EnglishAlias("ForOrdinaryForms")>
    ДляОбычныхФорм = 1
    ''' <summary>
    ''' Для планшета.
    ''' </summary>
    <EnglishAlias("ForTablet")>
    ДляПланшета = 2
End Enum

''' <summary>
''' Тип платформы.
''' </summary>
<PerfolentaType>
<EnglishAlias("PlatformType")>
Public Enum ТипПлатформы
    ''' <summary>
    ''' Values come in pairs per OS, with the 32-bit member even and the 64-bit member odd. For
    ''' example, Windows_x86_64 = 2 * 2 + 1 = 5 and Linux_x86 = 0 * 2 + 0 = 0. The OS order here
    ''' is Linux, MacOS, Windows, which differs from ПлатформыОС (МакОС = 0, Юникс = 1, Виндовс
    ''' = 2). So value \ 2 does not give a ПлатформыОС value: Linux_x86 \ 2 = 0 would read as
    ''' МакОС.
    ''' </summary>
    <EnglishAlias("Linux_x86")>
    Linux_x86 = 0
    <EnglishAlias("Linux_x86_64")>
    Linux_x86_64 = 1
    <EnglishAlias("MacOS_x86")>
    MacOS_x86 = 2
    <EnglishAlias("MacOS_x86_64")>
    MacOS_x86_64 = 3
    <EnglishAlias("Windows_x86")>
    Windows_x86 = 4
    ''' <summary>
    ''' This is the highest value, 2 * 2 + 1. A new OS added after Windows would start at 6 to
    ''' keep the pairing.
    ''' </summary>
    <EnglishAlias("Windows_x86_64")>
    Windows_x86_64 = 5
End Enum

#End Region

#Region "Структуры"

''' <summary>
''' Статистика листа табличного документа
''' </summary>
<PerfolentaType>
<EnglishAlias("SpreadsheetDocumentWorksheetStatistics")>
Public Structure СтатистикаЛистаТабличногоДокумента
    ''' <summary>
    ''' Свойство содержит количество ячеек таблицы, которые содержат текст.
    ''' </summary>
    <EnglishAlias("NumberOfCells")>
    Public КоличествоЯчеек As Integer
    ''' <summary>
    ''' Свойство содержит количество строк табличного документа.
    ''' </summary>
    <EnglishAlias("NumberOfRows")>
    Public КоличествоСтрок As Integer
    ''' <summary>
    ''' Свойство содержит количество колонок табличного документа.
    ''' </summary>
    <EnglishAlias("NumberOfColumns")>
    Public КоличествоКолонок As Integer
    ''' <summary>
    ''' Свойство содержит индекс первой строки табличного документа.
    ''' </summary>
    <EnglishAlias("StartRowIndex")>
    Public ИндексНачСтроки As Integer
    ''' <summary>
    ''' Свойство содержит индекс последней строки табличного документа.
    ''' </summary>
    <EnglishAlias("EndRowIndex")>
    Public ИндексКонСтроки As Integer
    ''' <summary>
    ''' Свойство содержит индекс первой колонки табличного документа.
    ''' </summary>
    <EnglishAlias("StartColumnIndex")>
    Public ИндексНачКолонки As Integer
    ''' <summary>
    ''' свойство содержит индекс последней колонки табличного документа.
    ''' </summary>
    <EnglishAlias("EndColumnIndex")>
    Public ИндексКонКолонки As Integer
End Structure


#End Region

#Region "Типы событий"

''' <summary>
''' Определяет обработчик события.
''' </summary>
''' <param name="Источник">Объект.
''' Объект, вызвавший событие.</param>
''' <param name="Параметры">ПараметрыСобытия.
''' Аргументы конкретного вызываемого события.</param>
Public Delegate Sub ОбработчикСобытия(ByVal Источник As Object, ByVal Параметры As ПараметрыСобытия)

#End Region

#Region "Типы Процедур и Функций"

''' <summary>
''' Данный тип задаёт структуру процедуры с одним параметром.
''' </summary>
''' <param name="Параметр1">Параметр - Любой. Первый параметр вызываемой процедуры.</param>
Public Delegate Sub ПроцедураCЧисломПараметров1(ByVal Параметр1 As Object)

''' <summary>
''' Данный тип задаёт структуру процедуры с двумя параметрами.
''' </summary>
''' <param name="Параметр1">Параметр - Любой. Первый параметр вызываемой процедуры.</param>
''' <param name="Параметр2">Параметр - Любой. Второй параметр вызываемой процедуры.</param>
Public Delegate Sub ПроцедураCЧисломПараметров2(ByVal Параметр1 As Object,
                                                ByVal Параметр2 As Object)

''' <summary>
''' Данный тип задаёт структуру процедуры с тремя параметрами.
''' </summary>
''' <param name="Параметр1">Параметр - Любой. Первый параметр вызываемой процедуры.</param>
''' <param name="Параметр2">Параметр - Любой. Второй параметр вызываемой процедуры.</param>
''' <param name="Параметр3">Параметр - Любой. Третий параметр вызываемой процедуры.</param>
Public Delegate Sub ПроцедураCЧисломПараметров3(ByVal Параметр1 As Object,
                                                ByVal Параметр2 As Object,
                                                ByVal Параметр3 As Object)

''' <summary>
''' Данный тип задаёт структуру процедуры с четырьмя параметрами.
''' </summary>
''' <param name="Параметр1">Параметр - Любой. Первый параметр вызываемой процедуры.</param>
''' <param name="Параметр2">Параметр - Любой. Второй параметр вызываемой процедуры.</param>
''' <param name="Параметр3">Параметр - Любой. Третий параметр вызываемой процедуры.</param>
''' <param name="Параметр4">Параметр - Любой. Четвёртый параметр вызываемой процедуры.</param>
Public Delegate Sub ПроцедураCЧисломПараметров4(ByVal Параметр1 As Object,
                                                ByVal Параметр2 As Object,
                                                ByVal Параметр3 As Object,
                                                ByVal Параметр4 As Object)

''' <summary>
''' Данный тип задаёт структуру процедуры с пятью параметрами.
''' </summary>
''' <param name="Параметр1">Параметр - Любой. Первый параметр вызываемой процедуры.</param>
''' <param name="Параметр2">Параметр - Любой. Второй параметр вызываемой процедуры.</param>
''' <param name="Параметр3">Параметр - Любой. Третий параметр вызываемой процедуры.</param>
''' <param name="Параметр4">Параметр - Любой. Четвёртый параметр вызываемой процедуры.</param>
''' <param name="Параметр5">Параметр - Любой. Пятый параметр вызываемой процедуры.</param>
Public Delegate Sub ПроцедураCЧисломПараметров5(ByVal Параметр1 As Object,
                                                ByVal Параметр2 As Object,
                                                ByVal Параметр3 As Object,
                                                ByVal Параметр4 As Object,
                                                ByVal Параметр5 As Object)

''' <summary>
''' Данный тип задаёт структуру процедуры с шестью параметрами.
''' </summary>
''' <param name="Параметр1">Параметр - Любой. Первый параметр вызываемой процедуры.</param>
''' <param name="Параметр2">Параметр - Любой. Второй параметр вызываемой процедуры.</param>
''' <param name="Параметр3">Параметр - Любой. Третий параметр вызываемой процедуры.</param>
''' <param name="Параметр4">Параметр - Любой. Четвёртый параметр вызываемой процедуры.</param>
''' <param name="Параметр5">Параметр - Любой. Пятый параметр вызываемой процедуры.</param>
''' <param name="Параметр6">Параметр - Любой. Шестой параметр вызываемой процедуры.</param>
Public Delegate Sub ПроцедураCЧисломПараметров6(ByVal Параметр1 As Object,
                                                ByVal Параметр2 As Object,
                                                ByVal Параметр3 As Object,
                                                ByVal Параметр4 As Object,
                                                ByVal Параметр5 As Object,
                                                ByVal Параметр6 As Object)

''' <summary>
''' Данный тип задаёт структуру процедуры с семью параметрами.
''' </summary>
''' <param name="Параметр1">Параметр - Любой. Первый параметр вызываемой процедуры.</param>
''' <param name="Параметр2">Параметр - Любой. Второй параметр вызываемой процедуры.</param>
''' <param name="Параметр3">Параметр - Любой. Третий параметр вызываемой процедуры.</param>
''' <param name="Параметр4">Параметр - Любой. Четвёртый параметр вызываемой процедуры.</param>
''' <param name="Параметр5">Параметр - Любой. Пятый параметр вызываемой процедуры.</param>
''' <param name="Параметр6">Параметр - Любой. Шестой параметр вызываемой процедуры.</param>
''' <param name="Параметр7">Параметр - Любой. Седьмой параметр вызываемой процедуры.</param>
Public Delegate Sub ПроцедураCЧисломПараметров7(ByVal Параметр1 As Object,
                                                ByVal Параметр2 As Object,
                                                ByVal Параметр3 As Object,
                                                ByVal Параметр4 As Object,
                                                ByVal Параметр5 As Object,
                                                ByVal Параметр6 As Object,
                                                ByVal Параметр7 As Object)

''' <summary>
''' Данный тип задаёт структуру процедуры с восемью параметрами.
''' </summary>
''' <param name="Параметр1">Параметр - Любой. Первый параметр вызываемой процедуры.</param>
''' <param name="Параметр2">Параметр - Любой. Второй параметр вызываемой процедуры.</param>
''' <param name="Параметр3">Параметр - Любой. Третий параметр вызываемой процедуры.</param>
''' <param name="Параметр4">Параметр - Любой. Четвёртый параметр вызываемой процедуры.</param>
''' <param name="Параметр5">Параметр - Любой. Пятый параметр вызываемой процедуры.</param>
''' <param name="Параметр6">Параметр - Любой. Шестой параметр вызываемой процедуры.</param>
''' <param name="Параметр7">Параметр - Любой. Седьмой параметр вызываемой процедуры.</param>
''' <param name="Параметр8">Параметр - Любой. Восьмой параметр вызываемой процедуры.</param>
Public Delegate Sub ПроцедураCЧисломПараметров8(ByVal Параметр1 As Object,
                                                ByVal Параметр2 As Object,
                                                ByVal Параметр3 As Object,
                                                ByVal Параметр4 As Object,
                                                ByVal Параметр5 As Object,
                                                ByVal Параметр6 As Object,
                                                ByVal Параметр7 As Object,
                                                ByVal Параметр8 As Object)

''' <summary>
''' Данный тип задаёт структуру процедуры без параметров.
''' </summary>
Public Delegate Sub ПроцедураБезПараметров()

''' <summary>
''' Данный тип задаёт структуру внешней процедуры логирования.
''' </summary>
''' <param name="Сообщение">Строка - Сообщение.</param>
Public Delegate Sub ПроцедураЛогирования(ByVal Сообщение As String)

''' <summary>
''' Процедура передачи сообщения в лог.
''' </summary>
''' <param name="УровеньЛога"><see cref="УровниЛога">УровниЛога</see> - Уровень лога.</param>
''' <param name="Сообщение">Строка - Сообщение.</param>
''' <param name="Параметры">МассивПроизвольный - Параметры.</param>
Public Delegate Sub ПроцедураПередачиСообщенияВЛог(ByVal УровеньЛога As УровниЛога,
                                                   ByVal Сообщение As String,
                                                   ByVal Параметры() As Object)

''' <summary>
''' Обработчик события, связанного с элементами управления.
''' </summary>
''' <param name="ТипЭУ">Строка - Тип элемента управления.</param>
''' <param name="ИмяЭУ">Строка - Имя элемента управления.</param>
''' <param name="ИмяСобытия">Строка - Имя события.</param>
''' <param name="Параметры"><see cref="Структура">Структура</see> Событийных параметров.</param>
Public Delegate Sub ПроцедураСобытиеЭлементаУправления(ByVal ТипЭУ As String,
                                                       ByVal ИмяЭУ As String,
                                                       ByVal ИмяСобытия As String,
                                                       ByVal Параметры As Структура)

#End Region
