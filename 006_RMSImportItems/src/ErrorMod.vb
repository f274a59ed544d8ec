' Reports errors to the user in a message box, to the Windows event log, or both, as chosen by a
' HandleType value. Each public HandleError overload picks the message source (plain text, an
' exception, or an exception with custom text), then hands off to ProcessError or ProcessErrorEx,
' which build the text and ask ProvideFeedback and PerformLog what to do with it. If that
' reporting itself throws, the overload logs the new exception's message and may show it with a
' tag naming its overload group. Every HandleError call then adds one to a module-wide error
' count, whether or not reporting succeeded.
Option Strict On
Option Explicit On

Imports System.Windows.Forms
Imports System.Diagnostics

Friend Module ErrorMod

    ''' <summary>
    ''' Incremented once at the end of every HandleError call, after its Try block, so it also
    ''' counts errors whose reporting failed.
    ''' </summary>
    Private _ErrorCount As Integer = 0
    ''' <summary>
    ''' The handling mode: FeedbackOnly shows a message box, LogOnly writes an event log entry,
    ''' FeedbackAndLog does both.
    ''' </summary>
    Enum HandleType
        FeedbackOnly = 0
        LogOnly = 1
        FeedbackAndLog = 2
    End Enum

#Region "Helper Methods"
    ''' <summary>
    ''' True for FeedbackOnly and FeedbackAndLog; LogOnly or any undefined numeric value gives
    ''' False, so nothing is shown.
    ''' </summary>
    Private Function ProvideFeedback(ByVal Type As HandleType) As Boolean

        ProvideFeedback = False
        If Type = HandleType.FeedbackAndLog Or Type = HandleType.FeedbackOnly Then _
           ProvideFeedback = True

    End Function

    ''' <summary>
    ''' True for LogOnly and FeedbackAndLog; FeedbackOnly or an undefined value gives False, so
    ''' nothing is logged.
    ''' </summary>
    Private Function PerformLog(ByVal Type As HandleType) As Boolean

        PerformLog = False
        If Type = HandleType.FeedbackAndLog Or Type = HandleType.LogOnly Then _
           PerformLog = True

    End Function
    Private Sub WriteToEventLog(ByVal Message As String, ByVal EventLogType As System.Diagnostics.EventLogEntryType)

        ' The application title is used as the event source; if that source is not registered,
        ' Windows tries to create it. A log that cannot be written is skipped, so reporting an
        ' error never throws.
        Try
            System.Diagnostics.EventLog.WriteEntry(My.Application.Info.Title, Message, EventLogType)
        Catch
        End Try

    End Sub
    Private Sub ProcessError(ByVal Message As String, ByVal MethodName As String, ByVal Type As HandleType)

        Dim NewMessage As String
        ' The same text goes to the box and the log. For example, Message "Disk full" and
        ' MethodName "SaveItems" give "Disk full ", then a line break, then "(Method: SaveItems)".
        NewMessage = System.String.Format("{0} {1}(Method: {2})", Message, vbCrLf, MethodName)
        If ProvideFeedback(Type) Then
            MessageBox.Show(NewMessage, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        If PerformLog(Type) Then
            WriteToEventLog(NewMessage, EventLogEntryType.Error)
        End If

    End Sub
    Private Sub ProcessErrorEx(ByVal ex As Exception, ByVal MethodName As String, ByVal Type As HandleType)

        ' The user sees only the exception's message, while the log gets ex.ToString, which adds
        ' the exception type and stack trace.
        Dim NewMessage As String = String.Format("{0} {1}(Method: {2})", ex.Message, vbCrLf, MethodName)
        Dim LogMessage As String = String.Format("(Method: {0}){1}EXCEPTION DETAILS{1}{2}", MethodName, vbCrLf, ex.ToString)
        If ProvideFeedback(Type) Then
            MessageBox.Show(NewMessage, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        If PerformLog(Type) Then
            WriteToEventLog(LogMessage, EventLogEntryType.Error)
        End If

    End Sub
    Private Sub ProcessErrorEx(ByVal ex As Exception, ByVal CustomMessage As String, ByVal MethodName As String, ByVal Type As HandleType)

        Dim NewMessage As String
        NewMessage = System.String.Format("{0} {1}(Method: {2})", CustomMessage, vbCrLf, MethodName)
        ' The message box shows the custom text in place of the exception's message; the log keeps
        ' both, under CUSTOM MESSAGE and EXCEPTION DETAILS headings.
        Dim LogMessage As String = String.Format("CUSTOM MESSAGE{0}{1}{0}(Method: {2}){0}EXCEPTION DETAILS{0}{3}", vbCrLf, CustomMessage, MethodName, ex.ToString)
        If ProvideFeedback(Type) Then
            MessageBox.Show(NewMessage, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        If PerformLog(Type) Then
            WriteToEventLog(LogMessage, EventLogEntryType.Error)
        End If

    End Sub
#End Region

    ' ALWAYS PROVIDE FEEDBACK AND LOG
#Region "HandleError (MsgBox and log one error)"
    ''' <summary>
    ''' Always shows and logs. If ProcessError throws, the fallback logs that exception's message
    ''' and shows it with the suffix (HandleError1).
    ''' </summary>
    Public Sub HandleError(ByVal Message As String, ByVal MethodName As String)

        Try
            ProcessError(Message, MethodName, HandleType.FeedbackAndLog)
        Catch ex As Exception
            WriteToEventLog(ex.Message, EventLogEntryType.Error)
            MessageBox.Show(ex.Message & "(HandleError1)", My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        _ErrorCount += 1

    End Sub
#End Region

    ' FEEDBACK, LOG, OR BOTH OPTIONS
#Region "HandleError (MsgBox and log, just MsgBox, or just log one error)"
    Public Sub HandleError(ByVal Message As String, ByVal MethodName As String, ByVal Type As HandleType)

        Try
            ProcessError(Message, MethodName, Type)
        Catch ex As Exception
            ' The fallback log entry is written whatever Type says, even FeedbackOnly; only the
            ' message box depends on Type.
            WriteToEventLog(ex.Message, EventLogEntryType.Error)
            If ProvideFeedback(Type) Then
                MessageBox.Show(ex.Message & "(HandleError1)", My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End Try
        _ErrorCount += 1

    End Sub
#End Region

    ' ALWAYS PROVIDE FEEDBACK AND LOG
#Region "HandleError (MsgBox and log one exception)"
    Public Sub HandleError(ByVal theEx As Exception, ByVal MethodName As String)

        Try
            ' A Nothing exception is reported as the plain text "Unknown error" instead of being
            ' read through ex.Message.
            If theEx Is Nothing Then
                ProcessError("Unknown error", MethodName, HandleType.FeedbackAndLog)
            Else
                ProcessErrorEx(theEx, MethodName, HandleType.FeedbackAndLog)
            End If
        Catch ex As Exception
            WriteToEventLog(ex.Message, EventLogEntryType.Error)
            MessageBox.Show(ex.Message & "(HandleError2)", My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        _ErrorCount += 1

    End Sub
#End Region

    ' FEEDBACK, LOG, OR BOTH OPTIONS
#Region "HandleError (MsgBox and log, just MsgBox, or just log one exception)"
    Public Sub HandleError(ByVal theEx As Exception, ByVal MethodName As String, ByVal Type As HandleType)

        Try
            If theEx Is Nothing Then
                ProcessError("Unknown error", MethodName, Type)
            Else
                ProcessErrorEx(theEx, MethodName, Type)
            End If
        Catch ex As Exception
            WriteToEventLog(ex.Message, EventLogEntryType.Error)
            If ProvideFeedback(Type) Then
                MessageBox.Show(ex.Message & "(HandleError2)", My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End Try
        _ErrorCount += 1

    End Sub
#End Region

    '-- ALWAYS PROVIDE FEEDBACK AND LOG
#Region "HandleError (MsgBox and log one exception)"
    ''' <summary>
    ''' Without an exception, CustomMsg becomes the whole message. With one, an empty CustomMsg
    ''' falls back to the exception's own message; VB string comparison also treats a Nothing
    ''' CustomMsg as equal to String.Empty, so it takes that path too.
    ''' </summary>
    Public Sub HandleError(ByVal theEx As Exception, ByVal CustomMsg As String, ByVal MethodName As String)

        Try
            If theEx Is Nothing Then
                ProcessError(CustomMsg, MethodName, HandleType.FeedbackAndLog)
            Else
                If CustomMsg = String.Empty Then
                    ProcessErrorEx(theEx, MethodName, HandleType.FeedbackAndLog)
                Else
                    ProcessErrorEx(theEx, CustomMsg, MethodName, HandleType.FeedbackAndLog)
                End If
            End If
        Catch ex As Exception
            WriteToEventLog(ex.Message, EventLogEntryType.Error)
            MessageBox.Show(ex.Message & "(HandleError3)", My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        _ErrorCount += 1

    End Sub
#End Region

    ' FEEDBACK, LOG, OR BOTH OPTIONS
#Region "HandleError (MsgBox and log, just MsgBox, or just log one exception)"
    ''' <summary>
    ''' Same message choice as the three-argument overload above, but Type decides whether the box,
    ''' the log, or both are used; the fallback still always logs.
    ''' </summary>
    Public Sub HandleError(ByVal theEx As Exception, ByVal CustomMsg As String, ByVal MethodName As String, ByVal Type As HandleType)

        Try
            If theEx Is Nothing Then
                ProcessError(CustomMsg, MethodName, Type)
            Else
                If CustomMsg = String.Empty Then
                    ProcessErrorEx(theEx, MethodName, Type)
                Else
                    ProcessErrorEx(theEx, CustomMsg, MethodName, Type)
                End If
            End If
        Catch ex As Exception
            WriteToEventLog(ex.Message, EventLogEntryType.Error)
            If ProvideFeedback(Type) Then
                MessageBox.Show(ex.Message & "(HandleError3)", My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End Try
        _ErrorCount += 1

    End Sub
#End Region

End Module
