''' <summary>
''' Removes a transaction entry over two Process calls after SetKey arms it. The first call only
''' sets the step-two flag. The next call searches the entries from last to first, removes the first
''' one whose key matches, and clears both flags. Each armed call also refreshes the screen by the
''' delete-key method.
''' </summary>
Public Class RMSRemoveTrxEntryCls

    Dim RMS As New RMSPOSRefreshCls
    Dim _RemoveEntryStep1 As Boolean = False
    Dim _RemoveEntryStep2 As Boolean = False
    Dim _RemoveEntryKey As Integer = 0

    Public Sub SetKey(ByVal EntryKey As Integer)
        _RemoveEntryStep1 = True
        _RemoveEntryKey = EntryKey
    End Sub

    Public Sub Process(ByRef Session As Object)

        Try

            If _RemoveEntryStep1 = True Then

                If _RemoveEntryStep2 = True Then
                    _RemoveEntryStep2 = False
                    _RemoveEntryStep1 = False
                    ' If no key matches, both flags are still reset, but the stored key is kept.
                    For i As Integer = Session.Transaction.Entries.Count To 1 Step -1
                        If evvaRoModule.ValInt(Session.Transaction.Entries(i).Key) = _RemoveEntryKey Then
                            Session.Transaction.Entries.Remove(Session.Transaction.Entries(i))
                            _RemoveEntryKey = 0
                            Exit For
                        End If
                    Next
                Else
                    _RemoveEntryStep2 = True
                End If

                RMS.RefreshScreen(RMSPOSRefreshCls.enumRefreshScreenRmsType.ByDeleteKey, Session)

            End If

        Catch ex As Exception
            ErrorMod.HandleError(ex, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try

    End Sub

End Class
