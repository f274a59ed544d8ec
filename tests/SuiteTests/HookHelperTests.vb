Imports Microsoft.Win32

''' <summary>
''' The point-of-sale hook helpers of both libraries, called the way a hook does, with the Pos stand-in
''' as the Session.
''' </summary>
Module HookHelperTests
    Private Function NewSession(ParamArray entryKeys As Integer()) As Pos.Session
        Dim s As New Pos.Session
        For Each key As Integer In entryKeys
            s.Transaction.Entries.Add(key)
        Next
        Return s
    End Function

    ''' <summary>The number of DoInit calls up to the first that returns True.</summary>
    Private Function CallsUntilInit(ByVal init As renleNo.RMSInitTrxCls, ByVal s As Object) As Integer
        For n As Integer = 1 To 6
            If init.DoInit(s) Then Return n
        Next
        Return 0
    End Function

    Public Sub TestInitTrxRunsOnceAfterEachReceipt()
        Dim init As New renleNo.RMSInitTrxCls, s As Object = NewSession()
        Check(init.DoInit(s), "first call ever")
        Check(Not init.DoInit(s), "no second run before a reset")
        init.ResetInitialization(renleNo.RMSInitTrxCls.enumInitializeCallType.PrintReceipt, s)
        AreEqual(3, CallsUntilInit(init, s), "sale receipt")
    End Sub

    ''' <summary>Reports start a step closer; forced logon raises the target from 3 to 4.</summary>
    Public Sub TestInitTrxWaitsByTypeAndForcedLogon()
        Dim init As New renleNo.RMSInitTrxCls, s As Pos.Session = NewSession()
        Dim receipt = renleNo.RMSInitTrxCls.enumInitializeCallType.PrintReceipt
        init.DoInit(s)
        s.Transaction.TransactionType = 17
        init.ResetInitialization(receipt, s)
        AreEqual(2, CallsUntilInit(init, s), "Z report")
        s.Configuration.Options.Add(7)
        init.ResetInitialization(receipt, s)
        AreEqual(2, CallsUntilInit(init, s), "Z report, forced logon")
        s.Transaction.TransactionType = 1
        init.ResetInitialization(receipt, s)
        AreEqual(3, CallsUntilInit(init, s), "sale, forced logon")
        init.ResetInitialization(renleNo.RMSInitTrxCls.enumInitializeCallType.CustomPOSButton, s)
        AreEqual(1, CallsUntilInit(init, s), "POS button")
    End Sub

    Public Sub TestInitTrxFirstTimeAndPerTransaction()
        Dim init As New draleRex.RMSInitTrxCls
        Check(init.IsFirstTime() AndAlso Not init.IsFirstTime(), "first time once")
        Check(init.IsPerTransactionReady(), "ready before any transaction")
        init.PreparePerTransaction()
        Check(Not init.IsPerTransactionReady() AndAlso init.IsPerTransactionReady(), "not ready once after prepare")
    End Sub

    Public Sub TestHtmlCommandSetAndRead()
        Dim html As New draleRex.RMSHtmlCmdCls, s As Object = NewSession()
        html.SetVariableCommandForHTML(s, draleRex.RMSHtmlCmdCls.enumHtmlActionVariable.ConcludeTransaction)
        AreEqual("CONCLUDE", s.Variable(10), "variable 10")
        Check(html.HTMLMessageIsInProcess(s) AndAlso html.HTMLMessageIsConclude(s), "conclude in process")
        html.SetVariableCommandForHTML(s, draleRex.RMSHtmlCmdCls.enumHtmlActionVariable.ClearVariable)
        Check(Not html.HTMLMessageIsInProcess(s) AndAlso Not html.HTMLMessageIsConclude(s), "cleared")
        Dim html1 As New renleNo.RMSHtmlCmdCls
        html1.SetVariableCommandForHTML(s, renleNo.RMSHtmlCmdCls.enumHtmlActionVariable.SetSalesRep)
        AreEqual("SETSALESREP", s.Variable(10), "001 variable 10")
        Check(html1.HTMLMessageIsInProcess(s), "001 in process")
    End Sub

    ''' <summary>
    ''' Every action 002 writes is recognised by its own HTMLMessageIs, and 001, whose enum numbers
    ''' differ, writes the same command for an action of the same name; custom values and numbers
    ''' outside the enum write CustomValue.
    ''' </summary>
    Public Sub TestHtmlCommandsAgreeForEveryAction()
        Dim html As New draleRex.RMSHtmlCmdCls, html1 As New renleNo.RMSHtmlCmdCls, s As Object = NewSession()
        For Each action As draleRex.RMSHtmlCmdCls.enumHtmlActionVariable In [Enum].GetValues(GetType(draleRex.RMSHtmlCmdCls.enumHtmlActionVariable))
            html.SetVariableCommandForHTML(s, action, "MYCOMMAND")
            Check(html.HTMLMessageIs(s, action, "MYCOMMAND"), action.ToString())
        Next
        For Each action As renleNo.RMSHtmlCmdCls.enumHtmlActionVariable In [Enum].GetValues(GetType(renleNo.RMSHtmlCmdCls.enumHtmlActionVariable))
            html1.SetVariableCommandForHTML(s, action, "MYCOMMAND")
            Check(html.HTMLMessageIs(s, [Enum].Parse(GetType(draleRex.RMSHtmlCmdCls.enumHtmlActionVariable), action.ToString()), "MYCOMMAND"), "001 " & action.ToString())
        Next
        Check(Not html.HTMLMessageIs(s, draleRex.RMSHtmlCmdCls.enumHtmlActionVariable.UseCustomValue, "OTHER"), "other custom value")
        html.SetVariableCommandForHTML(s, CType(42, draleRex.RMSHtmlCmdCls.enumHtmlActionVariable), "SPECIAL")
        AreEqual("SPECIAL", s.Variable(10), "value outside the enum")
        html1.SetVariableCommandForHTML(s, renleNo.RMSHtmlCmdCls.enumHtmlActionVariable.UseCustomValue)
        AreEqual("", s.Variable(10), "001 custom without a value")
    End Sub

    Public Sub TestTenderBeginBookkeeping()
        Dim s As Pos.Session = NewSession(), tb As New draleRex.RMSTenderBeginCls, tb2 As New draleRex.RMSTenderBeginCls2
        s.Transaction.Tenders.Count = 2
        s.Variable(10) = "CONCLUDE"
        tb.SetVariablesForTenderBegin(s, draleRex.RMSTenderBeginCls.enumTenderBeginVariableAction.TenderBeginHook)
        Check(tb.TenderBeginStarted AndAlso tb.TenderCount = 2 AndAlso CStr(s.Variable(10)) = "", "started with 2 tenders, command cleared")
        tb.SetVariablesForTenderBegin(s, draleRex.RMSTenderBeginCls.enumTenderBeginVariableAction.Clean)
        Check(Not tb.TenderBeginStarted AndAlso tb.TenderCount = 0, "clean")
        s.Variable(10) = "SECURE"
        tb2.SetVariablesForTenderBegin(s, draleRex.RMSTenderBeginCls2.enumTenderBeginVariableAction.TenderBeginHook)
        Check(tb2.TenderBeginStarted AndAlso CStr(s.Variable(10)) = "", "2: started, command cleared")
        tb2.SetVariablesForTenderBegin(s, draleRex.RMSTenderBeginCls2.enumTenderBeginVariableAction.Clean)
        Check(Not tb2.TenderBeginStarted, "2: clean")
    End Sub

    ''' <summary>
    ''' Without a Session the "is" checks answer False and DoInit keeps the target 3, while the calls
    ''' that must read or write the session fail to the hook; tender begin still starts.
    ''' </summary>
    Public Sub TestHelpersWithoutSession()
        Dim html As New draleRex.RMSHtmlCmdCls, init As New renleNo.RMSInitTrxCls
        Check(Not html.HTMLMessageIsInProcess(Nothing) AndAlso Not html.HTMLMessageIsConclude(Nothing) AndAlso
              Not html.HTMLMessageIs(Nothing, draleRex.RMSHtmlCmdCls.enumHtmlActionVariable.ClearVariable) AndAlso
              Not New renleNo.RMSHtmlCmdCls().HTMLMessageIsInProcess(Nothing), "no command without a session")
        Check(Throws(Sub() html.SetVariableCommandForHTML(Nothing, draleRex.RMSHtmlCmdCls.enumHtmlActionVariable.Secure)), "set without a session")
        Check(init.DoInit(Nothing), "first DoInit")
        init.ResetInitialization(renleNo.RMSInitTrxCls.enumInitializeCallType.CustomPOSButton, Nothing)
        Check(init.DoInit(Nothing), "POS button reset without a session")
        Check(Throws(Sub() init.ResetInitialization(renleNo.RMSInitTrxCls.enumInitializeCallType.PrintReceipt, Nothing)), "receipt reset reads the transaction")
        Dim tb As New draleRex.RMSTenderBeginCls, tb2 As New draleRex.RMSTenderBeginCls2
        tb.SetVariablesForTenderBegin(Nothing, draleRex.RMSTenderBeginCls.enumTenderBeginVariableAction.TenderBeginHook)
        tb2.SetVariablesForTenderBegin(Nothing, draleRex.RMSTenderBeginCls2.enumTenderBeginVariableAction.TenderBeginHook)
        Check(tb.TenderBeginStarted AndAlso tb.TenderCount = 0 AndAlso tb2.TenderBeginStarted, "tender begin without a session")
    End Sub

    Private Function Throws(ByVal act As Action) As Boolean
        Try
            act()
        Catch ex As NullReferenceException
            Return True
        End Try
        Return False
    End Function

    Public Sub TestHookCatalogueFind()
        Dim hooks As New renleNo.HookTypeCls
        Dim tender = hooks.Find(renleNo.HookTypeCls.HookValue.TenderBegin)
        AreEqual("Tender Begin|2|1", String.Join("|", tender.Caption, tender.Value, tender.Parameter), "tender begin")
        AreEqual(5, hooks.Find(renleNo.HookTypeCls.HookValue.SaveCustomer).Parameter, "save customer parameter")
        AreEqual(4, hooks.Find(renleNo.HookTypeCls.HookValue.QuitManager).Parameter, "quit manager parameter")
        AreEqual(Nothing, hooks.Find(CType(16, renleNo.HookTypeCls.HookValue)).Caption, "value outside the catalogue")
    End Sub

    ''' <summary>
    ''' Writes the hook slots as the BC Administrator does (slot, object name, type) and starts the
    ''' library as a hook does, which reads them. Slot 1 is left missing.
    ''' </summary>
    Private Sub WriteHooksAndInitialize(ParamArray slots As String())
        For i As Integer = 0 To 29
            Registry.LocalMachine.DeleteSubKeyTree(draleRex.RMSHookRegKey & Right("000" & i, 3), False)
        Next
        For Each slot As String In slots
            Dim parts As String() = slot.Split("|"c)
            Using key As RegistryKey = Registry.LocalMachine.CreateSubKey(draleRex.RMSHookRegKey & parts(0))
                key.SetValue("ObjectName", parts(1))
                key.SetValue("HookType", parts(2))
                key.SetValue("Parameter", "1")
                key.SetValue("Caption", parts(1))
            End Using
        Next
        draleRex.InitializeBC()
    End Sub

    Public Sub TestHooksInfoReadsRegistrySlots()
        WriteHooksAndInitialize("000|PosAddIn.TenderHook|2", "002||2", "003|OtherAddIn.Tender|2", "004|PosAddIn.Refresh|5", "005|NoDot|0")
        AreEqual("0 PosAddIn TenderHook 1|3 OtherAddIn Tender 2|4 PosAddIn Refresh 1|5 NoDot NoDot 1",
                 String.Join("|", draleRex.RMSHooksInfo.RMSHooks.Select(Function(h) String.Join(" ", h.HookIndex, h.DllName, h.ClassName, h.HookTypeSeqNum))), "hooks")
        AreEqual(2, draleRex.RMSHooksInfo.TenderBeginCount, "tender begin hooks")
        AreEqual(1, draleRex.RMSHooksInfo.HookTypeGetCount(draleRex.HookTypeCls.HookValue.RefreshDisplay), "refresh hooks")
        AreEqual(0, draleRex.RMSHooksInfo.HookTypeGetCount(draleRex.HookTypeCls.HookValue.QuitPOS), "quit hooks")
    End Sub

    ''' <summary>
    ''' The number of refresh calls after tender begin up to the first that reports the tender
    ''' cancelled. Mono maps user32 to its own library, whose FindWindowEx finds no window, so the
    ''' first call that looks for the point-of-sale windows reports it.
    ''' </summary>
    Private Function CallsUntilCancelled(ByVal tb2 As draleRex.RMSTenderBeginCls2, ByVal dll As String) As Integer
        tb2.SetVariablesForTenderBegin(Nothing, draleRex.RMSTenderBeginCls2.enumTenderBeginVariableAction.TenderBeginHook)
        For n As Integer = 1 To 6
            If tb2.TenderWindowWasCancelled(dll) Then Return n
        Next
        Return 0
    End Function

    ''' <summary>
    ''' With two tender-begin hooks the first dll waits 3 calls and the second 2; a dll with no
    ''' tender-begin hook waits 2; before tender begin nothing is counted.
    ''' </summary>
    Public Sub TestTenderCancelWaitsByHookOrder()
        WriteHooksAndInitialize("000|PosAddIn.TenderHook|2", "003|OtherAddIn.Tender|2", "004|ThirdAddIn.Refresh|5")
        Dim tb2 As New draleRex.RMSTenderBeginCls2
        Check(Not tb2.TenderWindowWasCancelled("posaddin") AndAlso tb2.RefreshDisplayCount = 0, "not started")
        AreEqual(3, CallsUntilCancelled(tb2, "posaddin"), "first tender-begin dll")
        AreEqual(2, CallsUntilCancelled(tb2, "OtherAddIn"), "second tender-begin dll")
        AreEqual(2, CallsUntilCancelled(tb2, "ThirdAddIn"), "dll without tender begin")
    End Sub

    ''' <summary>
    ''' SetKey arms, the next call waits, the one after removes the last entry with the key; each
    ''' step refreshes by keys, whose user32 call fails here and is reported. A missing session is
    ''' reported, not thrown.
    ''' </summary>
    Public Sub TestRemoveTrxEntryRemovesLastWithKey()
        Dim s As Object = NewSession(5, 7, 5), remover As New draleRex.RMSRemoveTrxEntryCls
        Dim counts As New List(Of Integer)
        Dim script As New UiScript
        script.Answer("(Method: RefreshScreen)", DialogResult.OK).Answer("(Method: RefreshScreen)", DialogResult.OK) _
              .Answer("(Method: RefreshScreen)", DialogResult.OK).Answer("(Method: Process)", DialogResult.OK) _
              .Run(Sub()
                       remover.SetKey(5)
                       remover.Process(s)
                       counts.Add(s.Transaction.Entries.Count)
                       remover.Process(s)
                       counts.Add(s.Transaction.Entries.Count)
                       remover.Process(s)
                       remover.SetKey(7)
                       remover.Process(Nothing)
                       remover.Process(Nothing)
                   End Sub)
        AreEqual("3|2", String.Join("|", counts), "entry counts")
        AreEqual("5 7", s.Transaction.Entries(1).Key & " " & s.Transaction.Entries(2).Key, "keys left")
    End Sub

    ''' <summary>
    ''' By HTML sets the refresh command; by API calls user32's GetActiveWindow, which is missing
    ''' here, and the failure is reported, not thrown.
    ''' </summary>
    Public Sub TestPosRefresh()
        Dim s As Object = NewSession(), refresh As New draleRex.RMSPOSRefreshCls
        refresh.RefreshScreen(draleRex.RMSPOSRefreshCls.enumRefreshScreenRmsType.ByHTML, s)
        AreEqual("REFRESHDISPLAY", s.Variable(10), "variable 10")
        Dim script As New UiScript
        script.Answer("(Method: RefreshScreen)", DialogResult.OK) _
              .Run(Sub() refresh.RefreshScreen(draleRex.RMSPOSRefreshCls.enumRefreshScreenRmsType.ByAPI, s))
        Check(script.Messages(0).StartsWith("GetActiveWindow"), "user32 call named: " & script.Messages(0))
    End Sub
End Module
