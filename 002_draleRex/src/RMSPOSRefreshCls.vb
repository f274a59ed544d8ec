' Refreshes the POS display in one of three ways and checks whether the POS tender or
' post-transaction windows are on screen. The API path restores and then maximizes the active
' window, ByHTML writes the REFRESHDISPLAY command into the session, and ByDeleteKey sends a
' series of SendKeys messages. The shared window checks need neither an instance nor a session.
Imports System.Runtime.InteropServices


Public Class RMSPOSRefreshCls

    ''' <summary>
    ''' Used only by the ByHTML branch, and it has no fields of its own.
    ''' </summary>
    Dim RMS As New RMSHtmlCmdCls

    Public Enum enumRefreshScreenRmsType

        ByHTML
        ByDeleteKey
        ByAPI

    End Enum

    ''' <summary>
    ''' Both Declare statements use Integer for window handles, so the handle from GetActiveWindow
    ''' goes to ShowWindow without conversion.
    ''' </summary>
    Private Declare Function GetActiveWindow Lib "user32" Alias "GetActiveWindow" () As Integer
    Private Declare Function ShowWindow Lib "user32" (ByVal hWnd As Integer, ByVal nCmdShow As Integer) As Integer

    Public Enum enShowWindow As Integer
        SW_HIDE = 0
        SW_MAX = 10
        SW_MAXIMIZE = 3
        SW_MINIMIZE = 6
        SW_NORMAL = 1
        SW_OTHERUNZOOM = 4
        SW_OTHERZOOM = 2
        SW_PARENTCLOSING = 1
        SW_PARENTOPENING = 3
        SW_RESTORE = 9
        SW_SHOW = 5
        SW_SHOWDEFAULT = 10
        SW_SHOWMAXIMIZED = 3
        SW_SHOWMINIMIZED = 2
        SW_SHOWMINNOACTIVE = 7
        SW_SHOWNA = 8
        SW_SHOWNOACTIVATE = 4
        SW_SHOWNORMAL = 1
    End Enum

    ''' <summary>
    ''' With IntPtr.Zero as parent and child-after, this searches top-level windows and returns the
    ''' first whose class and caption both match, or IntPtr.Zero if none does.
    ''' </summary>
    <DllImport("User32.dll", EntryPoint:="FindWindowEx", CharSet:=CharSet.Unicode, SetLastError:=True)>
    Overloads Public Shared Function FindWindowEx(ByVal hwndParent As IntPtr, ByVal hwndChildAfter As IntPtr, ByVal lpszClass As String, ByVal lpszWindow As String) As IntPtr
    End Function

    Public Declare Function IsWindowVisible Lib "User32" (ByVal hWnd As IntPtr) As Boolean

    ''' <summary>
    ''' Refreshes the screen by minimizing then maximizing.
    ''' </summary>
    ''' <remarks>
    ''' This operation works on ALL POS functions, while the RefreshScreen sub using the delete key does not. 
    ''' This code was implemented for Get By Number tender so at some point we can probably revert back.
    ''' </remarks>
    Public Sub RefreshScreen()

        Try


            ' GetActiveWindow only sees an active window attached to the calling thread's queue.
            ' Restoring first makes the maximize a real size change even when the window was
            ' already maximized.
            Dim active As Integer = GetActiveWindow()
            ShowWindow(active, enShowWindow.SW_RESTORE)
            ShowWindow(active, enShowWindow.SW_MAXIMIZE)

        Catch ex As Exception
            ErrorMod.HandleError(ex, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try

    End Sub

    ''' <summary>
    ''' Refresh screen using method based on current client configuration.
    ''' </summary>
    Public Sub RefreshScreen(ByVal Type As enumRefreshScreenRmsType, ByRef Session As Object)

        Try
            Select Case Type
                Case enumRefreshScreenRmsType.ByDeleteKey
                    Dim current As SendKeys.WINFOCUS
                    current = New SendKeys.WINFOCUS
                    current = SendKeys.GetWinFocus(False, True)
                    ' Sends message 36 once, message 40 once per transaction entry, then message
                    ' 46. With three entries that is five messages, and with none only the first
                    ' and last are sent.
                    SendKeys.Message(36, current, True, True, True)
                    Dim i As Integer
                    For i = 1 To Session.Transaction.Entries.Count
                        SendKeys.Message(40, current, True, True, True)
                    Next
                    SendKeys.Message(46, current, True, True, True)

                Case enumRefreshScreenRmsType.ByHTML
                    ' Nothing is redrawn here; this only stores REFRESHDISPLAY in the session
                    ' slot.
                    RMS.SetVariableCommandForHTML(Session, RMSHtmlCmdCls.enumHtmlActionVariable.RefreshDisplay)

                Case enumRefreshScreenRmsType.ByAPI
                    Dim active As Integer = GetActiveWindow()
                    ShowWindow(active, enShowWindow.SW_RESTORE)
                    ShowWindow(active, enShowWindow.SW_MAXIMIZE)

            End Select

        Catch ex As Exception
            ' Errors are reported through ErrorMod and not rethrown, so a failed refresh does
            ' not stop the caller.
            ErrorMod.HandleError(ex, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try

    End Sub

    ''' <summary>
    ''' True only if a top-level ThunderRT6FormDC window captioned Tender exists and is visible. A
    ''' missing window returns False.
    ''' </summary>
    Public Shared Function IsStoreOperationsPosTenderWindowVisible() As Boolean
        Dim result As Boolean = False
        Dim handle As IntPtr = Nothing

        handle = FindWindowEx(IntPtr.Zero, IntPtr.Zero, "ThunderRT6FormDC", "Tender")
        If handle <> IntPtr.Zero Then
            result = IsWindowVisible(handle)
        End If

        Return result
    End Function

    ''' <summary>
    ''' Same lookup as the tender check, but with the caption Post Transaction.
    ''' </summary>
    Public Shared Function IsStoreOperationsPosPostTrxWindowVisible() As Boolean
        Dim result As Boolean = False
        Dim handle As IntPtr = Nothing

        handle = FindWindowEx(IntPtr.Zero, IntPtr.Zero, "ThunderRT6FormDC", "Post Transaction")
        If handle <> IntPtr.Zero Then
            result = IsWindowVisible(handle)
        End If

        Return result
    End Function


End Class
