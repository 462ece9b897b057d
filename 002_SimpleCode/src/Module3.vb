''' <summary>
''' Shows one method handling several events: once ssMain assigns F, each click on that form runs
''' qqq, qqq2 and qqq3, and each writes "Ok " plus sender.ToString to debug output.
''' </summary>
Module Module3

    Private WithEvents F As Form
    Public Sub ssMain()
        F = New System.Windows.Forms.Form

        F.Show()

    End Sub

    Public Sub qqq(ByVal sender As Object, ByVal e As EventArgs) Handles F.Click, F2.Click
        System.Diagnostics.Debug.Print("Ok " & sender.ToString)
    End Sub

    Public Sub qqq2(ByVal sender As Object, ByVal e As EventArgs) Handles F.Click, F2.Click
        System.Diagnostics.Debug.Print("Ok " & sender.ToString)
    End Sub

    Private WithEvents F2 As Form
    Public Function qqq3(ByVal sender As Object, ByVal e As EventArgs) As Boolean Handles F.Click, F2.Click
        System.Diagnostics.Debug.Print("Ok " & sender.ToString)
        Return False
    End Function

End Module
