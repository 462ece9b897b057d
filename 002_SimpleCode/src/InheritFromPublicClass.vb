''' <summary>
''' Derives from PublicClass, overriding its overridable method with an empty body and hiding
''' Friendsub and the shared PublicShared by name through Shadows, which replaces rather than
''' overrides them.
''' </summary>
Public Class InheritFromPublicClass
    Inherits PublicClass
    'Класс, наследующий класс PublicClass

    Protected Overrides Sub ProtectedOverridableSub()

    End Sub

    Protected Shadows Sub Friendsub()
        Console.WriteLine("PublicClass.Friendsub")
    End Sub
    Protected Shadows Sub Friendsub(ByVal x As Integer)

    End Sub
    Public Shared Shadows Sub PublicShared()

    End Sub
End Class
