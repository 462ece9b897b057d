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

    ''' <summary>
    ''' Перечисляет значения как УниТип (For Each v As УниТип In Массив).
    ''' </summary>
    Public Shadows Iterator Function GetEnumerator() As IEnumerator(Of УниТип)
        For Each Значение As Object In DirectCast(Me, List(Of Object))
            Yield If(TypeOf Значение Is УниТип, DirectCast(Значение, УниТип), New УниТип(Значение))
        Next
    End Function

End Class
