''' <summary>
''' Калькулятор: четыре действия над десятичными числами, кнопками окна.
''' </summary>
Friend Class ФормаКалькулятора
    Inherits Form

    ''' <summary>
    ''' The display holds both the typed number and each result, and Нажать reads it back with
    ''' Decimal.Parse.
    ''' </summary>
    Friend ReadOnly Табло As New TextBox With {.ReadOnly = True, .TextAlign = HorizontalAlignment.Right, .Dock = DockStyle.Top, .Text = "0"}
    ''' <summary>
    ''' Накоплено is the running total. Действие is the operator waiting for its right operand (""
    ''' if none). НовоеЧисло says the next digit starts a fresh number.
    ''' </summary>
    Private Накоплено As Decimal
    Private Действие As String = ""
    Private НовоеЧисло As Boolean = True

    Public Sub New()
        Text = "Калькулятор"
        FormBorderStyle = FormBorderStyle.FixedToolWindow
        ClientSize = New Drawing.Size(200, 200)
        ' The separator comes from the current culture, so the typed text matches what
        ' Decimal.Parse in the same culture expects.
        Dim Запятая = Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        Dim Кнопки As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 4, .RowCount = 5}
        For i = 1 To 4 : Кнопки.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 25)) : Next
        For i = 1 To 5 : Кнопки.RowStyles.Add(New RowStyle(SizeType.Percent, 20)) : Next
        ' The 17 labels fill a 4 by 5 grid row by row, so the last three cells stay empty.
        For Each Надпись In {"7", "8", "9", "/", "4", "5", "6", "*", "1", "2", "3", "-", "0", Запятая, "=", "+", "C"}
            Dim Кнопка As New Button With {.Text = Надпись, .Dock = DockStyle.Fill, .Name = Надпись}
            AddHandler Кнопка.Click, Sub() Нажать(Кнопка.Text)
            Кнопки.Controls.Add(Кнопка)
        Next
        ' The display is added after the panel, so WinForms docks it first. It takes the top strip
        ' and the Fill panel gets the rest.
        Controls.Add(Кнопки)
        Controls.Add(Табло)
    End Sub

    Private Sub Нажать(Клавиша As String)
        Select Case Клавиша
            Case "C"
                Накоплено = 0 : Действие = "" : НовоеЧисло = True
                Табло.Text = "0"
            ' Example 7 + 3 =: "+" stores 7 as the total, "3" replaces the display, and "="
            ' applies "+" to give 10. Pressing an operator twice only swaps the pending operator.
            ' A division by zero lands in Catch and shows Ошибка.
            Case "+", "-", "*", "/", "="
                Try
                    Dim Число = Decimal.Parse(Табло.Text)
                    Select Case If(НовоеЧисло, "", Действие)
                        Case "+" : Накоплено += Число
                        Case "-" : Накоплено -= Число
                        Case "*" : Накоплено *= Число
                        Case "/" : Накоплено /= Число
                        Case Else : If Not НовоеЧисло OrElse Действие = "" Then Накоплено = Число
                    End Select
                    Табло.Text = Накоплено.ToString()
                Catch ex As Exception
                    Накоплено = 0
                    Табло.Text = "Ошибка"
                End Try
                Действие = If(Клавиша = "=", "", Клавиша)
                НовоеЧисло = True
            Case Else
                ' A digit starts from empty text. A separator starts from "0", so it shows as
                ' "0,".
                If НовоеЧисло Then Табло.Text = If(Char.IsDigit(Клавиша(0)), "", "0")
                ' A second separator in one number is ignored, and a leading "0" is dropped when a
                ' digit follows.
                If Char.IsDigit(Клавиша(0)) OrElse Not Табло.Text.Contains(Клавиша) Then Табло.Text = If(Табло.Text = "0" AndAlso Char.IsDigit(Клавиша(0)), "", Табло.Text) & Клавиша
                НовоеЧисло = False
        End Select
    End Sub

End Class
