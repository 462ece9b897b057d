' Activation functions for the layers: each gives its value, the derivative at a weighted input,
' and a derivative written in terms of an already computed output. The forward pass calls
' Вычислить with a neuron's ВходноеЗначение, and backpropagation calls Производная with the same
' value. Subclasses set the slope and fill the input and output ranges in their constructors.
Namespace Нейросети.ФункцииАктивации
Public MustInherit Class БазоваяФункцияАктивации
    ''' <summary>
    ''' Вычисление значения активационной функции
    ''' </summary>
    Public MustOverride Function Вычислить(ByVal Значение As Double) As Double
    ''' <summary>
    ''' Вычисление производной активационной функции
    ''' </summary>
    Public MustOverride Function Производная(ByVal Значение As Double) As Double
    ''' <summary>
    ''' Абстрактная производная
    ''' </summary>
    Public MustOverride Function АбстрактнаяПроизводная(ByVal Значение As Double) As Double

    ''' <summary>
    ''' Filled by subclass constructors; the base class only exposes them read-only.
    ''' </summary>
    Protected БазовыйВходнойДиапазон As НаборыДанных.ДиапазонЗначений
    Public ReadOnly Property ВходнойДиапазон() As НаборыДанных.ДиапазонЗначений
        Get
            Return БазовыйВходнойДиапазон
        End Get
    End Property
    Protected БазовыйВыходнойДиапазон As НаборыДанных.ДиапазонЗначений
    Public ReadOnly Property ВыходнойДиапазон() As НаборыДанных.ДиапазонЗначений
        Get
            Return БазовыйВыходнойДиапазон
        End Get
    End Property
End Class
Public Class БиполярныйСигмоид : Inherits БазоваяФункцияАктивации
    ''' <summary>
    ''' Коэффициент наклона функции
    ''' </summary>
    Public Property КоэффициентНаклона() As Double
    ''' <summary>
    ''' Default slope 1; both constructors set the same ranges: unbounded input, output between -1
    ''' and +1.
    ''' </summary>
    Public Sub New()
        Me.КоэффициентНаклона = 1
        Me.БазовыйВходнойДиапазон = New НаборыДанных.ДиапазонЗначений(Double.NegativeInfinity, Double.PositiveInfinity)
        Me.БазовыйВыходнойДиапазон = New НаборыДанных.ДиапазонЗначений(-1, +1)
    End Sub
    Public Sub New(ByVal КоэффициентНаклонаФункции As Double)
        Me.КоэффициентНаклона = КоэффициентНаклонаФункции
        Me.БазовыйВходнойДиапазон = New НаборыДанных.ДиапазонЗначений(Double.NegativeInfinity, Double.PositiveInfinity)
        Me.БазовыйВыходнойДиапазон = New НаборыДанных.ДиапазонЗначений(-1, +1)
    End Sub
    Public Overrides Function АбстрактнаяПроизводная(ByVal Значение As Double) As Double
        Throw New NotImplementedException()
    End Function
    ''' <summary>
    ''' Equals 2k·e^(kx)/(e^(kx)+1)²; at x = 0 with k = 1 this is 2/4 = 0.5. For kx above about 709
    ''' Math.Exp returns infinity and the ratio becomes NaN.
    ''' </summary>
    Public Overrides Function Производная(ByVal Значение As Double) As Double
        Dim ПоказательСтепени = Math.Exp(КоэффициентНаклона * Значение)
        Return 2.0 * (КоэффициентНаклона * ПоказательСтепени) / ((ПоказательСтепени + 1) * (ПоказательСтепени + 1))
    End Function

    Public Overrides Function Вычислить(ByVal Значение As Double) As Double
        ' Maps any input into (-1, 1): 0 gives 0, large positive inputs approach 1 and large
        ' negative ones approach -1.
        Return 2.0 / (1 + Math.Exp(-КоэффициентНаклона * Значение)) - 1
    End Function
End Class
Public Class ГиперболическийТангенс : Inherits БазоваяФункцияАктивации
    ''' <summary>
    ''' Коэффициент наклона функции
    ''' </summary>
    Public Property КоэффициентНаклона() As Double
    Public Sub New()
        Me.КоэффициентНаклона = 1
        Me.БазовыйВходнойДиапазон = New НаборыДанных.ДиапазонЗначений(Double.NegativeInfinity, Double.PositiveInfinity)
        Me.БазовыйВыходнойДиапазон = New НаборыДанных.ДиапазонЗначений(-1, 1)
    End Sub
    Public Sub New(ByVal КоэффициентНаклонаФункции As Double)
        Me.КоэффициентНаклона = КоэффициентНаклонаФункции
        Me.БазовыйВходнойДиапазон = New НаборыДанных.ДиапазонЗначений(Double.NegativeInfinity, Double.PositiveInfinity)
        Me.БазовыйВыходнойДиапазон = New НаборыДанных.ДиапазонЗначений(-1, +1)
    End Sub
    Public Overrides Function АбстрактнаяПроизводная(ByVal Значение As Double) As Double
        ' Expects the computed output y = tanh(kx), not the input, and returns k(1 - y²); y = 0.5
        ' with k = 1 gives 0.75.
        Return Me.КоэффициентНаклона * (1.0 - Значение * Значение)
    End Function
    Public Overrides Function Производная(ByVal Значение As Double) As Double
        ' Recomputes tanh from the input, matching АбстрактнаяПроизводная applied to Вычислить's
        ' result; at x = 0 it equals k.
        Return Me.КоэффициентНаклона * (1.0 - (Math.Tanh(Me.КоэффициентНаклона * Значение) ^ 2))
    End Function

    Public Overrides Function Вычислить(ByVal Значение As Double) As Double
        Return Math.Tanh(Me.КоэффициентНаклона * Значение)
    End Function
End Class
End Namespace
