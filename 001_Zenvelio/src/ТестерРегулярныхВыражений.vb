''' <summary>
''' Wraps a regex tester window behind a scriptable object and creates the form lazily. Each setter,
''' Open and DoModal first rebuild the window if none exists or it was disposed, so values set
''' before opening carry into the window shown. Getters never create a window. Dispose releases the
''' form and clears the field.
''' </summary>
<PerfolentaType>
<EnglishAlias("RegExpTester")>
Public Class ТестерРегулярныхВыражений
    Implements IDisposable

    Public MainForm As RegexTester.RegexTester
    <EnglishAlias("Expression")>
    Public Property Выражение As String
        Get
            ' Returns Nothing before any window exists or after Dispose, because the
            ' null-conditional skips the call.
            Return MainForm?.Expression
        End Get
        Set(value As String)
            ' A missing or disposed window is rebuilt here, so a value assigned before opening
            ' survives into the next Open or DoModal.
            If MainForm Is Nothing OrElse MainForm.IsDisposed Then
                MainForm = New RegexTester.RegexTester
            End If
            MainForm.Expression = value
        End Set
    End Property
    <EnglishAlias("TextForSearch")>
    Public Property ТекстДляПоиска As String
        Get
            Return MainForm?.TextForSearch
        End Get
        Set(value As String)
            If MainForm Is Nothing OrElse MainForm.IsDisposed Then
                MainForm = New RegexTester.RegexTester
            End If
            MainForm.TextForSearch = value
        End Set
    End Property
    <EnglishAlias("Open")>
    Public Sub Открыть()
        ' Closing the modeless window disposes it, so the next use builds a new one.
        If MainForm Is Nothing OrElse MainForm.IsDisposed Then
            MainForm = New RegexTester.RegexTester
        End If
        MainForm.Show()
    End Sub

    <EnglishAlias("DoModal")>
    Public Function ОткрытьМодально() As String
        If MainForm Is Nothing OrElse MainForm.IsDisposed Then
            MainForm = New RegexTester.RegexTester
        End If
        Dim res = MainForm.ShowDialog
        ' Only OK yields the pattern. Cancel or closing the dialog returns Nothing, which lets
        ' callers tell a confirmed expression from an abandoned one.
        If res = Windows.Forms.DialogResult.OK Then
            Return MainForm.Expression
        Else : Return Nothing
        End If
    End Function
    Private disposedValue As Boolean
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' The flag keeps a second Dispose from touching the form again.
        If Not Me.disposedValue Then
            If disposing AndAlso MainForm IsNot Nothing Then
                MainForm.Dispose()
                MainForm = Nothing
            End If
        End If
        Me.disposedValue = True
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
    End Sub
    ''' <summary>
    ''' Закрывает и освобождает связанные с этим объектом ресурсы
    ''' </summary>
    <EnglishAlias("Dispose")>
    Public Sub Завершитель()
        Dispose()
    End Sub
End Class
