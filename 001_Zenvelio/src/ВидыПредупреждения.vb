''' <summary>
''' Вид предупреждения: задаёт значок окна сообщения.
''' </summary>
<PerfolentaType, EnglishAlias("MessageBoxKinds")>
Public Enum ВидыПредупреждения
    <EnglishAlias("Message")>
    Сообщение = 0
    <EnglishAlias("Error")>
    Ошибка = 1
    <EnglishAlias("Question")>
    Вопрос = 2
    <EnglishAlias("Warning")>
    Предупреждение = 3
    <EnglishAlias("Information")>
    Информация = 4
End Enum
