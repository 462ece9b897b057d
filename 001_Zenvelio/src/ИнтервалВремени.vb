''' <summary>
''' Промежуток времени.
''' </summary>
<PerfolentaType, EnglishAlias("TimeInterval")>
Public Structure ИнтервалВремени

    ''' <summary>
    ''' The wrapped span; the default value of the structure holds TimeSpan.Zero.
    ''' </summary>
    Private ReadOnly m_Интервал As TimeSpan

    Public Sub New(Интервал As TimeSpan)
        m_Интервал = Интервал
    End Sub

    ''' <summary>
    ''' Widening, so an ИнтервалВремени can be passed implicitly wherever a TimeSpan is expected.
    ''' </summary>
    Public Shared Widening Operator CType(Интервал As ИнтервалВремени) As TimeSpan
        Return Интервал.m_Интервал
    End Operator

End Structure
