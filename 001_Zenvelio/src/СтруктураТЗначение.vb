' Stores string-keyed values in a ConcurrentDictionary and exposes them through Russian-named
' methods and through ICollection over КлючИЗначение pairs. Single operations rely on the
' dictionary's own thread safety. The extra lock m_Lock only serializes the read-then-update in
' the insert methods and the whole-collection scans in the comparison methods. Methods without
' "Попытка" in their name throw on a missing or duplicate key, or after failed retries, while the
' Попытка versions report the outcome as a Boolean. Enumeration, CopyTo and equality read live
' content, so the effects of concurrent writers may show through.
Imports System.Collections.Concurrent

<PerfolentaType>
<EnglishAlias("Structure")>
Public NotInheritable Class Структура(Of ТЗначение)
    Implements System.Collections.Generic.ICollection(Of КлючИЗначение(Of String, ТЗначение)), IEnumerable(Of КлючИЗначение(Of String, ТЗначение))


#Region "Объявления переменных"
    ''' <summary>
    ''' The only store; ReadOnly, so the dictionary object is never replaced, only cleared and
    ''' refilled.
    ''' </summary>
    ReadOnly m_Dict As ConcurrentDictionary(Of String, ТЗначение)
    ''' <summary>
    ''' Taken by the insert-or-update loops and by the value and structure scans; plain adds,
    ''' removals and reads do not take it, so it does not block them.
    ''' </summary>
    Dim m_Lock As New Object()
#End Region

