Imports System

Module Module4
    ''' <summary>
    ''' The handlers are removed before the form is shown or changed, so neither one ever runs.
    ''' </summary>
    Public Sub Main4()
        Dim form1 As New Form()

        ' Add the handler to the ActiveX Event.
        ' Add more than one handler to the event.
        AddHandler form1.Activated, AddressOf Important1
        AddHandler form1.BackColorChanged, AddressOf Important2
        ' Distinguishing delegates containing 
        ' different handlers requires sender identification.
        ' Remove handler for the ActiveX event.
        RemoveHandler form1.Activated, AddressOf Important1
        RemoveHandler form1.BackColorChanged, AddressOf Important2
    End Sub

    Sub Important1(ByVal sender As Object, ByVal e As System.EventArgs)
        Console.WriteLine("Important1")
    End Sub

    Sub Important2(ByVal sender As Object, ByVal e As System.EventArgs)
        Console.WriteLine("Important2")
    End Sub
End Module
