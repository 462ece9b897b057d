''' <summary>
''' Пример настольного приложения: открывает главное окно библиотеки.
''' </summary>
Public Class Пример
    Inherits ОбычноеПриложение

    <STAThread>
    Public Shared Sub Main()
        Dim Приложение As New Пример
        Приложение.Старт()
    End Sub

End Class
