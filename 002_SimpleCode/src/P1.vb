''' <summary>
''' Holds a nested PVN type and a default indexed property; every (x, y) pair reads and writes the
''' same m_Свойство field, and only code in this assembly can read it.
''' </summary>
Friend Class P1

    Public Class PVN
        Public www As String

        Friend Sub New()
        End Sub
    End Class
    Private mPVN As P1.PVN
    Public www As String

    Private m_Свойство As String
    Default Public Overridable Property Свойство(x As Integer, y As Long) As String
        Friend Get
            Return m_Свойство
        End Get
        Set(value As String)
            m_Свойство = value
        End Set
    End Property

    Friend Property KuKu As Integer
End Class
