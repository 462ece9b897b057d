' Maps each Integer index from ИндексС to ИндексПо by Шаг through a required function and yields
' the results, of type Т, as a generic read-only collection. Unlike the numeric variants,
' construction rejects a zero step and a missing function, so every enumeration calls m_Func and
' Count never divides by zero. Each GetEnumerator call starts a new lazy iterator, and CopyTo
' drives that same iterator.
Imports System.Collections.Generic
Imports System.Runtime.CompilerServices

<PerfolentaType, EnglishAlias("EnumeratorRange")>
Partial Public Class ПеречислительРядТ(Of Т)
    Implements ICollection(Of Т), IEnumerable(Of Т)

    Private m_Func As ФункцияПеречислителяРядТ(Of Т)

    ''' <summary>
    ''' A Shared member of a generic class exists once per constructed type, so ПеречислительРядТ(Of
    ''' String) and ПеречислительРядТ(Of Integer) each keep their own flag.
    ''' </summary>
    <EnglishAlias("NoIncludeIndexTo")> Public Shared Property НеВключаяИндексПо As Boolean = False

    <EnglishAlias("FromIndex")> Public ReadOnly Property ИндексС As Integer
    <EnglishAlias("ToIndex")> Public ReadOnly Property ИндексПо As Integer
    <EnglishAlias("Step")> Public ReadOnly Property Шаг As Integer

    ''' <summary>
    ''' Private, so the validating constructor is the only public way to create an instance.
    ''' </summary>
    Private Sub New()
    End Sub

    Public Sub New(ИндексС As Integer, ИндексПо As Integer, Шаг As Integer,
                   ФункцияРяда As ФункцияПеречислителяРядТ(Of Т))
        _ИндексС = ИндексС
        _ИндексПо = ИндексПо
        _Шаг = Шаг
        ' The step is checked before the function, so a zero step is reported first. Both failures
        ' throw a plain Exception.
        If _Шаг = 0 Then
            Throw New Exception("Шаг равен нулю.")
        End If
        Me.m_Func = ФункцияРяда
        If Me.m_Func Is Nothing Then Throw New Exception("Не задана функция ряда.")
    End Sub

    Private Iterator Function GetEnumeratorImpl() As IEnumerator(Of Т)

        ' m_Func runs once per index on every enumeration, so an expensive or side-effecting
        ' function repeats on each pass.
        For z As Integer = ИндексС To If(НеВключаяИндексПо, ИндексПо - Math.Sign(Шаг), ИндексПо) Step Шаг
            Yield m_Func(z)
        Next

    End Function

    Public Function GetEnumerator() As IEnumerator(Of Т) Implements IEnumerable(Of Т).GetEnumerator
        Return GetEnumeratorImpl()
    End Function

    Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
        Return GetEnumeratorImpl()
    End Function

    ' =============================== interface implementation

    Public ReadOnly Property Count As Integer Implements ICollection(Of Т).Count
        Get
            ' Шаг is never zero here, so the division cannot fail. Example: 0 to 9 step 2
            ' gives (9 + 2) \ 2 = 5.
            Return Math.Max(0, (((If(НеВключаяИндексПо, ИндексПо - Math.Sign(Шаг), ИндексПо)) - ИндексС) + Шаг) \ Шаг)
        End Get
    End Property

    Public ReadOnly Property IsReadOnly As Boolean Implements ICollection(Of Т).IsReadOnly
        Get
            Return True
        End Get
    End Property

    Private Sub Add(item As Т) Implements ICollection(Of Т).Add
        Throw New NotImplementedException
    End Sub

    Private Sub Clear() Implements ICollection(Of Т).Clear
        Throw New NotImplementedException
    End Sub

    ''' <summary>
    ''' Fills from arrayIndex with no bounds check. An array that is too short throws
    ''' IndexOutOfRangeException after the earlier elements were written.
    ''' </summary>
    Private Sub CopyTo(array() As Т, arrayIndex As Integer) Implements ICollection(Of Т).CopyTo
        Using e = GetEnumeratorImpl()
            Dim ActualOffset As Integer = 0
            Do While e.MoveNext
                array(ActualOffset + arrayIndex) = e.Current
                ActualOffset += 1
            Loop
        End Using

    End Sub

    Private Function Remove(item As Т) As Boolean Implements ICollection(Of Т).Remove
        Throw New NotImplementedException
    End Function
End Class
