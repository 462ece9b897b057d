''' <summary>
''' Таблица значений: именованные колонки и строки значений любого типа.
''' </summary>
<PerfolentaType, EnglishAlias("ValueTable")>
Public Class ТаблицаЗначений
    Implements IEnumerable(Of СтрокаТаблицыЗначений)

    ''' <summary>
    ''' Rows are kept in the order Добавить created them, so the zero-based position in this list is
    ''' the index that Item takes.
    ''' </summary>
    Private ReadOnly m_Строки As New List(Of СтрокаТаблицыЗначений)

    ''' <summary>
    ''' This one columns object is handed to every new row, and each row looks up names in it when
    ''' read by column name.
    ''' </summary>
    <EnglishAlias("Columns")>
    Public ReadOnly Property Колонки As New КолонкиТаблицыЗначений

    ''' <summary>
    ''' Добавляет строку с пустыми значениями во всех колонках.
    ''' </summary>
    <EnglishAlias("Add")>
    Public Function Добавить() As СтрокаТаблицыЗначений
        ' The row's value array is sized from the column count at this moment. Example: with 2
        ' columns, add a row, then add a third column; that row's array still has length 2, so
        ' index 2 on it throws IndexOutOfRangeException.
        Dim Строка As New СтрокаТаблицыЗначений(Колонки)
        m_Строки.Add(Строка)
        Return Строка
    End Function

    <EnglishAlias("Count")>
    Public Function Количество() As Integer
        Return m_Строки.Count
    End Function

    ''' <summary>
    ''' Out-of-range indexes throw from List(Of T), since nothing checks them here.
    ''' </summary>
    Default Public ReadOnly Property Item(Индекс As Integer) As СтрокаТаблицыЗначений
        Get
            Return m_Строки(Индекс)
        End Get
    End Property

    ''' <summary>
    ''' This enumerates the live list, so adding a row inside a For Each over the table makes the
    ''' enumerator throw InvalidOperationException.
    ''' </summary>
    Public Function GetEnumerator() As IEnumerator(Of СтрокаТаблицыЗначений) Implements IEnumerable(Of СтрокаТаблицыЗначений).GetEnumerator
        Return m_Строки.GetEnumerator()
    End Function

    Private Function IEnumerable_GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return GetEnumerator()
    End Function

End Class

<PerfolentaType, EnglishAlias("ValueTableColumns")>
Public Class КолонкиТаблицыЗначений

    ''' <summary>
    ''' This is Friend so rows can search the names. Duplicates are allowed, and a lookup by name
    ''' returns the first match.
    ''' </summary>
    Friend ReadOnly Имена As New List(Of String)

    <EnglishAlias("Add")>
    Public Sub Добавить(Имя As String)
        Имена.Add(Имя)
    End Sub

    <EnglishAlias("Count")>
    Public Function Количество() As Integer
        Return Имена.Count
    End Function

    ''' <summary>
    ''' Имя колонки по индексу.
    ''' </summary>
    Default Public ReadOnly Property Item(Индекс As Integer) As String
        Get
            Return Имена(Индекс)
        End Get
    End Property

End Class

<PerfolentaType, EnglishAlias("ValueTableRow")>
Public Class СтрокаТаблицыЗначений

    Private ReadOnly m_Колонки As КолонкиТаблицыЗначений
    Private ReadOnly m_Значения As Object()

    Friend Sub New(Колонки As КолонкиТаблицыЗначений)
        m_Колонки = Колонки
        ' With zero columns the bound is -1, which gives an empty array.
        m_Значения = New Object(Колонки.Количество - 1) {}
    End Sub

    <EnglishAlias("Set")>
    Public Sub Установить(Индекс As Integer, Значение As Object)
        m_Значения(Индекс) = Значение
    End Sub

    <EnglishAlias("Get")>
    Public Function Получить(Индекс As Integer) As Object
        Return m_Значения(Индекс)
    End Function

    ''' <summary>
    ''' Имя колонки сравнивается без учёта регистра.
    ''' </summary>
    <EnglishAlias("Get")>
    Public Function Получить(ИмяКолонки As String) As Object
        ' FindIndex gives -1 when no name matches, and indexing the array with -1 then throws
        ' IndexOutOfRangeException.
        Return m_Значения(m_Колонки.Имена.FindIndex(Function(Имя) String.Equals(Имя, ИмяКолонки, StringComparison.OrdinalIgnoreCase)))
    End Function

End Class
