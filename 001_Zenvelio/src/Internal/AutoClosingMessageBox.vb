#Region " Option Statements "

Option Explicit On
Option Strict On
Option Infer Off

#End Region

#Region " Imports "

Imports System.Threading

#End Region

Namespace Internal

#Region " AutoClosingMessageBox "

    ''' <summary>
    ''' Provides an auto-closeing version of a MessageBox.
    ''' </summary>
    Friend Class AutoClosingMessageBox
        Implements IDisposable

#Region " Private Members "

        ''' <summary>
        ''' The <see cref="System.Threading.Timer"/> object.
        ''' </summary>
        Private _timeoutTimer As System.Threading.Timer

        ''' <summary>
        ''' The dialogue caption.
        ''' </summary>
        Private _caption As String

#End Region

#Region " Constructors "

        ''' <summary>
        ''' Provides an auto-closing version of a MessageBox.
        ''' </summary>
        ''' <param name="text">The message text.</param>
        ''' <param name="caption">The message caption.</param>
        ''' <param name="timeoutSeconds">The timeout, in seconds, at which the dialogue will close itself.</param>
        ''' <param name="owner">The owner window.</param>
        ''' <param name="icon">A <see cref="MessageBoxIcon"/> to display.</param>
        Private Sub New(ByVal text As String, ByVal caption As String, ByVal timeoutSeconds As Integer,
            Optional ByVal owner As IWin32Window = Nothing, Optional ByVal icon As MessageBoxIcon = MessageBoxIcon.Asterisk)

            ' Append current timeout to caption
            caption += " (" & timeoutSeconds & "s.)"

            ' Store caption
            _caption = caption

            ' Create timer
            _timeoutTimer = New System.Threading.Timer(AddressOf OnTimerElapsed, Nothing, timeoutSeconds * 1000, Timeout.Infinite)

            ' Show message box
            If owner IsNot Nothing AndAlso TypeOf owner Is Form AndAlso Not DirectCast(owner, Form).IsDisposed Then

                ' Only an undisposed Form is used as owner; any other IWin32Window falls to the
                ' ownerless branch.
                MessageBox.Show(owner, text, caption, MessageBoxButtons.OK, icon, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions))

            Else

                ' ServiceNotification lets the box appear without an owner window.
                MessageBox.Show(text, caption, MessageBoxButtons.OK, icon, MessageBoxDefaultButton.Button1, MessageBoxOptions.ServiceNotification)

            End If

        End Sub

#End Region

#Region " Public Shared Methods "

        ''' <summary>
        ''' Provides an auto-closing version of a MessageBox.
        ''' </summary>
        ''' <param name="text">The message text.</param>
        ''' <param name="caption">The message caption.</param>
        ''' <param name="timeout">The timeout, in seconds, at which the dialogue will close itself.</param>
        ''' <param name="owner">The owner window.</param>
        ''' <param name="icon">A <see cref="MessageBoxIcon"/> to display.</param>
        Public Shared Sub Show(ByVal text As String, ByVal caption As String, ByVal timeout As Integer,
            Optional ByVal owner As IWin32Window = Nothing, Optional ByVal icon As MessageBoxIcon = MessageBoxIcon.None)

            Dim customMessageBox As AutoClosingMessageBox = Nothing

            Try

                ' The constructor returns only after the modal box closes, so the timer must
                ' already be running. Overflow of timeoutSeconds * 1000 or a negative timeout
                ' throws here and is swallowed. Show always passes icon, so the constructor
                ' default icon never applies.
                customMessageBox = New AutoClosingMessageBox(text, caption, timeout, owner, icon)

            Catch ex As Exception

                ' do nothing, we dont care - just don't want
                ' to let it bomb our app

            Finally

                If customMessageBox IsNot Nothing Then
                    ' Disposing stops the timer when the box was closed before the timeout.
                    customMessageBox.Dispose()
                End If

            End Try

        End Sub

#End Region

#Region " Private Methods "

        ''' <summary>
        ''' Handles the timer elapsed event.
        ''' </summary>
        Private Sub OnTimerElapsed(ByVal state As Object)

            ' Dispose timer
            _timeoutTimer.Dispose()
            ' Cleared so Dispose skips the timer this callback has already disposed.
            _timeoutTimer = Nothing

            ' Close message box
            Dim hWndMessageBox As IntPtr = _
                NativeHelper.FindWindowByCaption(IntPtr.Zero, _caption)

            If hWndMessageBox <> IntPtr.Zero Then
                ' The window is found by the caption with the seconds suffix, so _caption must
                ' stay equal to the caption the box was shown with. WM_CLOSE asks the box to close.
                NativeHelper.SendMessage(hWndMessageBox, &H10, IntPtr.Zero, IntPtr.Zero)
            End If
        End Sub

#End Region

#Region " IDisposable Implementation "

        Public Sub Dispose() Implements IDisposable.Dispose
            If _timeoutTimer IsNot Nothing Then _timeoutTimer.Dispose()
        End Sub

#End Region

    End Class

#End Region

End Namespace
