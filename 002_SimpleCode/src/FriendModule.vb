' Binds two handlers to the events of a PublicClass instance held in a WithEvents field, and each
' handler just prints a fixed string.
Imports System.Reflection

Friend Module FriendModule
    Private WithEvents dulo As New PublicClass

    Public Sub polka() Handles dulo.evv
        Console.WriteLine("khjh")
    End Sub
    Public Sub ToParamHandler(ByVal i As Integer, ByRef str As String) Handles dulo.ToParamEvent
        Console.WriteLine("khjh")
    End Sub
End Module
