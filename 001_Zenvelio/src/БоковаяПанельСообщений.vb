Imports WeifenLuo.WinFormsUI.Docking

''' <summary>
''' Боковая панель сообщений главного окна: закреплена снизу, при закрытии только скрывается.
''' </summary>
Friend Class БоковаяПанельСообщений
    Inherits DockContent

    Friend ReadOnly ТекстСообщений As New TextBox

    Public Sub New()
        Text = "Сообщения"
        ShowHint = DockState.DockBottom
        HideOnClose = True
        ТекстСообщений.Multiline = True
        ТекстСообщений.ScrollBars = ScrollBars.Both
        ТекстСообщений.WordWrap = False
        ТекстСообщений.Dock = DockStyle.Fill
        Controls.Add(ТекстСообщений)
    End Sub

    ''' <summary>
    ''' Контекстное меню сообщений (вырезать, копировать, вставить, выделить всё) берётся из главного окна.
    ''' </summary>
    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        Dim Окно = TryCast(DockPanel?.FindForm(), ГлавноеОкноОбычногоПриложения)
        If Окно IsNot Nothing Then ТекстСообщений.ContextMenuStrip = Окно.КонтекстноеМенюОкнаСообщений
    End Sub

End Class
