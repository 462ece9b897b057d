Imports System.Drawing
Imports System.Windows.Media
''' <summary>
''' Структура, вмещающая в себя два значения с плавающей запятой, которые определяют точку на плоскости.
''' </summary>
<PerfolentaType, EnglishAlias("Position")>
Public Structure Позиция

    ''' <summary>
    ''' Вмещает расстояние от левого края.
    ''' </summary>
    Public Лево As Double
    ''' <summary>
    ''' Вмещает расстояние от верхнего края.
    ''' </summary>
    Public Верх As Double

    Public Sub New(ОтступСлева As Double, ОтступСверху As Double)

        Лево = ОтступСлева
        Верх = ОтступСверху

    End Sub

    Public Sub New(ОтступСлева As Single, ОтступСверху As Single)

        Лево = ОтступСлева
        Верх = ОтступСверху

    End Sub

    ''' <summary>
    ''' The integer arguments land unchanged in Лево and Верх. Колонка and Строка read them back.
    ''' </summary>
    Public Sub New(НомерКолонки As Integer, НомерСтроки As Integer)

        Лево = НомерКолонки
        Верх = НомерСтроки

    End Sub

    Public Sub New(Point As Точка)

        Лево = Point.Лево
        Верх = Point.Верх

    End Sub

    Public Sub New(Point As Point)

        Лево = Point.X
        Верх = Point.Y

    End Sub

    Public Sub New(PointF As System.Drawing.PointF)

        Лево = PointF.X
        Верх = PointF.Y

    End Sub

    Public Sub New(PointD As System.Windows.Point)

        Лево = PointD.X
        Верх = PointD.Y

    End Sub

    ''' <summary>
    ''' Вмещает в себя номер колонки. Ведёт к значению "Лево".
    ''' </summary>
    Public Property Колонка() As Integer
        Get
            ' The getter rounds Лево to the nearest Integer, ties to even, so 2.5 gives 2 and 3.5
            ' gives 4. It throws OverflowException outside the Integer range. The setter stores
            ' the whole number as Double.
            Return Лево
        End Get
        Set(ByVal value As Integer)
            Лево = value
        End Set
    End Property
    ''' <summary>
    ''' Вмещает в себя номер строки. Ведёт к значению "Верх".
    ''' </summary>
    Public Property Строка() As Integer
        Get
            ' Верх is rounded and range-checked the same way as in Колонка.
            Return Верх
        End Get
        Set(ByVal value As Integer)
            Верх = value
        End Set
    End Property
    ''' <summary>
    ''' Вмещает в себя абсциссу по оси X.
    ''' </summary>
    Public Property Абсцисса() As Double
        Get
            ' Абсцисса, Ордината, X and Y are plain aliases of Лево and Верх with no conversion.
            Return Лево
        End Get
        Set(ByVal value As Double)
            Лево = value
        End Set
    End Property
    ''' <summary>
    ''' Вмещает в себя ординату по оси Y.
    ''' </summary>
    Public Property Ордината() As Double
        Get
            Return Верх
        End Get
        Set(ByVal value As Double)
            Верх = value
        End Set
    End Property
    ''' <summary>
    ''' Вмещает в себя абсциссу по оси X. Ведёт к значению "Лево".
    ''' </summary>
    Public Property X() As Double
        Get
            Return Лево
        End Get
        Set(ByVal value As Double)
            Лево = value
        End Set
    End Property
    ''' <summary>
    ''' Вмещает в себя ординату по оси Y. Ведёт к значению "Верх".
    ''' </summary>
    Public Property Y() As Double
        Get
            Return Верх
        End Get
        Set(ByVal value As Double)
            Верх = value
        End Set
    End Property

    Public Function Точка() As Точка

        Return New Точка(Лево, Верх)

    End Function

    Public Function Point() As System.Drawing.Point

        ' Coordinates round to the nearest Integer, ties to even, and values outside the Integer
        ' range throw OverflowException. The narrowing operator to Point behaves the same way.
        Return New System.Drawing.Point(Лево, Верх)

    End Function

    Public Function PointF() As System.Drawing.PointF

        ' Narrowing Double to Single keeps only about seven significant digits. The narrowing
        ' operator to PointF loses precision the same way.
        Return New System.Drawing.PointF(Лево, Верх)

    End Function

    Public Function PointD() As System.Windows.Point

        ' No precision is lost here, since both sides hold Double.
        Return New System.Windows.Point(Лево, Верх)

    End Function

    Public Shared Widening Operator CType(Значение As Точка) As Позиция

        Return New Позиция(Значение)

    End Operator

    Public Shared Widening Operator CType(Значение As System.Drawing.Point) As Позиция

        Return New Позиция(Значение)

    End Operator

    Public Shared Widening Operator CType(Значение As System.Drawing.PointF) As Позиция

        Return New Позиция(Значение)

    End Operator

    Public Shared Widening Operator CType(Значение As System.Windows.Point) As Позиция

        Return New Позиция(Значение)

    End Operator

    Public Shared Widening Operator CType(Значение As Позиция) As Точка

        Return New Точка(Значение.Лево, Значение.Верх)

    End Operator

    Public Shared Narrowing Operator CType(Значение As Позиция) As System.Drawing.Point

        Return New System.Drawing.Point(Значение.Лево, Значение.Верх)

    End Operator

    Public Shared Narrowing Operator CType(Значение As Позиция) As System.Drawing.PointF

        Return New System.Drawing.PointF(Значение.Лево, Значение.Верх)

    End Operator

    Public Shared Widening Operator CType(Значение As Позиция) As System.Windows.Point

        Return New System.Windows.Point(Значение.Лево, Значение.Верх)

    End Operator

    Public Overrides Function ToString() As String

        ' Number text depends on the current culture. With a comma as the decimal mark, 1.5 and 2
        ' give "Позиция(1,5;2)".
        Return "Позиция(" & Лево & ";" & Верх & ")"

    End Function

    Public Function ВСтроку() As String

        ' Returns the same text as ToString.
        Return "Позиция(" & Лево & ";" & Верх & ")"

    End Function

End Structure
