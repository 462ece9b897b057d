#Region "ТипСобытияПриПеретаскивании"
''' <summary>
''' Тип события при перетаскивании
''' </summary>
<PerfolentaType()>
<EnglishAlias("DragEventType")>
Public Enum ТипСобытияПриПеретаскивании
    ''' <summary>
    ''' Бросок объекта.
    ''' </summary>
    <EnglishAlias("Drop")>
    Бросок = 0
    ''' <summary>
    ''' Вход перетаскиваемого объекта в границы данного объекта.
    ''' </summary>
    <EnglishAlias("Enter")>
    Вход = 1
    ''' <summary>
    ''' Выход перетаскиваемого объекта за границы данного объекта.
    ''' </summary>
    <EnglishAlias("Leave")>
    Выход = 2
    ''' <summary>
    ''' Перетаскиваемый объект находится внутри границ данного объекта.
    ''' </summary>
    <EnglishAlias("Over")>
    ПеремещениеНад = 3
End Enum
#End Region
