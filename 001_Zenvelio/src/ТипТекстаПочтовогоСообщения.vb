#Region "ТипТекстаПочтовогоСообщения"
''' <summary>
''' Тип текста почтого сообщения
''' </summary>
<PerfolentaType()>
<EnglishAlias("InternetMailTextType")>
Public Enum ТипТекстаПочтовогоСообщения
    ''' <summary>
    ''' HTML
    ''' </summary>
    <EnglishAlias("HTML")>
    HTML = 0
    ''' <summary>
    ''' Простой текст
    ''' </summary>
    <EnglishAlias("PlainText")>
    ПростойТекст = 1
    ''' <summary>
    ''' Размеченный текст
    ''' </summary>
    <EnglishAlias("RichText")>
    РазмеченныйТекст = 2
End Enum
#End Region
