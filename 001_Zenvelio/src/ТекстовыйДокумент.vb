''' <summary>
''' Текстовый документ.
''' </summary>
<PerfolentaType, EnglishAlias("TextDocument")>
Public Class ТекстовыйДокумент
End Class
