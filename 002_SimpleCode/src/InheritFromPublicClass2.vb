''' <summary>
''' Extends InheritFromPublicClass, sealing ProtectedOverridableSub against further overrides and
''' re-exposing FriendSub publicly through Shadows. It also adds an overloaded truuu property, whose
''' getters return 0 because Nothing converts to an Integer's default, and whose setters discard the
''' value.
''' </summary>
Public Class InheritFromPublicClass2
    Inherits InheritFromPublicClass
    'Класс, наследующий класс InheritFromPublicClass

    Protected NotOverridable Overrides Sub ProtectedOverridableSub()

    End Sub

    Public Shadows Sub FriendSub()

    End Sub
    Public Shadows Sub FriendSub(ByVal x As Integer)

    End Sub
    Public Property truuu As Integer
        Get
            Return Nothing
        End Get
        Set(ByVal Value As Integer)
        End Set
    End Property
    Public Property truuu(ByVal x As Int64) As Integer
        Get
            Return Nothing

        End Get
        Set(ByVal Value As Integer)
        End Set
    End Property
End Class
