Imports System.Reflection
Imports Microsoft.Win32

''' <summary>
''' The store purge as its start runs it: database type, connection, what to purge, then the
''' chosen list's statements against the SQL Server stand-in.
''' </summary>
Module StorePurgeTests
    Private Const Title As String = "RMSStorePurge"

    ''' <summary>Runs 005's Sub Main with the script driving its forms.</summary>
    Private Sub RunPurge(ByVal script As UiScript)
        ' MainModule is looked up by name in the assembly holding StoreHQFrm, and its
        ' parameterless Main is invoked inside Run, so the script drives every form Main shows.
        Dim main As MethodInfo = GetType(RMS_StorePurge.StoreHQFrm).Assembly.GetType("RMS_StorePurge.MainModule").GetMethod("Main")
        script.Run(Sub() main.Invoke(Nothing, Nothing))
    End Sub

    ''' <summary>Chooses the type, then the date (and store), and answers the closing message.</summary>
    Private Sub Purge(ByVal headquarters As Boolean, ByVal before As Date, ByVal storeID As Integer, ByVal items As Boolean, ByVal script As UiScript)
        ' The steps follow the order Main asks: the type form, where btnHQ or btnStore picks the
        ' database, then the purge form, then the closing message. The store is chosen by
        ' SelectedValue, so storeID must be a store's ID.
        script.OnForm(Of RMS_StorePurge.StoreHQFrm)(Sub(f) UiScript.Ctl(Of Button)(f, If(headquarters, "btnHQ", "btnStore")).PerformClick()) _
            .OnForm(Of RMS_StorePurge.PurgeFrm)(Sub(f)
                                                    UiScript.Ctl(Of DateTimePicker)(f, "dtpDate").Value = before
                                                    If headquarters Then UiScript.Ctl(Of ComboBox)(f, "cbStore").SelectedValue = storeID
                                                    UiScript.Ctl(Of CheckBox)(f, "chkItems").Checked = items
                                                    UiScript.Ctl(Of Button)(f, "btnOK").PerformClick()
                                                End Sub) _
            .Answer("Purge finished", DialogResult.OK)
        RunPurge(script)
    End Sub

    ''' <summary>
    ''' ExecuteScalar gives Nothing for no row, and CInt turns that into 0. The HAVING COUNT(*) = 1
    ''' queries rely on this: they yield the one remaining number, or 0 when none or several rows
    ''' remain.
    ''' </summary>
    Private Function Count(ByVal db As String, ByVal sql As String) As Integer
        Return CInt(TestDb.Exec(db, sql))
    End Function

    ''' <summary>A store's history older than the date goes, with the rows that hang on it.</summary>
    Public Sub TestStoreHistoryPurge()
        TestDb.SaveConnection(renleNo.lorriLor.BCRegKeyRMS, "PURGESTORE")
        ' This seeds one transaction before the date and one after, an entry for each and a
        ' journal row on each side. Transactions are expected to be numbered 1 and 2 in insertion
        ' order.
        TestDb.Exec("PURGESTORE", "INSERT INTO [Transaction] ([Time]) VALUES ('2020-03-01'); INSERT INTO [Transaction] ([Time]) VALUES ('2024-03-01');" &
                    "INSERT INTO TransactionEntry (TransactionNumber) VALUES (1); INSERT INTO TransactionEntry (TransactionNumber) VALUES (2);" &
                    "INSERT INTO Journal ([Time]) VALUES ('2020-03-01'); INSERT INTO Journal ([Time]) VALUES ('2024-03-01')")
        Purge(False, #1/1/2023#, 0, False, New UiScript)
        ' Expected 2|2|1 means one transaction is left and it is number 2, one entry is left and
        ' it belongs to it, and one journal row is left.
        AreEqual("2|2|1", String.Join("|", Count("PURGESTORE", "SELECT MAX(TransactionNumber) FROM [Transaction] HAVING COUNT(*) = 1"),
                                          Count("PURGESTORE", "SELECT MAX(TransactionNumber) FROM TransactionEntry HAVING COUNT(*) = 1"),
                                          Count("PURGESTORE", "SELECT COUNT(*) FROM Journal")), "rows left")
    End Sub

    ''' <summary>On headquarters only the chosen store's older rows go.</summary>
    Public Sub TestHeadquartersHistoryPurge()
        TestDb.SaveConnection(renleNo.lorriLor.BCRegKeyHQ, "HQDB")
        ' Stores North and South get IDs 1 and 2. Both have an old journal row and a batch 7
        ' closed before the date, with tender totals, and store 1 also has a newer journal row.
        TestDb.Exec("HQDB", "INSERT INTO Store (Name) VALUES ('North'); INSERT INTO Store (Name) VALUES ('South');" &
                    "INSERT INTO Journal (StoreID, [Time]) VALUES (1, '2020-03-01'); INSERT INTO Journal (StoreID, [Time]) VALUES (1, '2024-03-01');" &
                    "INSERT INTO Journal (StoreID, [Time]) VALUES (2, '2020-03-01'); INSERT INTO Batch (StoreID, BatchNumber, ClosingTime) VALUES (1, 7, '2020-03-01');" &
                    "INSERT INTO Batch (StoreID, BatchNumber, ClosingTime) VALUES (2, 7, '2020-03-01');" &
                    "INSERT INTO TenderTotals (StoreID, BatchNumber) VALUES (1, 7); INSERT INTO TenderTotals (StoreID, BatchNumber) VALUES (2, 7)")
        Purge(True, #1/1/2023#, 1, False, New UiScript)
        ' Expected 1|1|0|1|1: store 1 keeps only its newer journal row and loses its old batch.
        ' Store 2's journal row, batch and tender totals all stay, though they share batch number
        ' 7.
        AreEqual("1|1|0|1|1", String.Join("|", Count("HQDB", "SELECT COUNT(*) FROM Journal WHERE StoreID = 1"), Count("HQDB", "SELECT COUNT(*) FROM Journal WHERE StoreID = 2"),
                                              Count("HQDB", "SELECT COUNT(*) FROM Batch WHERE StoreID = 1"), Count("HQDB", "SELECT COUNT(*) FROM Batch WHERE StoreID = 2"),
                                              Count("HQDB", "SELECT COUNT(*) FROM TenderTotals WHERE StoreID = 2")), "rows left per store")
    End Sub

    ''' <summary>
    ''' Items created before the date that never moved go, with their aliases; a sold item and a
    ''' newer one stay.
    ''' </summary>
    Public Sub TestItemsPurge()
        TestDb.SaveConnection(renleNo.lorriLor.BCRegKeyRMS, "PURGEITEMS")
        ' Items OLD, SOLD and NEW get IDs 1 to 3. SOLD has a transaction entry whose transaction
        ' is dated after the cutoff, OLD and NEW each have an alias, and only OLD is both old and
        ' unmoved.
        TestDb.Exec("PURGEITEMS", "INSERT INTO Item (ItemLookupCode, DateCreated) VALUES ('OLD', '2020-01-01'); INSERT INTO Item (ItemLookupCode, DateCreated) VALUES ('SOLD', '2020-01-01');" &
                    "INSERT INTO Item (ItemLookupCode, DateCreated) VALUES ('NEW', '2024-01-01'); INSERT INTO TransactionEntry (TransactionNumber, ItemID) VALUES (1, 2);" &
                    "INSERT INTO [Transaction] ([Time]) VALUES ('2024-06-01'); INSERT INTO Alias (ItemID, Alias) VALUES (1, 'OLD-1'); INSERT INTO Alias (ItemID, Alias) VALUES (3, 'NEW-1')")
        Purge(False, #1/1/2023#, 0, True, New UiScript)
        ' Expected 2|2|1|1: two items remain, NEW and SOLD, and one alias remains, NEW-1, so OLD's
        ' alias went with it.
        AreEqual("2|2|1|1", String.Join("|", Count("PURGEITEMS", "SELECT COUNT(*) FROM Item"), Count("PURGEITEMS", "SELECT COUNT(*) FROM Item WHERE ItemLookupCode IN ('NEW', 'SOLD')"),
                                          Count("PURGEITEMS", "SELECT COUNT(*) FROM Alias"), Count("PURGEITEMS", "SELECT COUNT(*) FROM Alias WHERE Alias = 'NEW-1'")), "items and aliases left")
    End Sub

    ''' <summary>
    ''' With no connection saved, a store start prompts once: after a passing Test and Exit the
    ''' purge form opens in the same start.
    ''' </summary>
    Public Sub TestPromptConnectsInOneStart()
        ' Deleting both keys, with no error when they are absent, leaves no saved connection, so
        ' the store button brings up the administrator screen.
        Registry.LocalMachine.DeleteSubKeyTree(renleNo.lorriLor.BCRegKeyRMS, False)
        Registry.LocalMachine.DeleteSubKeyTree(renleNo.lorriLor.BCRegKeyRMSOffline, False)
        Dim script As New UiScript
        script.OnForm(Of RMS_StorePurge.StoreHQFrm)(Sub(f) UiScript.Ctl(Of Button)(f, "btnStore").PerformClick()) _
            .OnForm(Of renleNo.BCAdministratorFrm)(Sub(f)
                                                       BCAdministratorTests.Fill(f, "PURGEPROMPT", TestDb.Password)
                                                       UiScript.Ctl(Of Button)(f, "btnTest").PerformClick()
                                                   End Sub) _
            .Answer("Connection succeeded", DialogResult.OK) _
            .OnForm(Of renleNo.BCAdministratorFrm)(Sub(f) UiScript.Ctl(Of Button)(f, "btnExit").PerformClick()) _
            .Answer("exit", DialogResult.Yes) _
            .OnForm(Of RMS_StorePurge.PurgeFrm)(Sub(f) f.Close())
        RunPurge(script)
    End Sub

    ''' <summary>Cancel on the type question, or on the connection prompt, ends the program untouched.</summary>
    Public Sub TestCancelEndsPurge()
        Dim script As New UiScript
        script.OnForm(Of RMS_StorePurge.StoreHQFrm)(Sub(f) f.Close())
        RunPurge(script)
        Registry.LocalMachine.DeleteSubKeyTree(renleNo.lorriLor.BCRegKeyRMS, False)
        Registry.LocalMachine.DeleteSubKeyTree(renleNo.lorriLor.BCRegKeyRMSOffline, False)
        Dim seenPurgeForm As Boolean = False
        script = New UiScript
        ' This time Exit is confirmed without a test, and the Yes to the not-valid message is
        ' expected to end the start.
        script.OnForm(Of RMS_StorePurge.StoreHQFrm)(Sub(f) UiScript.Ctl(Of Button)(f, "btnStore").PerformClick()) _
            .OnForm(Of renleNo.BCAdministratorFrm)(Sub(f) UiScript.Ctl(Of Button)(f, "btnExit").PerformClick()) _
            .Answer("exit", DialogResult.Yes) _
            .Answer("not valid", DialogResult.Yes) _
            .Do_("no purge form", Function(f)
                                      seenPurgeForm = seenPurgeForm Or TypeOf f Is RMS_StorePurge.PurgeFrm
                                      Return False
                                  End Function)
        Try
            RunPurge(script)
        Catch ex As Exception When ex.Message.Contains("no purge form")
        End Try
        Check(Not seenPurgeForm, "the purge form never opened")
    End Sub
End Module
