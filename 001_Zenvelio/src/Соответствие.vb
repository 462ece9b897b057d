''' <summary>
''' Коллекция значений, доступных по ключу.
''' </summary>
<PerfolentaType, EnglishAlias("Map")>
Public Class Соответствие(Of ТКлюч, ТЗначение)
    Inherits Dictionary(Of ТКлюч, ТЗначение)

    ''' <summary>
    ''' Добавляет значение по ключу или заменяет уже имеющееся.
    ''' </summary>
    <EnglishAlias("Insert")>
    Public Sub Вставить(Ключ As ТКлюч, Значение As ТЗначение)
        Me(Ключ) = Значение
    End Sub

End Class

''' <summary>
''' Соответствие с ключами и значениями любого типа.
''' </summary>
<PerfolentaType, EnglishAlias("Map")>
Public Class Соответствие
    Inherits Соответствие(Of Object, Object)
End Class
