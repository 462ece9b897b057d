' Main runs a fixed sequence of console demonstrations: nested type names, members of
' Cyrillic-named classes, optional and ByRef parameters, property write-back, two-dimensional
' arrays and Boolean/Integer conversions. It then waits for a line of input. Of the other helpers
' here (thread start, SyncLock, Using, For Each loops, a type-to-name table), Main calls only
' ForEachCycleCollection. ЁМоё at the end exposes arrays through a field, an auto-property and an
' indexed property.
Imports System.Threading
Imports System.IO
Imports System.Runtime.InteropServices

Public Module PublicModule
    ''' <summary>
    ''' The empty body never runs, because calls go to MoveFileW with Unicode strings. SetLastError
    ''' lets Marshal.GetLastWin32Error report why a False result happened.
    ''' </summary>
    <DllImport("kernel32.dll", EntryPoint:="MoveFileW", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.StdCall)> _
    Public Function moveFile(src As String, dst As String) As Boolean
    End Function
    'Передача параметров по ссылке
    Public Function IntPtrByRef(ByRef d As IntPtr) As String
        ' These ByRef functions only read their argument, so the caller's variable keeps its
        ' value. A literal or expression passed to them goes through a temporary copy.
        Return d.ToString
    End Function
    Public Function UIntPtrByRef(ByRef d As UIntPtr) As String
        Return d.ToString
    End Function
    Public Function ULongByRef(ByRef d As ULong) As String
        Return d.ToString
    End Function
    Public Function CharByRef(ByRef d As Char) As String
        Return d.ToString
    End Function
    Public Function StringByRef(ByRef d As String) As String
        ' A Nothing argument makes d.ToString throw NullReferenceException, as it also does in
        ' ObjectByRef and ClassByRef.
        Return d.ToString
    End Function
    Public Function BooleanByRef(ByRef d As Boolean) As String
        Return d.ToString
    End Function
    Public Function DoubleByRef(ByRef d As Double) As String
        Return d.ToString
    End Function
    Public Function IntegerByRef(ByRef d As Integer) As String
        Return d.ToString
    End Function
    Public Function DateByRef(ByRef d As Date) As String
        Return d.ToString
    End Function
    Public Function DecimalByRef(ByRef d As Decimal) As String
        Return d.ToString
    End Function
    Public Function ObjectByRef(ByRef d As Object) As String
        Return d.ToString
    End Function

    Public Function StructureByRef(ByRef d As Stru) As String
        ' Stru does not override ToString, so this returns the structure's full type name rather
        ' than its field values.
        Return d.ToString
    End Function

    Public Function ClassByRef(ByRef d As PublicClass) As String
        Return d.ToString
    End Function

    ''' <summary>
    ''' When the argument is omitted, the compiler inserts 8 at the call site, so Main prints
    ''' "optionalInteger=8".
    ''' </summary>
    Public Function OptionalInteger(Optional ByVal d As Integer = 8) As String
        Return d.ToString
    End Function
    Public Function OptionalString(Optional ByVal d As String = "optstr") As String
        Return d.ToString
    End Function
    Public Sub Main()
        ' Type.ToString joins nested types with "+", so the output ends in
        ' Module2+клНаследник+клНаследник2+клНаследник3.
        Dim s As String = GetType(Module2.клНаследник.клНаследник2.клНаследник3).ToString
        Console.WriteLine(s)
        ' This needs a reference to System.Windows.Forms and prints
        ' System.Windows.Forms.Form+ControlCollection.
        s = GetType(System.Windows.Forms.Form.ControlCollection).ToString
        Console.WriteLine(s)
        Dim наследник As New Module2.клНаследник
        Console.WriteLine(наследник.ПолеРодителя)
        наследник.ПроцедураРодителя()
        Dim моё As New ЁМоё
        Console.WriteLine("ЁМ Вывод поля константы (IsLiteral): 2C8B0AEE-02C9-486e-B809-C780A11530FE")
        ' ОбщееПоле is read through the class name and needs no instance.
        Console.WriteLine("ЁМ Вывод общего поля (IsStatic): " & РусскийЯзыкЁ.ОбщееПоле)
        Console.WriteLine("optionalString=" & OptionalString())
        Console.WriteLine("optionalInteger=" & OptionalInteger())
        Dim prefix As String = "d="
        Dim dbl As Double = 5.3
        ' Double.ToString follows the current culture, so this prints "d=5.3", or "d=5,3" where a
        ' comma is the decimal separator.
        Console.WriteLine(prefix & DoubleByRef(dbl))
        ForEachCycleCollection()
        Dim ru As New РусскийЯзыкЁ
        ru.СтрокаІЇЄЁёіїє = "qq"
        ' Passing a property ByRef makes VB copy it into a temporary and write that temporary back
        ' through the setter after the call. A ByVal parameter would leave the property unchanged.
        ru.ОбратнаяЗаписьСвойства(ru.СтрокаІЇЄЁёіїє)
        Console.WriteLine(ru.СтрокаІЇЄЁёіїє)
        ru.ПервоеСвойство = "ww"
        ru.ОбратнаяЗаписьСвойства(ru.ПервоеСвойство)
        Console.WriteLine(ru.ПервоеСвойство)

        ' The bounds are upper indexes, so this allocates 3 x 3 = 9 elements, indexes 0 to 2, all
        ' Nothing until Массив2 fills them.
        Dim nm(2, 2) As String
        ru.Массив2(nm)
        Dim nnn As New Dictionary(Of String, Type)
        nnn.Add("qwe", GetType(String))
        ' nmm stays Nothing until ReDim allocates a 3 x 3 array.
        Dim nmm(,) As Integer
        ReDim nmm(2, 2)
        nmm(1, 1) = 5
        Dim nmmm As Integer = nmm(1, 1)

        Dim n As Integer = 0
        For i = 0 To 2
            For j = 0 To 2
                ' An element still Nothing concatenates as empty text, giving for example
                ' "nm(0,0)=".
                Console.WriteLine("nm(" & i & "," & j & ")=" & nm(i, j))
            Next
        Next
        ru.Reff(n, ru)
        MsgBox("jkhkjhjkhkj")

        Dim num As Integer = 5
        ' CObj boxes the Integer, so the ValueType test yields True.
        Dim isValueType As Boolean = TypeOf CObj(num) Is ValueType
        Console.WriteLine(isValueType)
        ' This prints System.Int32.
        Dim typeName As String = (5).GetType.ToString
        Console.WriteLine(typeName)

        Dim b = True
        Dim x = 1
        Dim y = 1
        ' With Option Strict Off, True becomes -1, and -1 And 1 = 1, which converts back to True.
        ' The next line gives the same result.
        b = x And b
        b = b And x
        ' The first = assigns and the second compares, so b becomes x = y, which is True.
        b = x = y
        ' This keeps the console open until Enter is pressed.
        typeName = Console.ReadLine()
    End Sub
    Public Delegate Sub wws()
    ''' <summary>
    ''' The loop prints two lines with a one-second pause after each, taking about 2 seconds.
    ''' </summary>
    Sub CountSheep()
        For s As Integer = 1 To 2
            Console.WriteLine("Sheep " & s & " Baah")
            Thread.Sleep(1000)
        Next
    End Sub

    Sub CountSheep(ByVal sS As String)
        For s As Integer = 1 To 2
            Console.WriteLine("Sheep " & s & " Baah")
            Thread.Sleep(1000)
        Next
    End Sub

    Public Sub UseThread()
        ' AddressOf resolves to the parameterless CountSheep overload, because both delegate types
        ' take no arguments.
        Dim action1 As New wws(AddressOf CountSheep)   'элементарная форма delegate
        Dim action As New ThreadStart(AddressOf CountSheep)   'элементарная форма delegate
        Dim thread1 As New Thread(action)
        ' Start returns at once. The new thread is foreground by default, so the process stays
        ' alive until it finishes counting.
        thread1.Start()
    End Sub

    Function Blokirovka() As String
        Dim s = ""
        ' The lock stays on the object s referred to on entry, even though s is reassigned inside.
        ' The function returns "a".
        SyncLock s 'Blockirovka monitor
            s += "a"
        End SyncLock
        Return s
    End Function

    Public Sub eUsing()
        ' CreateText creates or overwrites log.txt in the current directory, and Using flushes and
        ' closes it even if WriteLine throws.
        Using log As TextWriter = File.CreateText("log.txt")
            log.WriteLine("1")
        End Using
    End Sub

    Public Sub ForEachCycleInteger()
        Dim ar8() As Integer = {1, 2, 3, 4, 5}
        Dim ss As Integer

        For Each s As Integer In ar8
            ss = s
        Next
    End Sub
    Public Sub ForEachCycleString()
        Dim ar8() As String = {"1", "2", "3", "4", "5"}
        Dim ss As String
        For Each s As String In ar8
            ' CInt("3") gives 3, while a non-numeric string would throw InvalidCastException.
            Dim l As Integer = CInt(s)
            ss = CStr(l)
        Next

    End Sub
    Public Sub ForEachCycleCollection()
        Dim ss As String

        Dim dateNow As Date = Now
        ' The Visual Basic Collection stores Object values, here a String and a Date.
        Dim col As New Collection
        col.Add("1")
        col.Add(dateNow)
        For Each d In col
            ' CStr formats the Date element by the current culture.
            ss = CStr(d)
            Console.WriteLine(ss)
        Next


    End Sub
    Friend Function IsBool(ByVal sS As String) As Boolean
        Dim result As Boolean
        ' Only success is returned and the parsed value is dropped, so "false" and " True " both
        ' yield True, while "1" yields False.
        Return Boolean.TryParse(sS, result)

    End Function

    Friend Function GetTypeStr(ByVal obj As Object) As String
        If obj Is Nothing Then Return "Неопределено"
        ' The match is on the exact runtime type, so a subclass falls to Case Else.
        ' GetType(Object) matches only a plain Object instance.
        Select Case obj.GetType
            Case GetType(Integer)
                Return "Целое"
            Case GetType(String)
                Return "Строка"
            Case GetType(Date)
                Return "Дата"
            Case GetType(Decimal)
                Return "Число"
            Case GetType(Single)
                Return "Вещ"
            Case GetType(Double)
                Return "ДВещ"
            Case GetType(Char)
                Return "Символ"
            Case GetType(Boolean)
                Return "Булево"
            Case GetType(Object)
                Return "Объект"
            Case GetType(Byte)
                Return "Байт"
            Case GetType(SByte)
                Return "Цел8"          'int8
            Case GetType(Short)
                Return "Цел16"         'int16
            Case GetType(UShort)
                Return "Бит16"         'uint16
            Case GetType(UInteger)
                Return "Бит32"         'uint32
            Case GetType(Long)
                Return "Цел64"         'int64
            Case GetType(ULong)
                Return "Бит64"         'uint64
            Case GetType(IntPtr)
                Return "ЦелУкз"        'IntPtr
            Case GetType(UIntPtr)
                Return "БитУкз"        'UIntPtr
            Case Else
                ' Case Else gives the short name, for example "List`1" for a List(Of Integer).
                Return obj.GetType.Name
        End Select
    End Function

End Module

''' <summary>
''' Initializers run on each construction, so every instance gets its own arrays.
''' </summary>
Public Class ЁМоё
    Inherits РусскийЯзыкЁ
    Public МассивЦел() As Integer = {0, 1, 2, 3, 4}
    Property МассивДВещ() As Double() = {0, 1, 2, 3, 4}
    ''' <summary>
    ''' Gets or sets one slot of the private five-element array. For example, on a new instance
    ''' index 2 reads 2, and an index outside 0 to 4 throws IndexOutOfRangeException.
    ''' </summary>
    Property ЭлементМассиваЦел64(ByVal ind As Integer) As Int64
        Get
            Return _ЭлементМассиваЦел64(ind)
        End Get
        Set(ByVal value As Int64)
            _ЭлементМассиваЦел64(ind) = value
        End Set
    End Property
    Private _ЭлементМассиваЦел64() As Int64 = {0, 1, 2, 3, 4}
End Class
