' Thin wrappers over user32 calls that act on window handles. They set a text box's cue banner and
' bring a form, or another process's main window, to the foreground.
Imports System.Diagnostics
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Public Module Win32Util

    Private Const EM_SETCUEBANNER As Integer = &H1501
    ''' <summary>
    ''' ShowWindow command that restores a minimized window.
    ''' </summary>
    Private Const SW_RESTORE As Integer = 9

    Private Declare Function SendMessage Lib "user32.dll" Alias "SendMessageA" (hWnd As IntPtr, msg As Integer, wParam As Integer, <MarshalAs(UnmanagedType.LPWStr)> lParam As String) As Integer
    Private Declare Function SetForegroundWindow Lib "user32.dll" (hWnd As IntPtr) As IntPtr
    Private Declare Function ShowWindow Lib "user32.dll" (hWnd As IntPtr, nCmdShow As Integer) As Boolean
    Private Declare Function IsIconic Lib "user32.dll" (hWnd As IntPtr) As Boolean

    ' Requires message "EM_SETCUEBANNER" (0x1501).
    Public Sub SetHintText(source As TextBox, text As String)
        ' wParam 0 makes the cue banner disappear while the text box has focus.
        SendMessage(source.Handle, EM_SETCUEBANNER, 0, text)
    End Sub

    Public Sub SetForegroundWindow(form As Form)
        ' Overload resolution sends the IntPtr argument to the user32 declaration, not back to
        ' this Sub.
        SetForegroundWindow(form.Handle())
    End Sub

    Public Sub BringToFront(process As Process)
        Dim handle As IntPtr = process.MainWindowHandle
        ' A minimized window is restored first; bringing it to the foreground alone would leave it
        ' minimized.
        If IsIconic(handle) Then
            ShowWindow(handle, SW_RESTORE)
        End If
        SetForegroundWindow(handle)
    End Sub

End Module
