''' <summary>
''' Raises a custom parameterless event to show multicast handlers: Main5 attaches Important1 and
''' Important2, so RaiseEvent prints both names in that order, then detaches both.
''' </summary>
Module Module5

    Public Event _show As EventHandler
    Delegate Sub EventHandler()
    Sub Main5()
        AddHandler _show, AddressOf Important1
        AddHandler _show, AddressOf Important2
        RaiseEvent _show()
        RemoveHandler _show, AddressOf Important1
        RemoveHandler _show, AddressOf Important2
    End Sub

    Public Sub Important1()
        Console.WriteLine("Important1")
    End Sub

    Sub Important2()
        Console.WriteLine("Important2")
    End Sub

End Module
