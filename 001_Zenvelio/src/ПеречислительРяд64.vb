' Holds the same read-only arithmetic run as the Integer version, but over Int64 indices with an
' Int64 mapping function, enumerated lazily through a fresh iterator on each call. It exposes two
' counts: a public Int64 Count, and the ICollection Count, which narrows that same computation to
' Integer. Its shared НеВключаяИндексПо flag is separate from the Integer class's flag and is read
' on every enumeration and count.
Imports System.Runtime.CompilerServices

<PerfolentaType, EnglishAlias("EnumeratorRange64")>
Public Class ПеречислительРяд64
    Implements ICollection(Of Int64), IEnumerable(Of Int64)

    ''' <summary>
    ''' Nothing means indices are yielded unchanged.
    ''' </summary>
    Private m_Func As ФункцияПеречислителяРяд64

    <EnglishAlias("NoIncludeIndexTo")> Public Shared Property НеВключаяИндексПо As Boolean = False

    <EnglishAlias("FromIndex")> Public ReadOnly Property ИндексС As Int64
    <EnglishAlias("ToIndex")> Public ReadOnly Property ИндексПо As Int64
    <EnglishAlias("Step")> Public ReadOnly Property Шаг As Int64

    Public Sub New(ИндексС As Int64, ИндексПо As Int64, Шаг As Int64)
        _ИндексС = ИндексС
        _ИндексПо = ИндексПо
        _Шаг = Шаг
    End Sub

    Public Sub New(ИндексС As Int64, ИндексПо As Int64, Шаг As Int64, ФункцияРяда As ФункцияПеречислителяРяд64)
        _ИндексС = ИндексС
        _ИндексПо = ИндексПо
        _Шаг = Шаг
        m_Func = ФункцияРяда
    End Sub

    Private Iterator Function GetEnumeratorImpl() As IEnumerator(Of Int64)

        ' Math.Sign returns Integer, which is widened here. Example: 0 to 8 step 4 yields 0, 4, 8,
        ' or only 0, 4 with the flag set, since the bound becomes 7.
        For z As Int64 = ИндексС To If(НеВключаяИндексПо, ИндексПо - Math.Sign(Шаг), ИндексПо) Step Шаг
            If m_Func Is Nothing Then
                Yield z
            Else
                Yield m_Func(z)
            End If
        Next

    End Function

    Public Function GetEnumerator() As IEnumerator(Of Int64) Implements IEnumerable(Of Long).GetEnumerator
        Return GetEnumeratorImpl()
    End Function

    Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
        Return GetEnumeratorImpl()
    End Function

    Public ReadOnly Property Count As Int64
        Get
            ' This count is not tied to the interface, so callers holding a ПеречислительРяд64 get
            ' counts beyond Integer range. Same example: (8 - 0 + 4) \ 4 = 3. A zero Шаг throws
            ' DivideByZeroException.
            Return Math.Max(0, ((If(НеВключаяИндексПо, ИндексПо - Math.Sign(Шаг), ИндексПо) - ИндексС) + Шаг) \ Шаг)
        End Get
    End Property

    ''' <summary>
    ''' CInt throws OverflowException when the count exceeds Integer.MaxValue, so code reaching this
    ''' through ICollection(Of Int64) fails where the public Count would not.
    ''' </summary>
    Private ReadOnly Property Count1 As Integer Implements ICollection(Of Int64).Count
        Get
            Return CInt(Math.Max(0, ((If(НеВключаяИндексПо, ИндексПо - Math.Sign(Шаг), ИндексПо) - ИндексС) + Шаг) \ Шаг))
        End Get
    End Property

    Public ReadOnly Property IsReadOnly As Boolean Implements ICollection(Of Int64).IsReadOnly
        Get
            Return True
        End Get
    End Property

    Private Sub Add(item As Long) Implements ICollection(Of Long).Add
        Throw New NotImplementedException
    End Sub

    Private Sub Clear() Implements ICollection(Of Long).Clear
        Throw New NotImplementedException
    End Sub

    ''' <summary>
    ''' Linear walk over the yielded values, ending at the first match.
    ''' </summary>
    Private Function Contains(item As Long) As Boolean Implements ICollection(Of Long).Contains
        Using e = GetEnumeratorImpl()
            Do While e.MoveNext
                If item = e.Current Then Return True
            Loop
        End Using
        Return False
    End Function

    ''' <summary>
    ''' The Int64 offset is added to arrayIndex, so array indexing uses a Long. A short array throws
    ''' IndexOutOfRangeException after being partly filled.
    ''' </summary>
    Private Sub CopyTo(array() As Long, arrayIndex As Integer) Implements ICollection(Of Long).CopyTo
        Using e = GetEnumeratorImpl()
            Dim ActualOffset As Int64 = 0
            Do While e.MoveNext
                array(ActualOffset + arrayIndex) = e.Current
                ActualOffset += 1
            Loop
        End Using
    End Sub

    Private Function Remove(item As Long) As Boolean Implements ICollection(Of Long).Remove
        Throw New NotImplementedException
    End Function
End Class
