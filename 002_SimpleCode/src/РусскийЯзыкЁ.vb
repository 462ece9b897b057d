' Exposes a COM-visible class, registered through ComClass with the three ID constants, that
' demonstrates ByRef parameters, filling and creating arrays, a property, and shared and instance
' fields.
Imports System.Runtime.InteropServices

<ComClass(РусскийЯзыкЁ.ClassId, РусскийЯзыкЁ.InterfaceId, РусскийЯзыкЁ.EventsId)> _
Public Class РусскийЯзыкЁ

#Region "Public Interface"
    Public Const ClassId As String = "2C8B0AEE-02C9-486e-B809-C780A11530FE"
    Public Const InterfaceId As String = "3D8B5BA4-FB8C-5ff8-8468-11BF6BD5CF91"
    Public Const EventsId As String = "2B691787-6ED7-401e-90A4-B3B9C0360E31"
#End Region

    Public Shared ОбщееПоле As String = "ЗначениеОбщегоПоляПоУмолчанию"
    Public Shared ОбщееЦелое As Integer = 1
    Public ТемноеПоле As Boolean = True
    Public СтрокаІЇЄЁёіїє As String

    Public Строка2 As String = "Это строка 2"
    Private P1PVN As New P1.PVN
    Private mPVN As New РусскийЯзыкЁ.PVN

    Public Sub New()
        СтрокаІЇЄЁёіїє = "СтрокаІЇЄЁёіїє"
    End Sub

    Public Sub New(ByVal x As Integer)
        СтрокаІЇЄЁёіїє = "СтрокаІЇЄЁёіїє" & x
    End Sub

    ''' <summary>
    ''' Both arguments are ByRef: a caller's i of 5 becomes 10, and the string field is cleared on
    ''' the object the caller passed.
    ''' </summary>
    Public Sub Reff(ByRef i As Integer, ByRef ee As РусскийЯзыкЁ)
        i = i * 2
        ee.СтрокаІЇЄЁёіїє = ""
    End Sub

    Private newPropertyValue As String
    Public Property ПервоеСвойство As String
        Get
            Return newPropertyValue
        End Get
        Set(ByVal value As String)
            newPropertyValue = value
        End Set
    End Property

    ''' <summary>
    ''' Changes reach the caller although й is ByVal, because only the array reference is copied; an
    ''' empty array has UBound -1, so the loop is skipped.
    ''' </summary>
    Public Sub Массив(ByVal й() As String)
        For i = 0 To UBound(й)
            й(i) = "коко"
        Next
    End Sub

    Public Sub Массив2(ByVal й(,) As String)
        ' UBound(й) gives the first dimension's upper bound and UBound(й, 2) the second's, so
        ' every cell of a 2x3 array is visited.
        For i = 0 To UBound(й)
            For j = 0 To UBound(й, 2)
                й(i, j) = "коко"
            Next
        Next
    End Sub

    ''' <summary>
    ''' When the caller passes a property, VB copies the new text back into that property after the
    ''' call.
    ''' </summary>
    Public Sub ОбратнаяЗаписьСвойства(ByRef PSV As String)
        PSV = "Обратная запись свойства работает!!!"
    End Sub

    Public Shared Function ОдноранговыйМассив() As String()
        Dim й(3) As String
        For i = 0 To 3
            й(i) = "Элемент " & i
        Next
        Return й
    End Function

    Public Shared Function ДвухранговыйМассив() As String(,)
        Dim й(3, 3) As String
        For i = 0 To 3
            For j = 0 To 3
                й(i, j) = "Элемент " & i & "," & j
            Next
        Next
        Return й
    End Function

    Public Class PVN
        Public www As String

        Friend Sub New()
        End Sub
    End Class
End Class
