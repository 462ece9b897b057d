Namespace Нейросети.Нейроны
    ''' <summary>
    ''' Указание типа узла нейронной сети
    ''' </summary>
    Public Enum ТипыНейронов As Integer
        ''' <summary>
        ''' Входной нейрон
        ''' </summary>
        Входной = 0
        ''' <summary>
        ''' Нейрон скрытого слоя
        ''' </summary>
        Скрытый = 1
        ''' <summary>
        ''' Выходной нейрон
        ''' </summary>
        Выходной = 2
    End Enum
End Namespace
