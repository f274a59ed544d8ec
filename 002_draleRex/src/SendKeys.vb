''' <summary>
''' Sends key strokes as window messages to the window that has focus in another program (the POS),
''' through user32. Windows only.
''' </summary>
Public Class SendKeys
    Private Const WM_KEYDOWN As Integer = &H100
    Private Const WM_KEYUP As Integer = &H101

    Private Declare Function GetForegroundWindow Lib "user32" () As IntPtr
    Private Declare Function GetFocus Lib "user32" () As IntPtr
    Private Declare Function GetWindowThreadProcessId Lib "user32" (ByVal hWnd As IntPtr, ByVal lpdwProcessId As IntPtr) As Integer
    Private Declare Function GetCurrentThreadId Lib "kernel32" () As Integer
    Private Declare Function AttachThreadInput Lib "user32" (ByVal idAttach As Integer, ByVal idAttachTo As Integer, ByVal fAttach As Boolean) As Boolean
    Private Declare Function PostMessage Lib "user32" Alias "PostMessageA" (ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Boolean

    ''' <summary>
    ''' The foreground window and, inside it, the control that has the keyboard focus.
    ''' </summary>
    Public Structure WINFOCUS
        Public Foreground As IntPtr
        Public Focus As IntPtr
    End Structure

    ''' <summary>
    ''' Reads the foreground window; with FocusedControl also the control with focus, which needs
    ''' this thread's input attached to the foreground thread for the moment of the read. With
    ''' TopLevelOnly the focus is the foreground window itself.
    ''' </summary>
    Public Shared Function GetWinFocus(ByVal TopLevelOnly As Boolean, ByVal FocusedControl As Boolean) As WINFOCUS
        Dim wf As New WINFOCUS
        wf.Foreground = GetForegroundWindow()
        wf.Focus = wf.Foreground
        If FocusedControl And Not TopLevelOnly And wf.Foreground <> IntPtr.Zero Then
            Dim thisThread As Integer = GetCurrentThreadId()
            Dim otherThread As Integer = GetWindowThreadProcessId(wf.Foreground, IntPtr.Zero)
            If AttachThreadInput(thisThread, otherThread, True) Then
                Dim focused As IntPtr = GetFocus()
                If focused <> IntPtr.Zero Then wf.Focus = focused
                AttachThreadInput(thisThread, otherThread, False)
            End If
        End If
        Return wf
    End Function

    ''' <summary>
    ''' Posts the key (a virtual-key code) to the focused control, or to the foreground window when
    ''' ToFocus is False, as a key down, a key up, or both.
    ''' </summary>
    Public Shared Sub Message(ByVal KeyCode As Integer, ByVal Target As WINFOCUS, ByVal ToFocus As Boolean, ByVal KeyDown As Boolean, ByVal KeyUp As Boolean)
        Dim hWnd As IntPtr = If(ToFocus, Target.Focus, Target.Foreground)
        If KeyDown Then PostMessage(hWnd, WM_KEYDOWN, New IntPtr(KeyCode), IntPtr.Zero)
        If KeyUp Then PostMessage(hWnd, WM_KEYUP, New IntPtr(KeyCode), New IntPtr(&HC0000001))
    End Sub
End Class
