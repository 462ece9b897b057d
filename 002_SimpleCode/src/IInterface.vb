''' <summary>
''' Declares an interface with one event and one method, plus nested types: a class, a structure
''' holding its own nested class and enum, and an enum. Same-named nested types stay distinct
''' because each one lives in a different containing scope.
''' </summary>
Public interface IInterface
    Event evv()

    Sub PublicSub()


    Class iiiclass
        Shared Event evv()
        Public Fi As Integer
        Sub pciii()
            MsgBox("text")
        End Sub
    End Class
    Structure Stru
        Shared Event evv()
        Public fgh As Integer
        Sub tryyy()

        End Sub

        Class iiiclass
            Event evv()
            Public Fi As Integer
            Sub pciii()
                MsgBox("text")
            End Sub
            Protected NotInheritable Class iiiclass2
                Public Fi As Integer
                Sub pciii()
                    MsgBox("text")
                End Sub
            End Class
            Protected Enum ddd
                fff
            End Enum
        End Class
        Enum ddd
            fff
        End Enum
    End Structure
    Enum ddd
        fff
    End Enum
End Interface
