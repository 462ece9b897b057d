''' <summary>
''' Цвет: альфа-канал и составляющие красного, зеленого и синего.
''' </summary>
<PerfolentaType, EnglishAlias("Color")>
Public Structure Цвет

    ''' <summary>
    ''' The Color value holds all four channels. A default instance holds Color.Empty, whose
    ''' channels are all zero.
    ''' </summary>
    Private ReadOnly m_Цвет As System.Drawing.Color

    Public Sub New(Цвет As System.Drawing.Color)
        m_Цвет = Цвет
    End Sub

    Public Sub New(Красный As Byte, Зеленый As Byte, Синий As Byte)
        ' FromArgb with three components sets alpha to 255.
        m_Цвет = System.Drawing.Color.FromArgb(Красный, Зеленый, Синий)
    End Sub

    ''' <summary>
    ''' Цвет из числа вида 0xAARRGGBB.
    ''' </summary>
    Public Sub New(ARGB As UInteger)
        ' GetBytes and ToInt32 reuse the bits, so a value with alpha 128 or above becomes a
        ' negative Integer instead of overflowing. Example: &HFF0000FF gives opaque blue.
        m_Цвет = System.Drawing.Color.FromArgb(BitConverter.ToInt32(BitConverter.GetBytes(ARGB), 0))
    End Sub

    <EnglishAlias("Red")>
    Public ReadOnly Property Красный As Byte
        Get
            Return m_Цвет.R
        End Get
    End Property

    <EnglishAlias("Green")>
    Public ReadOnly Property Зеленый As Byte
        Get
            Return m_Цвет.G
        End Get
    End Property

    <EnglishAlias("Blue")>
    Public ReadOnly Property Синий As Byte
        Get
            Return m_Цвет.B
        End Get
    End Property

    ''' <summary>
    ''' Both widening conversions let Цвет and Color be used in place of each other without a cast.
    ''' </summary>
    Public Shared Widening Operator CType(Цвет As Цвет) As System.Drawing.Color
        Return Цвет.m_Цвет
    End Operator

    Public Shared Widening Operator CType(Цвет As System.Drawing.Color) As Цвет
        Return New Цвет(Цвет)
    End Operator

End Structure
