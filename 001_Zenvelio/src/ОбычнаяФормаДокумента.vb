Imports WeifenLuo.WinFormsUI.Docking

''' <summary>
''' Документ главного окна: текстовое поле, с которым работают команды правки.
''' </summary>
Friend Class ОбычнаяФормаДокумента
    Inherits DockContent

    ''' <summary>
    ''' Меню документа, сливается с главным меню; своих пунктов нет.
    ''' </summary>
    Friend MenuStrip1 As New MenuStrip With {.Visible = False}
    Friend ReadOnly Текст As New RichTextBox With {.Dock = DockStyle.Fill}

    Public Sub New()
        Text = "Документ"
        Controls.Add(Текст)
        Controls.Add(MenuStrip1)
    End Sub

End Class
