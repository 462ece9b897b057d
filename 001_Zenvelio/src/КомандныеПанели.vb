''' <summary>
''' Командные панели (панели инструментов) главного окна приложения.
''' </summary>
<PerfolentaType, EnglishAlias("ToolsPanels")>
Public Class КомандныеПанели
    Inherits System.Collections.ObjectModel.Collection(Of ToolStrip)

    <EnglishAlias("Add")>
    Public Sub Добавить(Панель As ToolStrip)
        Add(Панель)
    End Sub

End Class