#Region "Конструкторы"
    Public Sub New()
        m_Dict = New ConcurrentDictionary(Of String, ТЗначение)
    End Sub
    ''' <summary>
    ''' Keys come from a comma list: each is trimmed, blanks are skipped, and values are matched by
    ''' position among the non-blank keys only. For "a, ,b,c" with values 1 and 2, a gets 1, b gets
    ''' 2 and c gets the type default. Surplus values are ignored, and a repeated key throws.
    ''' </summary>
    Public Sub New(Ключи As String, ParamArray Значения As ТЗначение())
        m_Dict = New ConcurrentDictionary(Of String, ТЗначение)
        Dim ms As String() = Ключи.Split(","c)
        Dim x As Integer = 0
        For i = 0 To ms.Length - 1
            ms(i) = ms(i).Trim
            If ms(i) <> "" Then
                If x < Значения.Length Then
                    If Not m_Dict.TryAdd(ms(i), Значения(x)) Then
                        Throw New Exception("Ключ " & ms(i) & "уже существует.")
                    End If
                Else
                    If Not m_Dict.TryAdd(ms(i), Nothing) Then
                        Throw New Exception("Ключ " & ms(i) & "уже существует.")
                    End If
                End If
                x += 1
            End If
        Next
    End Sub
    Public Sub New(Коллекция As IEnumerable(Of КлючИЗначение(Of String, ТЗначение)))
        m_Dict = New ConcurrentDictionary(Of String, ТЗначение)
        ЗагрузитьЗначения(Коллекция)
    End Sub
    Public Sub New(ПрефиксКлюча As String, Коллекция As IEnumerable(Of ТЗначение))
        m_Dict = New ConcurrentDictionary(Of String, ТЗначение)
        ЗагрузитьЗначения(ПрефиксКлюча, Коллекция)
    End Sub
#End Region

#Region "Методы"
    <EnglishAlias("LoadValues")>
    Public Sub ЗагрузитьЗначения(Коллекция As IEnumerable(Of КлючИЗначение(Of String, ТЗначение)))
        ' Clears first, then adds pair by pair, so a duplicate key throws partway and leaves the
        ' pairs added before it in place.
        m_Dict.Clear()
        For Each val As КлючИЗначение(Of String, ТЗначение) In Коллекция
            If Not m_Dict.TryAdd(val.Ключ.ToString, val.Значение) Then
                Throw New Exception("Ключ " & val.Ключ.ToString & "уже существует.")
            End If
        Next
    End Sub
    <EnglishAlias("LoadValues")>
    Public Sub ЗагрузитьЗначения(ПрефиксКлюча As String, Коллекция As IEnumerable(Of ТЗначение))
        m_Dict.Clear()
        ' Keys are the prefix plus a running index starting at 0, so prefix "p" with three values
        ' gives p0, p1 and p2. The indices are distinct, so a clash can only come from another
        ' thread adding the same key during the load.
        Dim i As Integer = 0
        For Each val As ТЗначение In Коллекция
            If Not m_Dict.TryAdd(ПрефиксКлюча & i.ToString, val) Then
                Throw New Exception("Ключ " & ПрефиксКлюча & i.ToString & "уже существует.")
            End If
            i += 1
        Next
    End Sub
    <EnglishAlias("Insert")>
    Public Sub Вставить(Ключ As String, Значение As ТЗначение)
        ' Up to ten rounds. TryAdd succeeds if the key is absent; otherwise, under the lock, the
        ' current value is read, and TryUpdate swaps in the new one only if the stored value still
        ' equals the one just read. A concurrent removal or change makes that round fail and the
        ' loop retries, and ten failed rounds end in the exception.
        For i As Integer = 0 To 9
            If m_Dict.TryAdd(Ключ, Значение) Then Exit Sub
            SyncLock m_Lock
                Dim Old As ТЗначение
                If m_Dict.TryGetValue(Ключ, Old) AndAlso m_Dict.TryUpdate(Ключ, Значение, Old) Then Exit Sub
            End SyncLock
        Next
        Throw New Exception("Не удалось установить или обновить значение для ключа " & Ключ & ".")
    End Sub
    <EnglishAlias("TryInsert")>
    Public Function ПопыткаВставить(Ключ As String, Значение As ТЗначение) As Boolean
        Try
            ' Same ten-round add-or-update as Вставить, but any exception, such as one for a
            ' Nothing key, gives False, and so does running out of rounds.
            For i As Integer = 0 To 9
                If m_Dict.TryAdd(Ключ, Значение) Then Return True
                SyncLock m_Lock
                    Dim Old As ТЗначение
                    If m_Dict.TryGetValue(Ключ, Old) AndAlso m_Dict.TryUpdate(Ключ, Значение, Old) Then Return True
                End SyncLock
            Next
        Catch
        End Try
        Return False
    End Function
    <EnglishAlias("TryAdd")>
    Public Function ПопыткаДобавить(Ключ As String, Значение As ТЗначение) As Boolean
        ' Adds only, so an existing key gives False without touching its value; if the key appears
        ' after this check, TryAdd keeps failing and the loop ends with False.
        If m_Dict.ContainsKey(Ключ) Then Return False
        Try
            For i = 0 To 9
                If m_Dict.TryAdd(Ключ, Значение) Then Return True
            Next
        Catch
        End Try
        Return False
    End Function
    <EnglishAlias("Property")>
    Public Function Свойство(Ключ As String, ByRef НайденноеЗначение As ТЗначение) As Boolean
        ' Reads through the indexer, whose KeyNotFoundException for a missing key is caught; the
        ' output value is then reset to the type default and False is returned.
        Try
            НайденноеЗначение = m_Dict(Ключ)
            Return True
        Catch
        End Try
        НайденноеЗначение = Nothing
        Return False
    End Function
    <EnglishAlias("Count")>
    Public Function Количество() As Integer
        Return m_Dict.Count
    End Function
    <EnglishAlias("Clear")>
    Public Sub Очистить()
        m_Dict.Clear()
    End Sub
    <EnglishAlias("Delete")>
    Public Sub Удалить(Ключ As String)
        ' TryRemove discards the removed value, and a missing key throws.
        If Not m_Dict.TryRemove(Ключ, Nothing) Then Throw New Exception("Ключ " & Ключ & " не существует.")
    End Sub
    <EnglishAlias("TryDelete")>
    Public Function ПопыткаУдалить(Ключ As String) As Boolean
        Return m_Dict.TryRemove(Ключ, Nothing)
    End Function
    <EnglishAlias("Pop")>
    Public Function Извлечь(Ключ As String) As ТЗначение
        Dim Result As ТЗначение = Nothing
        ' Removes and returns in one atomic step, so no other thread can take the key between the
        ' lookup and the removal.
        If Not m_Dict.TryRemove(Ключ, Result) Then Throw New Exception("Ключ " & Ключ & " не существует.")
        Return Result
    End Function
    <EnglishAlias("TryPop")>
    Public Function ПопыткаИзвлечь(Ключ As String, ByRef ВозвращаемоеЗначение As ТЗначение) As Boolean
        Return m_Dict.TryRemove(Ключ, ВозвращаемоеЗначение)
    End Function
    <EnglishAlias("ContainsKey")>
    Public Function СодержитКлюч(Ключ As String) As Boolean
        Try
            Return m_Dict.ContainsKey(Ключ)
        Catch
        End Try
        Return False
    End Function
    <EnglishAlias("ContainsValue")>
    Public Function СодержитЗначение(Значение As ТЗначение) As Boolean
        ' Each stored value is compared with its own Equals; an empty value equals only Nothing. The
        ' lock only keeps out other locked operations of this class, not writers.
        SyncLock m_Lock
            For Each pair In m_Dict
                If Object.Equals(pair.Value, Значение) Then Return True
            Next
        End SyncLock
        Return False
    End Function
    Default Public Property Item(Key As String) As ТЗначение
        Get
            ' The getter reports any failure, a missing key included, as an ArgumentException
            ' naming the key.
            Try
                Return m_Dict(Key)
            Catch ex As Exception
                Throw New ArgumentException("Элемент с ключом """ & Key & """ не обнаружен.")
            End Try
        End Get
        Set(value As ТЗначение)
            Try
                ' The setter adds the key if absent or overwrites its value, so the key need not
                ' exist; any failure here is rethrown as a plain Exception.
                m_Dict(Key) = value
            Catch ex As Exception
                Throw New Exception("Элемент с ключом """ & Key & """ не обнаружен.")
            End Try
        End Set
    End Property
    <EnglishAlias("StructuresEquals")>
    Public Function СтруктурыРавны(СтруктураДляСравнения As Структура(Of ТЗначение)) As Boolean
        SyncLock m_Lock
            ' Equal counts, together with every key of the other structure being present here,
            ' mean both hold the same keys. For example, keys a,b against a,c give equal counts,
            ' but the missing c returns False. Only this instance's lock is held, and the other
            ' structure is enumerated without its lock.
            If m_Dict.Count <> СтруктураДляСравнения.Количество Then Return False
            For Each Val As КлючИЗначение(Of String, ТЗначение) In СтруктураДляСравнения
                If Not m_Dict.ContainsKey(Val.Ключ) Then Return False
                If Not Object.Equals(m_Dict(Val.Ключ), Val.Значение) Then Return False
            Next
        End SyncLock
        Return True
    End Function
    Public Overrides Function Equals(obj As Object) As Boolean
        ' Any other object, including Nothing, is unequal.
        If TypeOf obj Is Структура(Of ТЗначение) Then
            Return СтруктурыРавны(CType(obj, Структура(Of ТЗначение)))
        Else
            Return False
        End If
    End Function
#End Region

#Region "Реализация интерфейса IEnumerable"
    Private Iterator Function GetList() As IEnumerator(Of КлючИЗначение(Of String, ТЗначение))
        ' Each pair is wrapped as it is enumerated; the concurrent dictionary allows writes during
        ' enumeration, so the sequence may or may not include them.
        For Each val As KeyValuePair(Of String, ТЗначение) In m_Dict
            Yield New КлючИЗначение(Of String, ТЗначение)(val.Key, val.Value)
        Next
    End Function
    Public Function GetEnumerator() As IEnumerator(Of КлючИЗначение(Of String, ТЗначение)) Implements IEnumerable(Of КлючИЗначение(Of String, ТЗначение)).GetEnumerator
        Return GetList()
    End Function
    Private Function IEnumerable_GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return GetList()
    End Function
#End Region

#Region "Реализация интерфейса ICollection"
    Public ReadOnly Property Count As Integer Implements ICollection(Of КлючИЗначение(Of String, ТЗначение)).Count
        Get
            Return m_Dict.Count
        End Get
    End Property
    Public ReadOnly Property IsReadOnly As Boolean Implements ICollection(Of КлючИЗначение(Of String, ТЗначение)).IsReadOnly
        Get
            Return False
        End Get
    End Property
    Public Sub Add(item As КлючИЗначение(Of String, ТЗначение)) Implements ICollection(Of КлючИЗначение(Of String, ТЗначение)).Add
        ' Adds without overwriting, unlike Вставить, so a duplicate key throws.
        If Not m_Dict.TryAdd(item.Ключ, item.Значение) Then
            Throw New Exception("Ключ " & item.Ключ & "уже существует.")
        End If
    End Sub
    Public Sub Clear() Implements ICollection(Of КлючИЗначение(Of String, ТЗначение)).Clear
        m_Dict.Clear()
    End Sub
    Public Function Contains(item As КлючИЗначение(Of String, ТЗначение)) As Boolean Implements ICollection(Of КлючИЗначение(Of String, ТЗначение)).Contains
        Try
            ' Returns True only if the key exists and its value is equal; an empty value equals only
            ' Nothing. A missing key raises an exception inside, which is caught and gives False.
            If Object.Equals(m_Dict(item.Ключ), item.Значение) Then
                Return True
            End If
        Catch
        End Try
        Return False
    End Function
    Public Sub CopyTo(array() As КлючИЗначение(Of String, ТЗначение), arrayIndex As Integer) Implements ICollection(Of КлючИЗначение(Of String, ТЗначение)).CopyTo
        ' Takes a snapshot array first, then copies only if it fits. A Nothing array, a negative
        ' index or too little room returns silently without copying: with an array of 5, index 3
        ' and 3 items, 5 - 3 = 2 is less than 3, so nothing is written.
        Dim Items = (From pair As KeyValuePair(Of String, ТЗначение) In m_Dict Select New КлючИЗначение(Of String, ТЗначение)(pair.Key, pair.Value)).ToArray
        If array Is Nothing OrElse arrayIndex < 0 OrElse array.Length - arrayIndex < Items.Length Then Exit Sub
        Items.CopyTo(array, arrayIndex)
    End Sub
    Public Function Remove(item As КлючИЗначение(Of String, ТЗначение)) As Boolean Implements ICollection(Of КлючИЗначение(Of String, ТЗначение)).Remove
        Try
            ' Removes only when the stored value equals the given one. A missing key throws inside
            ' and is caught, giving False, and so does a key that another thread removes just
            ' before TryRemove.
            If Object.Equals(m_Dict(item.Ключ), item.Значение) Then
                If Not m_Dict.TryRemove(item.Ключ, Nothing) Then
                    Throw New Exception("Ключ " & item.Ключ & " не существует.")
                End If
                Return True
            End If
        Catch
        End Try
        Return False
    End Function
#End Region

End Class
