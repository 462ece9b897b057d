' A single-point shape built on БазоваяФигура: the X and Y coordinates live in the inherited
' m_Left and m_Top fields, and two private flags sit beside them. Every indexed override ignores
' its index, so the point answers as if it were vertex 0 of a one-vertex shape with no lines.
' Constructors and CType operators accept integer, Single, Double, Drawing.Point, Drawing.PointF
' and Windows.Point input, and the Point, PointF and PointD functions convert back out. Copying
' through Скопировать, the default indexer or the copy constructors carries both flags. Building
' from a Drawing or Windows point leaves the flags at their field defaults.
Option Explicit On
Option Strict On
Option Infer Off

#Region "Точка"
''' <summary>
''' Точка
''' </summary>
<PerfolentaType()>
<EnglishAlias("Point")>
Public Class Точка
    Inherits БазоваяФигура

    ''' <summary>
    ''' Defaults to True. Every constructor that takes no flag arguments leaves it True, and
    ''' ЗначимаяТочка returns it for any index.
    ''' </summary>
    Private _ЗначимаяТочка As Boolean = True
    ''' <summary>
    ''' Defaults to False and is exposed through НачинаетЛинию for any index.
    ''' </summary>
    Private _ЗначимаяЛиния As Boolean = False

#Region "Конструкторы"

    ''' <summary>
    ''' Integer coordinates are widened and stored as Double. Both flags keep their defaults.
    ''' </summary>
    Public Sub New(ByVal X As Integer, ByVal Y As Integer)
        MyClass.m_Left = X
        MyClass.m_Top = Y
    End Sub

    Public Sub New(ByVal X As Single, ByVal Y As Single)
        MyClass.m_Left = X
        MyClass.m_Top = Y
    End Sub

    Public Sub New(ByVal X As Double, ByVal Y As Double)
        MyClass.m_Left = X
        MyClass.m_Top = Y
    End Sub

    ''' <summary>
    ''' This is the only constructor besides the copy overloads that sets both flags. Скопировать
    ''' and the indexer getter build new points through it.
    ''' </summary>
    Public Sub New(ByVal X As Double, ByVal Y As Double, ByVal ЭтоЗначимаяТочка As Boolean, ByVal ЭтоЗначимаяЛиния As Boolean)
        MyClass.m_Left = X
        MyClass.m_Top = Y
        MyClass._ЗначимаяТочка = ЭтоЗначимаяТочка
        MyClass._ЗначимаяЛиния = ЭтоЗначимаяЛиния
    End Sub

    ''' <summary>
    ''' Flags are read at index 0. On a Точка the index is ignored, so this copies the source's
    ''' flags as they are.
    ''' </summary>
    Public Sub New(ByVal Point As Точка)
        MyClass.m_Left = Point.Лево
        MyClass.m_Top = Point.Верх
        MyClass._ЗначимаяТочка = Point.ЗначимаяТочка(0)
        MyClass._ЗначимаяЛиния = Point.НачинаетЛинию(0)
    End Sub

    Public Sub New(ByVal Point As Точка, ByVal ЭтоЗначимаяТочка As Boolean, ByVal ЭтоЗначимаяЛиния As Boolean)
        MyClass.m_Left = Point.Лево
        MyClass.m_Top = Point.Верх
        MyClass._ЗначимаяТочка = ЭтоЗначимаяТочка
        MyClass._ЗначимаяЛиния = ЭтоЗначимаяЛиния
    End Sub

    ''' <summary>
    ''' Drawing and Windows point types carry no flags, so these constructors leave the flags at
    ''' True and False.
    ''' </summary>
    Public Sub New(ByVal Point As Drawing.Point)
        MyClass.m_Left = Point.X
        MyClass.m_Top = Point.Y
    End Sub

    Public Sub New(ByVal PointF As Drawing.PointF)
        MyClass.m_Left = PointF.X
        MyClass.m_Top = PointF.Y
    End Sub

    Public Sub New(ByVal PointD As Windows.Point)
        MyClass.m_Left = PointD.X
        MyClass.m_Top = PointD.Y
    End Sub

#End Region 'Конструкторы

#Region "Методы"
    ''' <summary>
    ''' Создает точную копию данной точки.
    ''' </summary>
    <EnglishAlias("Copy")>
    Public Function Скопировать() As Точка
        ' Returns a separate instance, so later changes to the copy do not touch this point.
        Return New Точка(m_Left, m_Top, _ЗначимаяТочка, _ЗначимаяЛиния)
    End Function
#End Region 'Методы

#Region "Свойства"

#Region "Одиночной точки"
    ''' <summary>
    ''' Reads and writes the same field as the indexed Лево override, without needing an index.
    ''' </summary>
    Public Overloads Property Лево As Double
        Get
            Return m_Left
        End Get
        Set(value As Double)
            m_Left = value
        End Set
    End Property
    Public Overloads Property Верх As Double
        Get
            Return m_Top
        End Get
        Set(value As Double)
            m_Top = value
        End Set
    End Property
    ''' <summary>
    ''' Always 1, yet the indexed members accept any index value without a range check.
    ''' </summary>
    Public Overrides ReadOnly Property ЧислоТочек As Integer
        Get
            Return 1
        End Get
    End Property
    ''' <summary>
    ''' The getter returns a new Точка each call, so changing the returned object does not move this
    ''' point. The setter copies the coordinates and both flags from the value.
    ''' </summary>
    Default Public Overrides Property Точка(Индекс As Integer) As Точка
        Get
            Return New Точка(m_Left, m_Top, _ЗначимаяТочка, _ЗначимаяЛиния)
        End Get
        Set(ByVal Значение As Точка)
            m_Left = Значение.Лево
            m_Top = Значение.Верх
            _ЗначимаяТочка = Значение.ЗначимаяТочка(0)
            _ЗначимаяЛиния = Значение.НачинаетЛинию(0)
        End Set
    End Property
    Public Overrides Property Лево(ByVal Индекс As Integer) As Double
        Get
            Return m_Left
        End Get
        Set(ByVal Значение As Double)
            m_Left = Значение
        End Set
    End Property
    Public Overrides Property Верх(ByVal Индекс As Integer) As Double
        Get
            Return m_Top
        End Get
        Set(ByVal Значение As Double)
            m_Top = Значение
        End Set
    End Property

