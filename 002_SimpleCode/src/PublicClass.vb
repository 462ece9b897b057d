''' <summary>
''' Acts as the base of the class hierarchy and declares two events that other types subscribe to
''' through WithEvents fields. ToParamEvent passes its string ByRef, so a handler's assignment to it
''' reaches the raiser's variable.
''' </summary>
Public Class PublicClass
    Public Event evv()
    Public Event ToParamEvent(ByVal i As Integer, ByRef str As String)

    Public Sub PublicSub()
        Dim alocal As Stru
    End Sub

    Protected Overridable Sub ProtectedOverridableSub()

    End Sub

    Public Overloads Sub PublicOverloadsSub()

    End Sub
    Public Overloads Sub PublicOverloadsSub(ByVal x As Integer)

    End Sub
    Protected Sub Friendsub()
        Console.WriteLine("PublicClass.Friendsub")
    End Sub
    Public Shared Sub PublicShared()

    End Sub
End Class
