''' <summary>
''' Коллекция значений любого типа с ключами-строками.
''' </summary>
<PerfolentaType, EnglishAlias("Structure")>
Public Class Структура
    Implements IEnumerable(Of КлючИЗначение(Of String, Object))

    ''' <summary>
    ''' Every entry is kept in a generic Структура(Of Object), and each member below forwards to it,
    ''' so behaviour on duplicate or missing keys comes from that store.
    ''' </summary>
    Private ReadOnly m_Значения As New Структура(Of Object)

    <EnglishAlias("Insert")>
    Public Sub Вставить(Ключ As String, Optional Значение As Object = Nothing)
        m_Значения.Вставить(Ключ, Значение)
    End Sub

    <EnglishAlias("ContainsKey")>
    Public Function СодержитКлюч(Ключ As String) As Boolean
        Return m_Значения.СодержитКлюч(Ключ)
    End Function

    Default Public Property Item(Ключ As String) As УниТип
        Get
            ' Each read wraps the stored object in a new УниТип, and the setter keeps only
            ' value.Значение, so the wrapper itself is never stored.
            Return New УниТип(m_Значения(Ключ))
        End Get
        Set(value As УниТип)
            m_Значения(Ключ) = value.Значение
        End Set
    End Property

    Public Function GetEnumerator() As IEnumerator(Of КлючИЗначение(Of String, Object)) Implements IEnumerable(Of КлючИЗначение(Of String, Object)).GetEnumerator
        Return m_Значения.GetEnumerator()
    End Function

    ''' <summary>
    ''' The non-generic enumerator hands back the typed one, so both kinds of loop see the same
    ''' pairs.
    ''' </summary>
    Private Function IEnumerable_GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return GetEnumerator()
    End Function

End Class
