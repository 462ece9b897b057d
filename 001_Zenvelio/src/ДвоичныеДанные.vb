''' <summary>
''' Неизменяемый набор байтов.
''' </summary>
<PerfolentaType, EnglishAlias("BinaryData")>
Public Class ДвоичныеДанные

    Protected m_Буфер As Byte()

    Public Sub New(Данные As Byte())
        m_Буфер = If(Данные, New Byte() {})
    End Sub

    ''' <summary>
    ''' Массив, в котором хранятся байты (не копия).
    ''' </summary>
    <EnglishAlias("Buffer")>
    Public ReadOnly Property Буфер As Byte()
        Get
            Return m_Буфер
        End Get
    End Property

    <EnglishAlias("Count")>
    Public Function Количество() As Integer
        Return m_Буфер.Length
    End Function

End Class

''' <summary>
''' Изменяемый набор байтов с заданным порядком байтов.
''' </summary>
<PerfolentaType, EnglishAlias("BinaryDataBuffer")>
Public Class БуферДвоичныхДанных
    Inherits ДвоичныеДанные

    Public Sub New(Данные As Byte(), Optional ПорядокБайтов As ПорядокБайтов = ПорядокБайтов.Системный)
        MyBase.New(Данные)
        _ПорядокБайтов = ПорядокБайтов
    End Sub

    <EnglishAlias("ByteOrder")>
    Public ReadOnly Property ПорядокБайтов As ПорядокБайтов

    <EnglishAlias("ReadOnly")>
    Public Property ТолькоЧтение As Boolean

End Class
