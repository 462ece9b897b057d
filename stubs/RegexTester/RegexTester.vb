' Stand-in for RegexTester.RegexTester: a window with the expression and the text to search that lists what the expression matches.
Imports System.Text.RegularExpressions
Imports System.Windows.Forms

Namespace RegexTester

    Public Class RegexTester
        Inherits Form

        Private ReadOnly ПолеВыражения As New TextBox With {.Dock = DockStyle.Top}
        Private ReadOnly ПолеТекста As New TextBox With {.Dock = DockStyle.Fill, .Multiline = True, .ScrollBars = ScrollBars.Vertical}
        Private ReadOnly Совпадения As New ListBox With {.Dock = DockStyle.Bottom, .Height = 120}

        Public Sub New()
            Text = "Тестер регулярных выражений"
            ClientSize = New Drawing.Size(480, 360)
            Dim Кнопки As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = 34}
            Dim Отмена As New Button With {.Text = "Отмена", .DialogResult = DialogResult.Cancel}
            Dim ОК As New Button With {.Text = "ОК", .DialogResult = DialogResult.OK}
            Кнопки.Controls.AddRange({Отмена, ОК})
            AcceptButton = ОК
            CancelButton = Отмена
            Controls.AddRange({ПолеТекста, Совпадения, Кнопки, ПолеВыражения})
            AddHandler ПолеВыражения.TextChanged, AddressOf Найти
            AddHandler ПолеТекста.TextChanged, AddressOf Найти
        End Sub

        Public Property Expression As String
            Get
                Return ПолеВыражения.Text
            End Get
            Set(value As String)
                ПолеВыражения.Text = value
            End Set
        End Property

        Public Property TextForSearch As String
            Get
                Return ПолеТекста.Text
            End Get
            Set(value As String)
                ПолеТекста.Text = value
            End Set
        End Property

        ''' <summary>
        ''' Lists each match as "index: value"; an invalid expression lists its error instead.
        ''' </summary>
        Private Sub Найти(sender As Object, e As EventArgs)
            Совпадения.Items.Clear()
            If ПолеВыражения.Text = "" Then Return
            Try
                For Each m As Match In Regex.Matches(ПолеТекста.Text, ПолеВыражения.Text)
                    Совпадения.Items.Add(m.Index & ": " & m.Value)
                Next
            Catch ex As ArgumentException
                Совпадения.Items.Add(ex.Message)
            End Try
        End Sub

    End Class

End Namespace
