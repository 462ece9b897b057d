#Region "ТипУзлаXML"
''' <summary>
''' Тип узла XML
''' </summary>
<PerfolentaType()>
<EnglishAlias("XMLNodeType")>
Public Enum ТипУзлаXML
    ''' <summary>
    ''' Узел не существует
    ''' </summary>
    <EnglishAlias("None")>
    Ничего = 0
    ''' <summary>
    ''' Начало элемента
    ''' </summary>
    <EnglishAlias("StartElement")>
    НачалоЭлемента = 1
    ''' <summary>
    ''' Атрибут
    ''' </summary>
    <EnglishAlias("Attribute")>
    Атрибут = 2
    ''' <summary>
    ''' Текст 
    ''' </summary>
    <EnglishAlias("Text")>
    Текст = 3
    ''' <summary>
    ''' Секция CDATA
    ''' </summary>
    <EnglishAlias("CDATASection")>
    СекцияCDATA = 4
    ''' <summary>
    ''' Ссылка на сущность
    ''' </summary>
    <EnglishAlias("EntityReference")>
    СсылкаНаСущность = 5
    ''' <summary>
    ''' Сущность
    ''' </summary>
    <EnglishAlias("Entity")>
    Сущность = 6
    ''' <summary>
    ''' Инструкция обработки
    ''' </summary>
    <EnglishAlias("ProcessingInstruction")>
    ИнструкцияОбработки = 7
    ''' <summary>
    ''' Комментарий
    ''' </summary>
    <EnglishAlias("Comment")>
    Комментарий = 8
    ''' <summary>
    ''' Документ
    ''' </summary>
    <EnglishAlias("Document")>
    Документ = 9
    ''' <summary>
    ''' Определение типа документа
    ''' </summary>
    <EnglishAlias("DocumentTypeDefinition")>
    ОпределениеТипаДокумента = 10
    ''' <summary>
    ''' Фрагмент документа
    ''' </summary>
    <EnglishAlias("DocumentFragment")>
    ФрагментДокумента = 11
    ''' <summary>
    ''' Нотация
    ''' </summary>
    <EnglishAlias("Notation")>
    Нотация = 12
    ''' <summary>
    ''' Пробельные символы
    ''' </summary>
    <EnglishAlias("Whitespace")>
    ПробельныеСимволы = 13
    ''' <summary>
    ''' Значимые пробельные символы
    ''' </summary>
    <EnglishAlias("SignificantWhitespace")>
    ЗначащиеПробельныеСимволы = 14
    ''' <summary>
    ''' Конец элемента
    ''' </summary>
    <EnglishAlias("EndElement")>
    КонецЭлемента = 15
    ''' <summary>
    ''' Конец сущности
    ''' </summary>
    <EnglishAlias("EndEntity")>
    КонецСущности = 16
    ''' <summary>
    ''' Объявление XML
    ''' </summary>
    <EnglishAlias("XmlDeclaration")>
    ОбъявлениеXML = 17
End Enum
#End Region
