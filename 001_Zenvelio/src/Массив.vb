''' <summary>
''' Упорядоченная коллекция значений заданного типа, доступных по индексу.
''' </summary>
<PerfolentaType, EnglishAlias("Array")>
Public Class Массив(Of Т)
    Inherits List(Of Т)

    <EnglishAlias("Add")>
    Public Sub Добавить(Значение As Т)
        Add(Значение)
    End Sub

End Class

''' <summary>
''' Упорядоченная коллекция значений любого типа.
''' </summary>
<PerfolentaType, EnglishAlias("Array")>
Public Class Массив
    Inherits Массив(Of Object)
End Class
