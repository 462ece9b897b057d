' Presents an arithmetic run of Integer indices, from ИндексС to ИндексПо by Шаг, as a read-only
' ICollection, and can map each index through a function before yielding it. Enumeration is lazy:
' each GetEnumerator call starts a fresh iterator, and Contains and CopyTo walk that same
' iterator, while Count is worked out arithmetically from the bounds. The shared НеВключаяИндексПо
' flag is read on every enumeration and every Count call, so changing it changes the range of all
' instances, existing ones included. Members that would change the collection throw.
Imports System.Runtime.CompilerServices

<PerfolentaType, EnglishAlias("EnumeratorRange")>
Public Class ПеречислительРяд
    Implements ICollection(Of Integer), IEnumerable(Of Integer)

    ''' <summary>
    ''' When Nothing, the raw indices are yielded; otherwise each index is replaced by the
    ''' function's result.
    ''' </summary>
    Private m_Func As ФункцияПеречислителяРяд

    ''' <summary>
    ''' Shared by all instances. When True, the upper bound is pulled one unit toward ИндексС, which
    ''' makes ИндексПо exclusive.
    ''' </summary>
    <EnglishAlias("NoIncludeIndexTo")> Public Shared Property НеВключаяИндексПо As Boolean = False

    <EnglishAlias("FromIndex")> Public ReadOnly Property ИндексС As Integer
    <EnglishAlias("ToIndex")> Public ReadOnly Property ИндексПо As Integer
    <EnglishAlias("Step")> Public ReadOnly Property Шаг As Integer

    ''' <summary>
    ''' Neither constructor checks Шаг, so a zero step is accepted here.
    ''' </summary>
    Public Sub New(ИндексС As Integer, ИндексПо As Integer, Шаг As Integer)
        _ИндексС = ИндексС
        _ИндексПо = ИндексПо
        _Шаг = Шаг
    End Sub

    Public Sub New(ИндексС As Integer, ИндексПо As Integer, Шаг As Integer, ФункцияРяда As ФункцияПеречислителяРяд)
        _ИндексС = ИндексС
        _ИндексПо = ИндексПо
        _Шаг = Шаг
        m_Func = ФункцияРяда
    End Sub

    Private Iterator Function GetEnumeratorImpl() As IEnumerator(Of Integer)

        ' Example: 1 to 10 step 3 yields 1, 4, 7, 10; with the flag set, the bound becomes 9 and
        ' 10 is dropped. For a negative step, Math.Sign moves the bound up instead, so 10 to 1
        ' step -3 with exclusion stops at 4.
        For z As Integer = ИндексС To If(НеВключаяИндексПо, ИндексПо - Math.Sign(Шаг), ИндексПо) Step Шаг
            If m_Func Is Nothing Then
                Yield z
            Else
                Yield m_Func(z)
            End If
        Next

    End Function

    ''' <summary>
    ''' Each call returns a new iterator, so separate enumerations do not share position.
    ''' </summary>
    Public Function GetEnumerator() As IEnumerator(Of Integer) Implements IEnumerable(Of Integer).GetEnumerator
        Return GetEnumeratorImpl()
    End Function

    Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
        Return GetEnumeratorImpl()
    End Function

    Public ReadOnly Property Count As Integer Implements ICollection(Of Integer).Count
        Get
            ' Counts indices, not function results. Same example: (10 - 1 + 3) \ 3 = 4, or (9
            ' - 1 + 3) \ 3 = 3 when excluding. A zero Шаг throws DivideByZeroException.
            Return Math.Max(0, (((If(НеВключаяИндексПо, ИндексПо - Math.Sign(Шаг), ИндексПо)) - ИндексС) + Шаг) \ Шаг)
        End Get
    End Property

    Public ReadOnly Property IsReadOnly As Boolean Implements ICollection(Of Integer).IsReadOnly
        Get
            Return True
        End Get
    End Property

    Private Sub Add(item As Integer) Implements ICollection(Of Integer).Add
        Throw New NotImplementedException
    End Sub

    Private Sub Clear() Implements ICollection(Of Integer).Clear
        Throw New NotImplementedException
    End Sub

    ''' <summary>
    ''' Compares against the yielded values, which are function results when m_Func is set, and
    ''' stops at the first match; otherwise it walks the whole run.
    ''' </summary>
    Private Function Contains(item As Integer) As Boolean Implements ICollection(Of Integer).Contains
        Using e = GetEnumeratorImpl()
            Do While e.MoveNext
                If item = e.Current Then Return True
            Loop
        End Using
        Return False
    End Function

    ''' <summary>
    ''' Writes from arrayIndex onward without checking space first, so a short array throws
    ''' IndexOutOfRangeException after the earlier slots are already filled.
    ''' </summary>
    Private Sub CopyTo(array() As Integer, arrayIndex As Integer) Implements ICollection(Of Integer).CopyTo
        Using e = GetEnumeratorImpl()
            Dim ActualOffset As Integer = 0
            Do While e.MoveNext
                array(ActualOffset + arrayIndex) = e.Current
                ActualOffset += 1
            Loop
        End Using
    End Sub

    Private Function Remove(item As Integer) As Boolean Implements ICollection(Of Integer).Remove
        Throw New NotImplementedException
    End Function
End Class
