' A last-in, first-out collection of arbitrary objects that wraps a generic Stack(Of Object) and
' adds methods with English aliases. Values go in through Добавить and come back in reverse order
' through Проверить, which reads the top, and Извлечь, which also removes it. Both return Nothing
' on an empty stack instead of throwing, so an empty stack looks the same as a pushed Nothing. The
' ICollection and IEnumerable members pass straight through to the inner stack.
Imports System.Collections.Generic
Imports System.Collections

<PerfolentaType> <EnglishAlias("Stack")>
Public NotInheritable Class Стек
    Implements ICollection, IEnumerable(Of Object)
    Private m_Stack As Stack(Of Object)

    Public Sub New()
        m_Stack = New Stack(Of Object)
    End Sub

    <EnglishAlias("Count")>
    Public Function Количество() As Integer
        Return m_Stack.Count
    End Function

    <EnglishAlias("Clear")>
    Public Sub Очистить()
        Try
            m_Stack.Clear()
        Catch ex As Exception

        End Try
    End Sub

    <EnglishAlias("Check")>
    Public Function Проверить() As Object
        Try
            ' Peek throws InvalidOperationException on an empty stack, and the Catch turns that
            ' into the Nothing below.
            Return m_Stack.Peek()
        Catch ex As Exception

        End Try
        Return Nothing
    End Function

    <EnglishAlias("Extract")>
    Public Function Извлечь() As Object
        Try
            ' Pop removes and returns the top item; an empty stack falls through to Nothing, as in
            ' Проверить.
            Return m_Stack.Pop()
        Catch ex As Exception

        End Try
        Return Nothing
    End Function

    <EnglishAlias("Add")>
    Public Sub Добавить(Значение As Object)
        ' Nothing and duplicates are both accepted, and each call adds one element.
        m_Stack.Push(Значение)
    End Sub

    <EnglishAlias("ContainsValue")>
    Public Function СодержитЗначение(Значение As Object) As Boolean
        Try
            ' Contains compares with the default equality comparer, so it matches by Equals and
            ' can find Nothing.
            Return m_Stack.Contains(Значение)
        Catch ex As Exception

        End Try
        Return False
    End Function

    Public Function GetEnumerator() As IEnumerator(Of Object) Implements IEnumerable(Of Object).GetEnumerator
        ' Enumeration runs from the most recently added item to the oldest and removes nothing;
        ' changing the stack during enumeration makes the enumerator throw.
        Return DirectCast(m_Stack, IEnumerable(Of Object)).GetEnumerator()
    End Function

    Private Function IEnumerable_GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return DirectCast(m_Stack, IEnumerable(Of Object)).GetEnumerator()
    End Function

    Public Sub CopyTo(array As Array, index As Integer) Implements ICollection.CopyTo
        ' Items are copied in pop order, so the top element lands at array(index).
        DirectCast(m_Stack, ICollection).CopyTo(array, index)
    End Sub

    Public ReadOnly Property Count As Integer Implements ICollection.Count
        Get
            Return DirectCast(m_Stack, ICollection).Count
        End Get
    End Property

    Public ReadOnly Property SyncRoot As Object Implements ICollection.SyncRoot
        Get
            Return DirectCast(m_Stack, ICollection).SyncRoot
        End Get
    End Property

    Public ReadOnly Property IsSynchronized As Boolean Implements ICollection.IsSynchronized
        Get
            Return DirectCast(m_Stack, ICollection).IsSynchronized
        End Get
    End Property
End Class
