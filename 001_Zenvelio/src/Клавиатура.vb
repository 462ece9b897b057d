''' <summary>
''' Клавиши клавиатуры (коды WinForms Keys).
''' </summary>
Friend Enum КлавишиКлавиатуры
    Cancel = Keys.Cancel
    Escape = Keys.Escape
End Enum

''' <summary>
''' Нажатия клавиш по сообщениям окон WinForms, без функций Windows: фильтр сообщений приложения
''' запоминает каждую нажатую клавишу вместе с клавишами-модификаторами.
''' </summary>
Friend NotInheritable Class Клавиатура
    Implements IMessageFilter

    Private Const WM_KEYDOWN As Integer = &H100, WM_KEYUP As Integer = &H101, WM_SYSKEYDOWN As Integer = &H104, WM_SYSKEYUP As Integer = &H105
    ' Клавиши, нажатые после последней проверки, с модификаторами на момент нажатия.
    Private Shared ReadOnly Нажатия As New Dictionary(Of Keys, Keys)
    ' Клавиши, удерживаемые сейчас.
    Private Shared ReadOnly Удерживаемые As New HashSet(Of Keys)

    Shared Sub New()
        Application.AddMessageFilter(New Клавиатура)
    End Sub

    Private Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
        Dim Клавиша = CType(m.WParam.ToInt64() And Keys.KeyCode, Keys)
        ' Ctrl+Break comes from X11 as Control and Pause; Windows reports it as Cancel.
        If Клавиша = Keys.Pause AndAlso (Control.ModifierKeys And Keys.Control) <> 0 Then Клавиша = Keys.Cancel
        SyncLock Нажатия
            Select Case m.Msg
                Case WM_KEYDOWN, WM_SYSKEYDOWN
                    Нажатия(Клавиша) = Control.ModifierKeys
                    Удерживаемые.Add(Клавиша)
                Case WM_KEYUP, WM_SYSKEYUP
                    Удерживаемые.Remove(Клавиша)
            End Select
        End SyncLock
        Return False
    End Function

    ''' <summary>
    ''' Истина, если клавиша была нажата после прошлой проверки этой клавиши вместе с каждым указанным модификатором.
    ''' </summary>
    Public Shared Function НажатаКлавиша(Клавиша As КлавишиКлавиатуры, Shift As Boolean, Ctrl As Boolean, Alt As Boolean, Win As Boolean) As Boolean
        Dim Модификаторы As Keys
        SyncLock Нажатия
            If Not Нажатия.TryGetValue(CType(Клавиша, Keys), Модификаторы) Then Return False
            Нажатия.Remove(CType(Клавиша, Keys))
            Return (Not Shift OrElse (Модификаторы And Keys.Shift) <> 0) AndAlso
                   (Not Ctrl OrElse (Модификаторы And Keys.Control) <> 0) AndAlso
                   (Not Alt OrElse (Модификаторы And Keys.Alt) <> 0) AndAlso
                   (Not Win OrElse Удерживаемые.Contains(Keys.LWin) OrElse Удерживаемые.Contains(Keys.RWin))
        End SyncLock
    End Function

End Class
