''' <summary>
''' Holds two one-shot flags per instance: IsFirstTime is True only on its first call, and
''' IsPerTransactionReady is True except on the first call after PreparePerTransaction, when it
''' returns False and resets.
''' </summary>
Public Class RMSInitTrxCls

    Dim finishedTransaction As Boolean = False
    Dim firstTime As Boolean = True

    Public Function IsFirstTime() As Boolean
        Dim result As Boolean = False

        If firstTime = True Then
            result = True
            firstTime = False
        End If

        Return result
    End Function

    Public Function IsPerTransactionReady() As Boolean

        Dim result As Boolean = True

        If finishedTransaction = True Then
            result = False
            finishedTransaction = False
        End If

        Return result
    End Function

    Public Sub PreparePerTransaction()
        Me.finishedTransaction = True
    End Sub

End Class
