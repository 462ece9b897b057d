''' <summary>
''' Пара из ключа и значения.
''' </summary>
<PerfolentaType, EnglishAlias("KeyAndValue")>
Public Class КлючИЗначение(Of ТКлюч, ТЗначение)

    ''' <summary>
    ''' Both parts are assigned only here, so the pair cannot be repointed after it is constructed.
    ''' </summary>
    Public Sub New(Ключ As ТКлюч, Значение As ТЗначение)
        _Ключ = Ключ
        _Значение = Значение
    End Sub

    <EnglishAlias("Key")>
    Public ReadOnly Property Ключ As ТКлюч

    <EnglishAlias("Value")>
    Public ReadOnly Property Значение As ТЗначение

End Class