#End Region 'Одиночной точки

#Region "Фигуры"
    Public Overrides Property ЗначимаяТочка(Индекс As Integer) As Boolean
        Get
            Return _ЗначимаяТочка
        End Get
        Set(Значение As Boolean)
            _ЗначимаяТочка = Значение
        End Set
    End Property
    ''' <summary>
    ''' Always reads False, and any assignment throws an Exception.
    ''' </summary>
    Public Overrides Property ЗамкнутаяФигура As Boolean
        Get
            Return False
        End Get
        Set(Значение As Boolean)
            Throw New Exception("Присваивание не реализовано.")
        End Set
    End Property
    ''' <summary>
    ''' Reports 0 lines, while Линия still returns a zero-length line from the point to itself for
    ''' any index.
    ''' </summary>
    Public Overrides ReadOnly Property ЧислоЛиний As Integer
        Get
            Return 0
        End Get
    End Property
    Public Overrides ReadOnly Property Линия(Индекс As Integer) As Линия
        Get
            Return New Линия(m_Left, m_Top, m_Left, m_Top)
        End Get
    End Property
    Public Overrides Property НачинаетЛинию(Индекс As Integer) As Boolean
        Get
            Return MyClass._ЗначимаяЛиния
        End Get
        Set(ByVal Значение As Boolean)
            MyClass._ЗначимаяЛиния = Значение
        End Set
    End Property
#End Region 'Фигуры

#Region "Преобразователи"
    ''' <summary>
    ''' Возвращает Drawing.Point соответствующего размера
    ''' </summary>
    Public Function Point() As Drawing.Point
        ' CInt rounds half to even, so 2.5 becomes 2 and 3.5 becomes 4. A coordinate outside the
        ' Integer range raises OverflowException.
        Return New Drawing.Point(CInt(m_Left), CInt(m_Top))
    End Function
    ''' <summary>
    ''' Возвращает Drawing.PointF соответствующего размера
    ''' </summary>
    Public Function PointF() As Drawing.PointF
        ' CSng keeps only about seven significant digits, so large or finely fractional
        ' coordinates lose precision.
        Return New Drawing.PointF(CSng(m_Left), CSng(m_Top))
    End Function
    ''' <summary>
    ''' Возвращает Windows.Point соответствующего размера
    ''' </summary>
    Public Function PointD() As Windows.Point
        Return New Windows.Point(m_Left, m_Top)
    End Function

    ''' <summary>
    ''' Преобразователь типа из Drawing.Point в Точка.
    ''' </summary>
    Public Overloads Shared Widening Operator CType(ByVal Значение As Drawing.Point) As Точка
        Return New Точка(Значение)
    End Operator
    ''' <summary>
    ''' Преобразователь типа из Drawing.PointF в Точка.
    ''' </summary>
    Public Overloads Shared Widening Operator CType(ByVal Значение As Drawing.PointF) As Точка
        Return New Точка(Значение)
    End Operator
    ''' <summary>
    ''' Преобразователь типа из Windows.Point в Точка.
    ''' </summary>
    Public Overloads Shared Widening Operator CType(ByVal Значение As Windows.Point) As Точка
        Return New Точка(Значение)
    End Operator
    ''' <summary>
    ''' Преобразователь типа из Точка в Drawing.Point.
    ''' </summary>
    Public Overloads Shared Narrowing Operator CType(ByVal Значение As Точка) As Drawing.Point
        ' Declared Narrowing because it rounds through CInt, with the same banker's rounding and
        ' overflow behaviour as Point().
        Return New Drawing.Point(CInt(Значение.Лево), CInt(Значение.Верх))
    End Operator
    ''' <summary>
    ''' Преобразователь типа из Точка в Drawing.PointF.
    ''' </summary>
    Public Overloads Shared Narrowing Operator CType(ByVal Значение As Точка) As Drawing.PointF
        Return New Drawing.PointF(CSng(Значение.Лево), CSng(Значение.Верх))
    End Operator

    ''' <summary>
    ''' Преобразователь типа из Точка в Windows.Point.
    ''' </summary>
    Public Overloads Shared Widening Operator CType(ByVal Значение As Точка) As Windows.Point
        ' Declared Widening because Windows.Point stores Double coordinates, so nothing is lost.
        Return New Windows.Point(Значение.Лево, Значение.Верх)
    End Operator
#End Region 'Преобразователи

#Region "Переопределяемые методы"
    Public Overrides Function ToString() As String
        ' Numbers are formatted with the current culture. For example, New Точка(3, 4) gives
        ' "Точка(3;4;True;False)", and under a Russian culture 1.5 appears as "1,5".
        Return "Точка(" & m_Left & ";" & m_Top & ";" & _ЗначимаяТочка & ";" & _ЗначимаяЛиния & ")"
    End Function
    ''' <summary>
    ''' Produces the same text as ToString but is a separate overridable method, so overriding one
    ''' does not change the other.
    ''' </summary>
    Public Overridable Function ВСтроку() As String
        Return "Точка(" & m_Left & ";" & m_Top & ";" & _ЗначимаяТочка & ";" & _ЗначимаяЛиния & ")"
    End Function
#End Region 'Переопределяемые методы

#End Region 'Свойства

End Class
#End Region
