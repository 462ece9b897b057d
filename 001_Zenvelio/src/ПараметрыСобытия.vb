''' <summary>
''' Параметры события, передаваемые обработчику.
''' </summary>
<PerfolentaType, EnglishAlias("EventParameters")>
Public Class ПараметрыСобытия
End Class
