''' <summary>
''' Compares two values through a late-bound CompareTo on the first one.
''' </summary>
Public NotInheritable Class СравнениеЗначений
    <EnglishAlias("CompareValues")>
    Public Function Сравнить(Значение1, Значение2) As Integer
        Return Значение1.CompareTo(Значение2)
    End Function
End Class
