''' <summary>
''' Tracks tender-begin state in public fields that callers read and set directly. TenderBeginHook
''' marks the tender as started, records the current tender count and clears the session command
''' slot. Clean resets all four fields without touching the session.
''' </summary>
Public Class RMSTenderBeginCls

    Dim RMS As New RMSHtmlCmdCls
    Public TenderBeginStarted As Boolean = False
    Public TenderBeginDisplayed As Boolean = False
    Public TenderBeginDoOnNextRefresh As Boolean = False
    Public TenderCount As Integer = 0

    Public Enum enumTenderBeginVariableAction
        Clean
        TenderBeginHook
    End Enum

    Public Sub SetVariablesForTenderBegin(ByRef Session As Object, ByVal Action As enumTenderBeginVariableAction)

        Try
            Select Case Action

                Case enumTenderBeginVariableAction.Clean
                    TenderBeginStarted = False
                    TenderBeginDisplayed = False
                    TenderBeginDoOnNextRefresh = False
                    TenderCount = 0

                Case enumTenderBeginVariableAction.TenderBeginHook
                    TenderBeginStarted = True
                    ' With a Nothing session, the started flag is still set, but TenderCount keeps
                    ' its earlier value.
                    If Session IsNot Nothing Then
                        TenderCount = Session.Transaction.Tenders.Count
                        RMS.SetVariableCommandForHTML(Session, RMSHtmlCmdCls.enumHtmlActionVariable.ClearVariable)
                    End If

            End Select
        Catch ex As Exception
            Throw
        End Try

    End Sub

End Class
