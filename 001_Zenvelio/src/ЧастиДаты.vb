#Region "ЧастиДаты"
''' <summary>
''' Части даты
''' </summary>
<PerfolentaType()>
<EnglishAlias("DateFractions")>
Public Enum ЧастиДаты
    ''' <summary>
    ''' Дата без времени
    ''' </summary>
    <EnglishAlias("Date")>
    Дата = 0
    ''' <summary>
    ''' Дата и время
    ''' </summary>
    <EnglishAlias("DateTime")>
    ДатаВремя = 1
    ''' <summary>
    ''' Время без даты
    ''' </summary>
    <EnglishAlias("Time")>
    Время = 2
End Enum
#End Region
