''' <summary>
''' Makes DoInit return True once, after a set number of calls, and then False until
''' ResetInitialization re-arms it. The three fields hold the per-instance state. The counter rises
''' by one on each failing call, and DoInit succeeds when it equals the target from
''' GetInitializeCounter.
''' </summary>
Public Class RMSInitTrxCls

    ''' <summary>
    ''' When this option is set, the target and each reset starting value are one higher.
    ''' </summary>
    Private Const configurationoptionForceLogonEachSale As Integer = 7

    Private Const transactiontypeSales As Integer = 1
    ''' <summary>
    ''' Report and closeout transactions restart the counter one step closer to the target than a
    ''' normal receipt does.
    ''' </summary>
    Private Const transactiontypeXReport As Integer = 16
    Private Const transactiontypeZReport As Integer = 17
    Private Const transactiontypeZZReport As Integer = 18
    Private Const transactiontypeBlindCloseout As Integer = 19

    Public Enum enumInitializeCallType
        PrintReceipt = 0
        CustomPOSButton = 1
    End Enum

    Private GoInitializeFirstRun As Boolean = True
    Private GoInitialize As Boolean = True
    Private GoInitializeCounter As Integer = 0

    Private Function GetInitializeCounter(ByRef Session As Object) As Integer
        '--- default to 3
        GetInitializeCounter = 3

        Try
            If Not Session Is Nothing Then
                ' With no session the target stays at 3.
                If Session.Configuration.OptionIsSet(configurationoptionForceLogonEachSale) Then
                    GetInitializeCounter = 4
                End If
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Function DoInit(ByRef Session As Object) As Boolean
        Try
            If GoInitialize Then
                ' On the very first call the counter is seeded to the target, so that call returns
                ' True at once.
                If GoInitializeFirstRun Then
                    GoInitializeFirstRun = False

                    GoInitializeCounter = GetInitializeCounter(Session)
                End If

                ' The target is read again on each call, so a configuration change applies to the
                ' next comparison.
                If GoInitializeCounter = GetInitializeCounter(Session) Then
                    GoInitialize = False
                    GoInitializeCounter = 0
                    ' Otherwise the function keeps its Boolean default of False.
                    DoInit = True
                Else
                    GoInitializeCounter = GoInitializeCounter + 1
                End If
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Sub ResetInitialization(ByVal Type As enumInitializeCallType, ByRef Session As Object)
        Dim ctr As Integer

        Try
            '--- before we do anything, get the current initiazational counter (based on config settings)
            ctr = GetInitializeCounter(Session)

            If Type = enumInitializeCallType.PrintReceipt Then
                GoInitialize = True

                ' Example without the option: a sales receipt sets the counter to 1 against a
                ' target of 3, so DoInit fails at 1 and 2 and then succeeds on the third call. An
                ' X report starts at 2 and succeeds on the second call.
                If CInt(Session.Transaction.TransactionType) = transactiontypeXReport OrElse CInt(Session.Transaction.TransactionType) = transactiontypeZReport OrElse CInt(Session.Transaction.TransactionType) = transactiontypeZZReport OrElse CInt(Session.Transaction.TransactionType) = transactiontypeBlindCloseout Then
                    GoInitializeCounter = 2

                    '--- if we want to force logoff for each sale, then allow FOR POS button modules to run at tenders screen befor logoff button
                    If Session.Configuration.OptionIsSet(configurationoptionForceLogonEachSale) Then
                        GoInitializeCounter = 3
                    End If
                Else
                    GoInitializeCounter = 1

                    '--- if we want to force logoff for each sale, then allow FOR POS button modules to run at tenders screen befor logoff button
                    If Session.Configuration.OptionIsSet(configurationoptionForceLogonEachSale) Then
                        GoInitializeCounter = 2
                    End If
                End If
            ElseIf Type = enumInitializeCallType.CustomPOSButton Then
                GoInitialize = True
                ' Starting at the target makes the next DoInit call return True.
                GoInitializeCounter = GetInitializeCounter(Session)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

End Class
