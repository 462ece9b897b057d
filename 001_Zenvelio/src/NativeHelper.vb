Imports System.Runtime.InteropServices

''' <summary>
''' Функции Windows (gdi32, user32); вызываются только в Windows.
''' </summary>
Friend NotInheritable Class NativeHelper

    ''' <summary>
    ''' Releases a GDI object handle and returns False if the handle is not valid.
    ''' </summary>
    <DllImport("gdi32.dll")>
    Friend Shared Function DeleteObject(hObject As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' The class-name argument is a pointer, so IntPtr.Zero matches any window class. SetLastError
    ''' lets callers read the failure code through Marshal.GetLastWin32Error.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="FindWindow", SetLastError:=True, CharSet:=CharSet.Unicode)>
    Friend Shared Function FindWindowByCaption(ZeroOnly As IntPtr, lpWindowName As String) As IntPtr
    End Function

    ''' <summary>
    ''' Waits until the target window has handled the message; what the result means depends on Msg.
    ''' </summary>
    <DllImport("user32.dll", CharSet:=CharSet.Unicode)>
    Friend Shared Function SendMessage(hWnd As IntPtr, Msg As Integer, wParam As IntPtr, lParam As IntPtr) As IntPtr
    End Function

End Class
