''' <summary>
''' Заставка приложения: окно без рамки по центру экрана, картинка заставки служит его фоном.
''' </summary>
Friend Class ЗаставкаПриложения
    Inherits Form

    Public Sub New()
        FormBorderStyle = FormBorderStyle.None
        StartPosition = FormStartPosition.CenterScreen
        ShowInTaskbar = False
        BackgroundImageLayout = ImageLayout.Stretch
    End Sub

End Class
