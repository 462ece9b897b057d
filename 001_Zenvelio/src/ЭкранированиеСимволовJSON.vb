''' <summary>
''' Экранирование символов JSON
''' </summary>
<PerfolentaType()>
<EnglishAlias("JSONCharactersEscapeMode")>
<ЛогическаяГруппа("JSON")>
Public Enum ЭкранированиеСимволовJSON
    <EnglishAlias("None")>
    Нет
    <EnglishAlias("NotASCIISymbols")>
    СимволыВнеASCII
    <EnglishAlias("SymbolsNotInBMP")>
    СимволыВнеBMP
End Enum
