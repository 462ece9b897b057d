' Основа фигур (Точка, Треугольник) и отрезок Линия.
''' <summary>
''' Фигура из точек, соединённых линиями.
''' </summary>
<PerfolentaType, EnglishAlias("BaseFigure")>
Public MustInherit Class БазоваяФигура

    Protected m_Left As Double
    Protected m_Top As Double

    Public MustOverride ReadOnly Property ЧислоТочек As Integer
    Default Public MustOverride Property Точка(Индекс As Integer) As Точка
    Public MustOverride Property Лево(Индекс As Integer) As Double
    Public MustOverride Property Верх(Индекс As Integer) As Double
    Public MustOverride Property ЗначимаяТочка(Индекс As Integer) As Boolean
    Public MustOverride Property ЗамкнутаяФигура As Boolean
    Public MustOverride ReadOnly Property ЧислоЛиний As Integer
    Public MustOverride ReadOnly Property Линия(Индекс As Integer) As Линия
    Public MustOverride Property НачинаетЛинию(Индекс As Integer) As Boolean

End Class

''' <summary>
''' Отрезок от точки (X1; Y1) до точки (X2; Y2).
''' </summary>
<PerfolentaType, EnglishAlias("Line")>
Public Class Линия

    Public ReadOnly Property X1 As Double
    Public ReadOnly Property Y1 As Double
    Public ReadOnly Property X2 As Double
    Public ReadOnly Property Y2 As Double

    Public Sub New(X1 As Double, Y1 As Double, X2 As Double, Y2 As Double)
        Me.X1 = X1 : Me.Y1 = Y1 : Me.X2 = X2 : Me.Y2 = Y2
    End Sub

End Class
