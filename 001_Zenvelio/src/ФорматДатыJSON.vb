''' <summary>
''' Сериализация Формат даты в JSON
''' </summary>
<PerfolentaType()>
<EnglishAlias("JSONDateFormat")>
<ЛогическаяГруппа("JSON")>
Public Enum ФорматДатыJSON
    ''' <summary>
    ''' The values are implicit: ISO is 0, JavaScript 1 and Microsoft 2. Reordering the members
    ''' changes them.
    ''' </summary>
    <EnglishAlias("ISO")>
    ISO
    <EnglishAlias("JavaScript")>
    JavaScript
    <EnglishAlias("Microsoft")>
    Microsoft
End Enum
