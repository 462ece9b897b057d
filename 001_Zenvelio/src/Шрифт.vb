''' <summary>
''' Шрифт и цвет текста.
''' </summary>
<PerfolentaType, EnglishAlias("Font")>
Public Class Шрифт

    Private m_Font As System.Drawing.Font

    ''' <summary>
    ''' Шрифт по умолчанию для элементов управления.
    ''' </summary>
    Public Sub New()
        m_Font = System.Windows.Forms.Control.DefaultFont
    End Sub

    Public Sub New(Шрифт As System.Drawing.Font)
        m_Font = Шрифт
    End Sub

    <EnglishAlias("Color")>
    Public Property Цвет As Цвет = System.Drawing.Color.Black

    Public Shared Widening Operator CType(Значение As Шрифт) As System.Drawing.Font
        Return Значение.m_Font
    End Operator

End Class
