Imports System.Threading

''' <summary>
''' Отменить requests a cancel and throws OperationCanceledException. ОтменитьЕслиЗапрошена throws
''' it only when a cancel was already requested.
''' </summary>
<PerfolentaType>
<EnglishAlias("JobCancelation")>
Public Class ОтменаЗадания
    Private _tokenSource As CancellationTokenSource

    Friend Sub New(tokenSource As CancellationTokenSource)
        _tokenSource = tokenSource
    End Sub

    <EnglishAlias("IsRequested")>
    Public Function Запрошена() As Boolean
        Return _tokenSource.Token.IsCancellationRequested
    End Function

    <EnglishAlias("Cancel")>
    Public Sub Отменить()
        ' Requests the cancel, then ends the job as cancelled.
        _tokenSource.Cancel()
        _tokenSource.Token.ThrowIfCancellationRequested()
    End Sub

    <EnglishAlias("CancelIfRequested")>
    Public Sub ОтменитьЕслиЗапрошена()
        If _tokenSource.Token.IsCancellationRequested Then
            _tokenSource.Token.ThrowIfCancellationRequested()
        End If
    End Sub

    ''' <summary>
    ''' Lets the delegate write If Отмена Then to test for a cancel request.
    ''' </summary>
    Public Shared Widening Operator CType(Значение As ОтменаЗадания) As Boolean
        Return Значение.Запрошена
    End Operator

End Class
