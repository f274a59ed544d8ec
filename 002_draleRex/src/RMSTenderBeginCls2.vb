''' <summary>
''' This class has routines that assist when working with multiple Tender Begin hooks.
''' Main issue is that multiple tender begin hooks complicate matters when trying to figure
''' out whether the user has cancelled the tender or not. Since all the begin tender hooks
''' exit out immediately if the tender hasn't started, we have to check for that in the last
''' end tender hook. Another complication is that the dll with the last tender begin hook might
''' short circuit out if we are not running a retail store. It can't wait for the entire tender
''' process to complete and use the RMS command REFRESHDISPLAY variable when the tender process
''' completes to tell it was completed to modify its custom object accordingly. We have to look 
''' directly at the POS screen to determine if the process completed.
''' </summary>
Public Class RMSTenderBeginCls2

    Dim RMS As New RMSHtmlCmdCls
    Public mTenderBeginStarted As Boolean = False
    Public RefreshDisplayCount As Integer = 0

    Public ReadOnly Property TenderBeginStarted() As Boolean
        Get
            Return mTenderBeginStarted
        End Get
    End Property

    
    ''' <summary>
    ''' Number of refresh calls to wait for before checking the POS windows, based on where this
    ''' dll's tender-begin hook sits. Dll names match case-insensitively. Example: TenderBeginCount
    ''' 3 and sequence number 1 gives 3 + 2 - 1 = 4; sequence number 3 gives 2.
    ''' </summary>
    Private Function RefreshDisplayMinimumCountFor(ByVal dllName As String) As Integer

        Dim sequenceNumber As Integer = (From hook In RMSHooksInfo.RMSHooks
                                       Where _
                                       hook.HookType = CInt(HookTypeCls.HookValue.TenderBegin).ToString() And _
                                       hook.DllName.ToLower() = dllName.ToLower() _
                                       Select hook.HookTypeSeqNum).FirstOrDefault()

        ' Without a positive sequence number for this dll, the wait is 2 calls.
        If sequenceNumber > 0 Then
            Return (RMSHooksInfo.TenderBeginCount + 2) - sequenceNumber
        Else
            Return 2
        End If

    End Function

    Public Enum enumTenderBeginVariableAction
        TenderBeginHook
        Clean
    End Enum

    Public Sub SetVariablesForTenderBegin(ByRef session As Object, ByVal action As enumTenderBeginVariableAction)

        Try
            Select Case action
                Case enumTenderBeginVariableAction.TenderBeginHook
                    ' Counting restarts at each tender begin, and the command variable is cleared
                    ' so an earlier command is not read during this tender.
                    mTenderBeginStarted = True
                    RefreshDisplayCount = 0
                    If session IsNot Nothing Then
                        RMS.SetVariableCommandForHTML(session, RMSHtmlCmdCls.enumHtmlActionVariable.ClearVariable)
                    End If

                Case enumTenderBeginVariableAction.Clean
                    mTenderBeginStarted = False
                    RefreshDisplayCount = 0

            End Select
        Catch ex As Exception
            Throw
        End Try

    End Sub


    ''' <summary>
    ''' Called once per refresh while a tender is under way, and each call counts. It reports
    ''' cancelled only after the minimum count is reached and neither the Tender nor the Post
    ''' Transaction window is visible. State is not reset here, so call Clean afterwards.
    ''' </summary>
    Public Function TenderWindowWasCancelled(ByVal assemblyName As String) As Boolean
        Dim cancelled As Boolean = False

        If Me.TenderBeginStarted = True Then
            Me.RefreshDisplayCount += 1
            If Me.RefreshDisplayCount >= Me.RefreshDisplayMinimumCountFor(assemblyName) Then
                If RMSPOSRefreshCls.IsStoreOperationsPosTenderWindowVisible() = False Then
                    If RMSPOSRefreshCls.IsStoreOperationsPosPostTrxWindowVisible() = False Then
                        cancelled = True
                    End If
                End If
            End If
        End If

        Return cancelled
    End Function

End Class
