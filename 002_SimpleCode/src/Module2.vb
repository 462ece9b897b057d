' Demonstrates overloads, inheritance and a worker thread. Each CountSheep variant prints two
' numbered lines with a one-second pause, and клРодитель.UseThread starts the module's
' parameterless CountSheep on a new thread. клНаследник derives from клРодитель, which holds a
' Vasya that in turn holds a VasyaMM.
Imports System.Threading
Imports System.Threading.Thread


Module Module2

    Sub CountSheep()
        ' Runs twice, printing "Sheep 1 Baah" then "Sheep 2 Baah" and sleeping one second after
        ' each, so the calling thread blocks for about two seconds.
        For Sheep As Integer = 1 To 2
            Console.WriteLine("Sheep " & Sheep & " Baah")
            Thread.Sleep(1000)
        Next
    End Sub

    Sub CountSheep(ByVal sS As String)
        For Sheep As Integer = 1 To 2
            Console.WriteLine("Sheep " & Sheep & " Baah")
            Thread.Sleep(1000)
        Next
    End Sub
    Sub CountSheep(ByVal sS As Byte)
        For Sheep As Integer = 1 To 2
            Console.WriteLine("Sheep " & Sheep & " Baah")
            Thread.Sleep(1000)
        Next
    End Sub
    Sub CountSheepInt(ByVal sS As Integer)
        For Sheep As Integer = 1 To 2
            Console.WriteLine("Sheep " & Sheep & " Baah")
            Thread.Sleep(1000)
        Next
    End Sub

    Class клНаследник
        Inherits клРодитель

        ''' <summary>
        ''' Before this line runs, VB implicitly calls клРодитель.New. That initializes the parent's
        ''' fields, including a new Vasya, and prints the parent message, so a new клНаследник
        ''' prints two lines with the parent's first.
        ''' </summary>
        Sub New()
            Console.WriteLine("Сработал конструктор наследника!")

        End Sub

        ''' <summary>
        ''' Nested only by scope: it does not inherit from клНаследник or клРодитель, so
        ''' constructing it prints just its own line.
        ''' </summary>
        Class клНаследник2
            Sub New()
                Console.WriteLine("Сработал конструктор наследника!")

            End Sub

            Class клНаследник3
                Sub New()
                    Console.WriteLine("Сработал конструктор наследника!")

                End Sub

                Sub QQQ()

                End Sub
            End Class
        End Class

        Public Const PubConst As Integer = 1
        Public Shared ReadOnly PubShared = 1
    End Class

    Class клРодитель
        Public ПолеРодителя As String = "Поле родителя!"
        Private mVasya As Vasya = New Vasya
        Sub New()
            Console.WriteLine("Сработал конструктор родителя!")

        End Sub

        Sub ПроцедураРодителя()
            Console.WriteLine("Работает процедура родителя!")

        End Sub

        Sub CountSheep()
            For Sheep As Integer = 1 To 2
                Console.WriteLine("Sheep " & Sheep & " Baah")
                Thread.Sleep(1000)
            Next
        End Sub

        Sub CountSheep(ByVal sS As String)
            For Sheep As Integer = 1 To 2
                Console.WriteLine("Sheep " & Sheep & " Baah")
                Thread.Sleep(1000)
            Next
        End Sub

        Sub UseThread()
            Dim хh As Integer = 3
            Dim bb As Integer = 3 + хh
            
            Dim ThreadDelegate As New wws(AddressOf mVasya.Kolya22.Kolya)
            ' ThreadStart takes no arguments, so this binds to the parameterless module-level
            ' CountSheep rather than to the String, Byte or member overloads.
            Dim ThreadStart As New ThreadStart(AddressOf Module2.CountSheep)
            Dim t As New System.Threading.Thread(ThreadStart)
            ' Returns immediately; the new thread is a foreground thread by default, so the
            ' process stays alive until its two-second count finishes.
            t.Start()
        End Sub

        Delegate Sub wwsBP()
        Delegate Sub wwsParInteger(ByVal V As Integer, N As Date)
        Delegate Sub wwsParDate(ByVal N As Date)
        Delegate Sub wwsParString(ByVal V As String)
        Delegate Sub wwsParObject(ByVal V As Object)

        Sub oooo(ByVal o1 As Object)
        End Sub

    End Class

    Friend Class Vasya

        Private mVasya As VasyaMM = New VasyaMM

        ''' <summary>
        ''' Returns the same VasyaMM created with this Vasya on every call.
        ''' </summary>
        Function Kolya22() As VasyaMM
            Return mVasya
        End Function
    End Class

    Friend Class VasyaMM
        Sub Kolya()

        End Sub
    End Class
End Module
