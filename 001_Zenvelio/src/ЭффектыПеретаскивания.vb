#Region "ЭффектыПеретаскимания"
''' <summary>
''' Эффекты перетаскимания
''' </summary>
<PerfolentaType()>
<EnglishAlias("DragDropEffects")>
Public Enum ЭффектыПеретаскивания
    ''' <summary>
    ''' Бросаемые данные прокручиваются(или копируются, перемещаются либо помещаются ссылки на них). 
    ''' </summary>
    <EnglishAlias("Scroll")>
    Прокрутка = &H80000000
    ''' <summary>
    ''' Бросаемые данные прокручиваются(или копируются, перемещаются либо помещаются ссылки на них). 
    ''' </summary>
    <EnglishAlias("All")>
    Все = &H80000003
    ''' <summary>
    ''' Отмена перетаскивания 
    ''' </summary>
    <EnglishAlias("None")>
    Нет = &H0
    ''' <summary>
    ''' Бросаемые данные копируются в цель перетаскивания
    ''' </summary>
    <EnglishAlias("Copy")>
    Копировать = &H1
    ''' <summary>
    ''' Бросаемые данные переносятся в цель перетаскивания
    ''' </summary>
    <EnglishAlias("Move")>
    Переместить = &H2
    ''' <summary>
    ''' Бросаемые данные ссылаются из цели перетаскивания
    ''' </summary>
    <EnglishAlias("Link")>
    Ссылка = &H4
End Enum
#End Region
