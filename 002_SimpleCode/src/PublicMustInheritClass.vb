''' <summary>
''' An abstract base that handles evv from the PublicClass it creates per instance, and declares its
''' own shared evv, a separate event. Stru follows as a value type with constructors and a nested
''' class.
''' </summary>
Public MustInherit Class PublicMustInheritClass
    Private WithEvents dulo As New PublicClass
    Public MustOverride Sub PublicMustOverrideSub()
    Public Shared Event evv()
    Public Sub polka() Handles dulo.evv

    End Sub

    Public Sub PublicSub()
    End Sub
    Private m_Свойство As String

    Friend Property Свойство(x As Integer, y As Int64) As String
        Get
            Return m_Свойство
        End Get
        Private Set(ByVal value As String)
            m_Свойство = value
        End Set
    End Property

End Class

Public Structure Stru
    Public pole As Integer
    Shared StaticPole As Integer = 7
    ''' <summary>
    ''' This runs once before Stru is first used, after the initializer, so StaticPole goes from 7
    ''' to 10.
    ''' </summary>
    Shared Sub New()
        StaticPole = 10
    End Sub
    Public Sub New(ByVal x As Integer)
        pole = x
    End Sub
    Public Sub New(ByVal x As Int64, Optional ByVal y As Integer = 1)
        ' The Int64 is narrowed to Integer, so a value beyond Integer range throws
        ' OverflowException. The parameter y is ignored.
        pole = x
    End Sub
    Class iiiclass
        Public Fi As Integer
        Public Sub pciii()
            MsgBox("text")
        End Sub
    End Class
End Structure
