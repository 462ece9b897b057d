''' <summary>
''' Уровень сжатия ZIP
''' </summary>
<PerfolentaType()>
<EnglishAlias("ZIPCompressionLevel")>
Public Enum УровеньСжатияZIP
    ''' <summary>
    ''' Минимальный
    ''' </summary>
    <EnglishAlias("Minimum")>
    Минимальный
    ''' <summary>
    ''' Оптимальный
    ''' </summary>
    <EnglishAlias("Optimal")>
    Оптимальный
    ''' <summary>
    ''' Максимальный
    ''' </summary>
    <EnglishAlias("Maximum")>
    Максимальный
End Enum
