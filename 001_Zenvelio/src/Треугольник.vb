''' <summary>
''' Треугольник
''' </summary>
<PerfolentaType()> <EnglishAlias("Triangle")> Public Class Треугольник : Inherits БазоваяФигура
#Region "Внутренние переменные"
    Private m_X1 As Double
    Private m_X2 As Double
    Private m_X3 As Double
    Private m_Y1 As Double
    Private m_Y2 As Double
    Private m_Y3 As Double
#End Region

    ''' <summary>
    ''' Конструктор
    ''' </summary>
    ''' <param name="X1">Лево первой точки</param>
    ''' <param name="Y1">Верх первой точки</param>
    ''' <param name="X2">Лево второй точки</param>
    ''' <param name="Y2">Верх второй точки</param>
    ''' <param name="X3">Лево третьей точки</param>
    ''' <param name="Y3">Верх третьей точки</param>
    Public Sub New(X1 As Integer, Y1 As Integer, X2 As Integer, Y2 As Integer, X3 As Integer, Y3 As Integer)
        m_X1 = X1 : m_Y1 = Y1 : m_X2 = X2 : m_Y2 = Y2 : m_X3 = X3 : m_Y3 = Y3
    End Sub

    ''' <summary>
    ''' Конструктор
    ''' </summary>
    ''' <param name="X1">Лево первой точки</param>
    ''' <param name="Y1">Верх первой точки</param>
    ''' <param name="X2">Лево второй точки</param>
    ''' <param name="Y2">Верх второй точки</param>
    ''' <param name="X3">Лево третьей точки</param>
    ''' <param name="Y3">Верх третьей точки</param>
    Public Sub New(X1 As Single, Y1 As Single, X2 As Single, Y2 As Single, X3 As Single, Y3 As Single)
        ' Single widens to Double with its own precision, so 0.1F is stored as about
        ' 0.100000001490116, not 0.1.
        m_X1 = X1 : m_Y1 = Y1 : m_X2 = X2 : m_Y2 = Y2 : m_X3 = X3 : m_Y3 = Y3
    End Sub

    ''' <summary>
    ''' Конструктор
    ''' </summary>
    ''' <param name="X1">Лево первой точки</param>
    ''' <param name="Y1">Верх первой точки</param>
    ''' <param name="X2">Лево второй точки</param>
    ''' <param name="Y2">Верх второй точки</param>
    ''' <param name="X3">Лево третьей точки</param>
    ''' <param name="Y3">Верх третьей точки</param>
    Public Sub New(X1 As Double, Y1 As Double, X2 As Double, Y2 As Double, X3 As Double, Y3 As Double)
        m_X1 = X1 : m_Y1 = Y1 : m_X2 = X2 : m_Y2 = Y2 : m_X3 = X3 : m_Y3 = Y3
    End Sub

    ''' <summary>
    ''' Конструктор
    ''' </summary>
    ''' <param name="Точка1">Первая точка</param>
    ''' <param name="Точка2">Вторая точка</param>
    ''' <param name="Точка3">Третья точка</param>
    Public Sub New(Точка1 As Точка, Точка2 As Точка, Точка3 As Точка)
        With Точка1
            m_X1 = .Лево : m_Y1 = .Верх
        End With
        With Точка2
            m_X2 = .Лево : m_Y2 = .Верх
        End With
        With Точка3
            m_X3 = .Лево : m_Y3 = .Верх
        End With
    End Sub

    ''' <summary>
    ''' Скопировать фигуру
    ''' </summary>
    ''' <returns>Скопированная фигура</returns>
    <EnglishAlias("Copy")>
    Public Function Скопировать() As Треугольник
        ' The fields are Double, so this calls the Double constructor and the copy holds its own
        ' coordinates.
        Return New Треугольник(m_X1, m_Y1, m_X2, m_Y2, m_X3, m_Y3)
    End Function

    ''' <summary>
    ''' Получить число точек фигуры (3)
    ''' </summary>
    Public Overrides ReadOnly Property ЧислоТочек As Integer
        Get
            ' This must stay 3, because indexes 0 to 2 are the only distinct points.
            Return 3
        End Get
    End Property

    ''' <summary>
    ''' Получение точки фигуры
    ''' </summary>
    ''' <param name="Индекс">Индекс точки</param>
    Default Public Overrides Property Точка(Индекс As Integer) As Точка
        Get
            ' Any index other than 0 or 1, including negative values and 3 or more, yields the
            ' third point; no range check is made. The same rule holds for every indexed member
            ' here.
            If Индекс = 0 Then
                ' Each call builds a new point from the stored coordinates, so changing the
                ' returned point leaves the triangle unchanged; assign it back through the setter
                ' instead.
                Return New Точка(m_X1, m_Y1, True, True)
            ElseIf Индекс = 1 Then
                Return New Точка(m_X2, m_Y2, True, True)
            Else
                Return New Точка(m_X3, m_Y3, True, True)
            End If
        End Get
        Set(value As Точка)
            If Индекс = 0 Then
                ' Only the two coordinates of value are kept; the getter always rebuilds the point
                ' with both flags True.
                m_X1 = value.Лево : m_Y1 = value.Верх
            ElseIf Индекс = 1 Then
                m_X2 = value.Лево : m_Y2 = value.Верх
            Else
                m_X3 = value.Лево : m_Y3 = value.Верх
            End If
        End Set
    End Property

    ''' <summary>
    ''' Получение/Установка значимости точек 
    ''' При получении всегда будет True
    ''' При установке всегда вызывает исключение
    ''' </summary>
    Public Overrides Property ЗначимаяТочка(Индекс As Integer) As Boolean
        Get
            Return True
        End Get
        Set(value As Boolean)
            ' This always throws, even when the value being assigned is True.
            Throw New Exception("Присваивание не реализовано.")
        End Set
    End Property

    ''' <summary>
    ''' Получение/Установка смещения точки по оси X
    ''' </summary>
    Public Overrides Property Лево(Индекс As Integer) As Double
        Get
            If Индекс = 0 Then
                Return m_X1
            ElseIf Индекс = 1 Then
                Return m_X2
            Else
                Return m_X3
            End If
        End Get
        Set(Значение As Double)
            If Индекс = 0 Then
                m_X1 = Значение
            ElseIf Индекс = 1 Then
                m_X2 = Значение
            Else
                m_X3 = Значение
            End If
        End Set
    End Property

    ''' <summary>
    ''' Получение/Установка смещения точки по оси Y
    ''' </summary>
    Public Overrides Property Верх(Индекс As Integer) As Double
        Get
            If Индекс = 0 Then
                Return m_Y1
            ElseIf Индекс = 1 Then
                Return m_Y2
            Else
                Return m_Y3
            End If
        End Get
        Set(Значение As Double)
            If Индекс = 0 Then
                m_Y1 = Значение
            ElseIf Индекс = 1 Then
                m_Y2 = Значение
            Else
                m_Y3 = Значение
            End If
        End Set
    End Property

    ''' <summary>
    ''' Получение, при установке - исключение
    ''' </summary>
    Public Overrides Property ЗамкнутаяФигура As Boolean
        Get
            Return True
        End Get
        Set(value As Boolean)
            ' This always throws; the triangle is always closed.
            Throw New Exception("Присваивание не реализовано.")
        End Set
    End Property

    ''' <summary>
    ''' Получение числа линий фигуры
    ''' </summary>
    Public Overrides ReadOnly Property ЧислоЛиний As Integer
        Get
            Return 3
        End Get
    End Property

    ''' <summary>
    ''' Получение линий фигуры
    ''' </summary>
    ''' <param name="Индекс">Индекс</param>
    Public Overrides ReadOnly Property Линия(Индекс As Integer) As Линия
        Get
            ' Edges run 0: first to second, 1: second to third, any other index: third back to
            ' first, which closes the shape.
            If Индекс = 0 Then
                Return New Линия(m_X1, m_Y1, m_X2, m_Y2)
            ElseIf Индекс = 1 Then
                Return New Линия(m_X2, m_Y2, m_X3, m_Y3)
            Else
                Return New Линия(m_X3, m_Y3, m_X1, m_Y1)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Получение/Установка значимости начала полилинии линий 
    ''' При получении всегда будет True
    ''' При установке всегда вызывает исключение
    ''' </summary>
    Public Overrides Property НачинаетЛинию(Индекс As Integer) As Boolean
        Get
            Return True
        End Get
        Set(value As Boolean)
            ' This always throws; every edge reports that it starts a line.
            Throw New Exception("Присваивание не реализовано.")
        End Set
    End Property

    ''' <summary>
    ''' ToString
    ''' </summary>
    Public Overrides Function ToString() As String
        ' The Doubles are turned into text with the current culture, so 1.5 may print as 1,5; the
        ' semicolons keep the six numbers apart in that case.
        Return "Треугольник(" & m_X1 & ";" & m_Y1 & ";" & m_X2 & ";" & m_Y2 & ";" & m_X3 & ";" & m_Y3 & ")"
    End Function

    ''' <summary>
    ''' Отображение в строку
    ''' </summary>
    Public Overridable Function ВСтроку() As String
        ' This text matches ToString; change both together.
        Return "Треугольник(" & m_X1 & ";" & m_Y1 & ";" & m_X2 & ";" & m_Y2 & ";" & m_X3 & ";" & m_Y3 & ")"
    End Function

End Class
