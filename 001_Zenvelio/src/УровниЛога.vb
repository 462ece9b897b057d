#Region "Перечисление УровниЛога"
''' <summary>
''' Уровни лога
''' </summary>
<PerfolentaType()>
<EnglishAlias("LogLevels")>
Public Enum УровниЛога
    ''' <summary>
    ''' Отладка
    ''' </summary>
    <EnglishAlias("Debug")>
    Отладка = 0
    ''' <summary>
    ''' Информация
    ''' </summary>
    <EnglishAlias("Info")>
    Информация = 1
    ''' <summary>
    ''' Предупреждение
    ''' </summary>
    <EnglishAlias("Warning")>
    Предупреждение = 2
    ''' <summary>
    ''' Ошибка
    ''' </summary>
    <EnglishAlias("Error")>
    Ошибка = 3
    ''' <summary>
    ''' Критичная ошибка
    ''' </summary>
    <EnglishAlias("CriticalError")>
    КритичнаяОшибка = 4
    ''' <summary>
    ''' Выключить лог
    ''' </summary>
    <EnglishAlias("SwitchOff")>
    Отключить = 5
End Enum
#End Region
