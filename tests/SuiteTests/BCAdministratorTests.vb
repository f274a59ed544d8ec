Imports System.IO
Imports System.Reflection
Imports Microsoft.Win32

''' <summary>
''' The BC Administrator as 003 starts it, each tab's job driven through its controls against the
''' SQL Server stand-in.
''' </summary>
Module BCAdministratorTests
    ''' <summary>
    ''' Runs 003's Sub Main with the script driving its form. The single-instance mutex of an earlier
    ''' run in this process is let go first, as it is when a program ends.
    ''' </summary>
    Private Sub RunAdministrator(ByVal script As UiScript)
        ' Collecting and then waiting for finalizers lets objects left unreferenced by an earlier
        ' run in this process be finalized before Main starts again; the wait has to follow the
        ' collection, because the collection is what queues them for finalizing.
        GC.Collect()
        GC.WaitForPendingFinalizers()
        ' Main is reached by reflection: the type is looked up by name in the assembly that holds
        ' TestFrm, and GetMethod with no binding flags finds Main only if it is public; Invoke
        ' with Nothing, Nothing calls it as a shared method with no arguments.
        Dim main As MethodInfo = GetType(bcAdministrator4.TestFrm).Assembly.GetType("bcAdministrator4.bcAdministratorMain").GetMethod("Main")
        Try
            script.Run(Sub() main.Invoke(Nothing, Nothing))
        Finally
            ' Sub Main ends with Application.Exit, whose quit message is drained as a process exit would.
            Application.DoEvents()
        End Try
    End Sub

    Private Function Ctl(Of T As Control)(ByVal f As Form, ByVal name As String) As T
        Return UiScript.Ctl(Of T)(f, name)
    End Function

    ''' <summary>
    ''' The False argument makes DeleteSubKeyTree do nothing, rather than throw, when the key is
    ''' already gone, so this can run on a machine with nothing saved.
    ''' </summary>
    Private Sub ForgetStoreConnections()
        Registry.LocalMachine.DeleteSubKeyTree(draleRex.BCRegKeyRMS, False)
        Registry.LocalMachine.DeleteSubKeyTree(draleRex.BCRegKeyRMSOffline, False)
    End Sub

    ''' <summary>
    ''' Suffix picks which set of four text boxes is filled: with "" they are the unsuffixed boxes,
    ''' and with Offline they would be txtServerOffline, txtDatabaseOffline and so on. Server and
    ''' user always come from TestDb, while database and password vary, which lets a test enter a
    ''' wrong password.
    ''' </summary>
    Public Sub Fill(ByVal f As Form, ByVal database As String, ByVal pass As String, Optional ByVal suffix As String = "")
        Ctl(Of TextBox)(f, "txtServer" & suffix).Text = TestDb.Server
        Ctl(Of TextBox)(f, "txtDatabase" & suffix).Text = database
        Ctl(Of TextBox)(f, "txtUserName" & suffix).Text = TestDb.User
        Ctl(Of TextBox)(f, "txtPassword" & suffix).Text = pass
    End Sub

    ''' <summary>
    ''' Sub Main opens the administrator for the store program with its four tabs; SQL Objects
    ''' needs a working connection; Exit asks first, and closing with no working connection asks
    ''' whether to close anyway.
    ''' </summary>
    Public Sub TestStartShowsAdministrator()
        ' With no store connection saved, choosing tab 2 is refused with the valid-connection
        ' message and the form goes back to tab 0, which the second step checks.
        ForgetStoreConnections()
        Dim tabs As New List(Of String)
        Dim script As New UiScript
        script.OnForm(Of draleRex.BCAdministratorFrm)(
            Sub(f)
                For Each tp As TabPage In Ctl(Of TabControl)(f, "TabControl1").TabPages
                    tabs.Add(tp.Text)
                Next
                Check(Ctl(Of RadioButton)(f, "rbStore").Checked, "store chosen")
                ' Index 2 is SQL Objects, going by the tab order Database|Offline|SQL
                ' Objects|Hooks asserted after the run.
                Ctl(Of TabControl)(f, "TabControl1").SelectedIndex = 2
            End Sub) _
            .Answer("valid connection is required", DialogResult.OK) _
            .OnForm(Of draleRex.BCAdministratorFrm)(
            Sub(f)
                AreEqual(0, Ctl(Of TabControl)(f, "TabControl1").SelectedIndex, "back on the first tab")
                ' Exit raises two questions in order: the exit confirmation, then the question
                ' about closing without a working connection; both Answers that follow reply Yes.
                Ctl(Of Button)(f, "btnExit").PerformClick()
            End Sub) _
            .Answer("exit", DialogResult.Yes) _
            .Answer("not valid", DialogResult.Yes)
        RunAdministrator(script)
        ' The tab texts gathered during the form steps are kept in locals and compared only after
        ' Main has returned.
        AreEqual("Database|Offline|SQL Objects|Hooks", String.Join("|", tabs), "tabs")
        AreEqual("BC Administrator", draleRex.PName, "PName")
    End Sub

    ''' <summary>
    ''' Test refuses a wrong password with the server's error and saves nothing, saves a passing
    ''' entry, and tells a headquarters database from a store one; a new headquarters key shows the
    ''' 30-second timeout.
    ''' </summary>
    Public Sub TestDatabaseTabTestsAndSaves()
        ForgetStoreConnections()
        ' The headquarters key is removed as well, so the timeout read below is the one shown for
        ' a key that does not exist yet; 30 is expected.
        Registry.LocalMachine.DeleteSubKeyTree(draleRex.BCRegKeyHQ, False)
        Dim hq, store As Boolean
        Dim invalidShown As Boolean
        Dim timeout As String = Nothing
        Dim script As New UiScript
        script.OnForm(Of draleRex.BCAdministratorFrm)(
            Sub(f)
                ' rbHQ is set before the timeout is read, so the text read belongs to the
                ' headquarters entry.
                Ctl(Of RadioButton)(f, "rbHQ").Checked = True
                timeout = Ctl(Of TextBox)(f, "txtTimeout").Text
                ' Fill keeps the test server and user but enters a wrong password, so btnTest gets
                ' the server's Login failed error, which the next Answer dismisses.
                Fill(f, "HQDB", "wrong")
                Ctl(Of Button)(f, "btnTest").PerformClick()
            End Sub) _
            .Answer("Login failed", DialogResult.OK) _
            .OnForm(Of draleRex.BCAdministratorFrm)(
            Sub(f)
                invalidShown = Ctl(Of Label)(f, "lblInvalid").Visible
                ' This passes as long as the stored password is not the wrong one just tried; the
                ' check after the run shows that the right one was saved once its test passed.
                Check(TestDb.ReadValue(draleRex.BCRegKeyHQ, "Password") <> "wrong", "failed entry not saved")
                Ctl(Of TextBox)(f, "txtPassword").Text = TestDb.Password
                Ctl(Of Button)(f, "btnTest").PerformClick()
            End Sub) _
            .Answer("Connection succeeded", DialogResult.OK) _
            .OnForm(Of draleRex.BCAdministratorFrm)(
            Sub(f)
                ' IsHeadquarters follows the database last tested: it is read here after HQDB
                ' passes and again after STORE1 passes, and the expected pair is True, then False.
                hq = draleRex.DB.IsHeadquarters
                Ctl(Of RadioButton)(f, "rbStore").Checked = True
                ' The store choice reuses the same unsuffixed text boxes, and its entry lands
                ' under the store key, which reads STORE1 after the run.
                Fill(f, "STORE1", TestDb.Password)
                Ctl(Of Button)(f, "btnTest").PerformClick()
            End Sub) _
            .Answer("Connection succeeded", DialogResult.OK) _
            .OnForm(Of draleRex.BCAdministratorFrm)(
            Sub(f)
                store = draleRex.DB.IsHeadquarters
                ' No question is answered after Close here, because the last test succeeded; the
                ' tests that close with no working connection answer the not-valid question.
                f.Close()
            End Sub)
        RunAdministrator(script)
        Check(invalidShown, "lblInvalid shown after the failed test")
        AreEqual("30", timeout, "timeout of a new headquarters key")
        Check(hq And Not store, "HQ told from store")
        AreEqual(TestDb.Password, TestDb.ReadValue(draleRex.BCRegKeyHQ, "Password"), "HQ password saved")
        AreEqual("STORE1", TestDb.ReadValue(draleRex.BCRegKeyRMS, "Database"), "store database saved")
    End Sub

    ''' <summary>The offline entry loads for a store, and Clear asks, then blanks it in the registry.</summary>
    Public Sub TestOfflineTabClears()
        ' Both store entries are saved before start, so the offline database box already holds
        ' STORE2 when the first step reads it, before any tab change.
        TestDb.SaveConnection(draleRex.BCRegKeyRMS, "STORE1")
        TestDb.SaveConnection(draleRex.BCRegKeyRMSOffline, "STORE2")
        Dim loaded As String = Nothing
        Dim script As New UiScript
        script.OnForm(Of draleRex.BCAdministratorFrm)(
            Sub(f)
                loaded = Ctl(Of TextBox)(f, "txtDatabaseOffline").Text
                Ctl(Of TabControl)(f, "TabControl1").SelectedIndex = 1
                ' Index 1 is the Offline tab; Clear asks first, and the Answer that follows
                ' confirms it.
                Ctl(Of Button)(f, "btnClearDatabaseOffline").PerformClick()
            End Sub) _
            .Answer("Clear the offline", DialogResult.Yes) _
            .OnForm(Of draleRex.BCAdministratorFrm)(Sub(f) f.Close())
        RunAdministrator(script)
        AreEqual("STORE2", loaded, "offline entry loaded")
        ' A Timeout of 0 alongside empty Database and Username shows that Clear writes values back
        ' into the key instead of only removing them.
        AreEqual("", TestDb.ReadValue(draleRex.BCRegKeyRMSOffline, "Database"), "offline database cleared")
        AreEqual("", TestDb.ReadValue(draleRex.BCRegKeyRMSOffline, "Username"), "offline user cleared")
        AreEqual("0", TestDb.ReadValue(draleRex.BCRegKeyRMSOffline, "Timeout"), "offline timeout")
    End Sub

    ''' <summary>
    ''' A program's Restore scripts (.EBC, encrypted) run batch by batch on GO lines; a file that
    ''' does not decrypt fails and is logged; the log shows in LogFrm; a single plain script runs;
    ''' a missing script is refused; the log shows each run once.
    ''' </summary>
    Public Sub TestSqlObjectsRunScripts()
        TestDb.SaveConnection(draleRex.BCRegKeyRMS, "STORE1")
        Registry.LocalMachine.DeleteSubKeyTree(draleRex.BCRegKeyRMSOffline, False)
        ' The last folder name is what the ComboSObcApps text TestProgram selects, and its
        ' SQL\Default folder holds the Restore scripts.
        Dim program As String = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\Northwind Retail\TestProgram"
        Dim scripts As String = program & "\SQL\Default"
        ' Deleting the folder first keeps scripts left by an earlier run out of the count, which
        ' must come to exactly 3.
        If Directory.Exists(program) Then Directory.Delete(program, True)
        Directory.CreateDirectory(scripts)
        Dim ok As Boolean = True
        ' Two batches are split on GO lines, and the second ends with a lowercase go; a count of 1
        ' in bcScriptOne after the run shows that the INSERT in the second batch ran, so the split
        ' ignores case.
        File.WriteAllText(scripts & "\1.EBC", draleRex.EncryptionClass.Encrypt("CREATE TABLE bcScriptOne (ID int)" & vbCrLf & "GO" & vbCrLf & "INSERT INTO bcScriptOne VALUES (1)" & vbCrLf & "go", ok))
        File.WriteAllText(scripts & "\2.EBC", draleRex.EncryptionClass.Encrypt("CREATE TABLE bcScriptTwo (ID int)", ok))
        ' This file is left unencrypted, so it fails to decrypt: with 1.EBC and 2.EBC passing, the
        ' status reads 2 of 3 and the log has no success line for 3.EBC.
        File.WriteAllText(scripts & "\3.EBC", "not encrypted")
        Dim plain As String = Path.Combine(Path.GetTempPath(), "bcScriptThree.sql")
        ' A plain .sql file outside the program folder, run through the single-script option, with
        ' a trailing GO after its only batch.
        File.WriteAllText(plain, "CREATE TABLE bcScriptThree (ID int)" & vbCrLf & "GO" & vbCrLf)
        Dim status As String = Nothing, log As String = Nothing, singleStatus As String = Nothing, lastLog As String = Nothing
        Dim script As New UiScript
        script.OnForm(Of draleRex.BCAdministratorFrm)(
            Sub(f)
                Ctl(Of TabControl)(f, "TabControl1").SelectedIndex = 2
                Ctl(Of ComboBox)(f, "ComboSObcApps").Text = "TestProgram"
                Ctl(Of RadioButton)(f, "rbSORestore").Checked = True
                Ctl(Of Button)(f, "btnExecute").PerformClick()
            End Sub) _
            .Answer("Restore all SQL objects", DialogResult.Yes) _
            .Answer("", DialogResult.OK) _
            .OnForm(Of draleRex.BCAdministratorFrm)(
            Sub(f)
                status = Ctl(Of Label)(f, "lblStatus").Text
                ' View Log opens LogFrm; the ReadLog step queued next reads it and closes it
                ' before the administrator form's next step runs.
                Ctl(Of Button)(f, "btnViewLog").PerformClick()
            End Sub)
        ReadLog(script, Sub(text) log = text) _
            .OnForm(Of draleRex.BCAdministratorFrm)(
            Sub(f)
                Ctl(Of RadioButton)(f, "rbSOSingleScript").Checked = True
                ' A path with .missing appended does not exist, so Execute is refused with a
                ' message and nothing runs.
                Ctl(Of TextBox)(f, "txtSOScriptFullPath").Text = plain & ".missing"
                Ctl(Of Button)(f, "btnExecute").PerformClick()
            End Sub) _
            .Answer("does not exist", DialogResult.OK) _
            .OnForm(Of draleRex.BCAdministratorFrm)(
            Sub(f)
                Ctl(Of TextBox)(f, "txtSOScriptFullPath").Text = plain
                ' Execute runs twice on the same file with no question in between; the status is
                ' taken after the first run, and the log read afterwards must show two processing
                ' entries.
                Ctl(Of Button)(f, "btnExecute").PerformClick()
                singleStatus = Ctl(Of Label)(f, "lblStatus").Text
                Ctl(Of Button)(f, "btnExecute").PerformClick()
                Ctl(Of Button)(f, "btnViewLog").PerformClick()
            End Sub)
        ReadLog(script, Sub(text) lastLog = text).OnForm(Of draleRex.BCAdministratorFrm)(Sub(f) f.Close())
        RunAdministrator(script)
        AreEqual("2 of 3 scripts executed successfully.", status, "status")
        Check(log.Contains("1.EBC executed successfully") AndAlso log.Contains("2.EBC executed successfully") AndAlso Not log.Contains("3.EBC executed successfully"), "log: " & log)
        ' These queries go straight to STORE1 through TestDb, so they check what the scripts left
        ' in the database, not what the form reports.
        AreEqual(1, CInt(TestDb.Exec("STORE1", "SELECT COUNT(*) FROM bcScriptOne")), "first script's second batch")
        ' Neither bcScriptTwo nor bcScriptThree gets rows from its script, so 0 is expected for
        ' both.
        AreEqual(0, CInt(TestDb.Exec("STORE1", "SELECT COUNT(*) FROM bcScriptTwo")), "second script")
        AreEqual("Script executed successfully.", singleStatus, "single script")
        AreEqual(0, CInt(TestDb.Exec("STORE1", "SELECT COUNT(*) FROM bcScriptThree")), "single script ran")
        ' Splitting on the marker gives one piece more than it has occurrences: text holding it
        ' twice splits into 3 pieces, and 3 - 1 = 2.
        AreEqual(2, lastLog.Split(New String() {"bcScriptThree.sql processing"}, StringSplitOptions.None).Length - 1, "two runs, each logged once: " & lastLog)
    End Sub
    ''' <summary>Reads the text that View Log shows, then closes it.</summary>
    Private Function ReadLog(ByVal script As UiScript, ByVal read As Action(Of String)) As UiScript
        ' Reads txtLog, then clicks OK so that LogFrm closes and the next step can reach the
        ' administrator form; the script is returned so that further steps can be chained.
        Return script.OnForm(Of draleRex.LogFrm)(Sub(f)
                                                    read(Ctl(Of TextBox)(f, "txtLog").Text)
                                                    Ctl(Of Button)(f, "btnOK").PerformClick()
                                                End Sub)
    End Function

    ''' <summary>
    ''' LinkLabel has no PerformClick, so the protected OnLinkClicked is invoked by reflection with
    ''' the label's first link, raising LinkClicked as a click would; a label with no links makes
    ''' Links(0) throw.
    ''' </summary>
    Private Sub ClickLink(ByVal f As Form, ByVal name As String)
        Dim link As LinkLabel = Ctl(Of LinkLabel)(f, name)
        GetType(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(link, New Object() {New LinkLabelLinkClickedEventArgs(link.Links(0))})
    End Sub

    ''' <summary>The 30 hook slots as the point-of-sale program keeps them, the given hooks first.</summary>
    Private Sub MakeHookSlots(ByVal ParamArray hooks() As String)
        ' Slots are numbered 000 to 029 after RMSHookRegKey, and each hook given as "name,type"
        ' fills the next slot in order: "pos.start,7" gives slot 000 ObjectName pos.start and
        ' HookType "7", both as strings, while the remaining slots get an empty name and type "0".
        For i As Integer = 0 To 29
            Using k As RegistryKey = Registry.LocalMachine.CreateSubKey(draleRex.RMSHookRegKey & i.ToString("000"))
                k.SetValue("ObjectName", If(i < hooks.Length, hooks(i).Split(","c)(0), ""))
                k.SetValue("HookType", If(i < hooks.Length, hooks(i).Split(","c)(1), "0"))
            End Using
        Next
    End Sub

    Private Function HookRows(ByVal f As Form) As String
        ' Builds one "text,type" piece per list row, joined with |, so a single hook reads
        ' pos.start,7; each row must have at least two subitems.
        Return String.Join("|", From item As ListViewItem In Ctl(Of ListView)(f, "lvHooks").Items Select item.Text & "," & item.SubItems(1).Text)
    End Function

    ''' <summary>
    ''' Queues a step for the hook dialog that sets the type through SelectedValue, fills in DLL and
    ''' class, then clicks OK.
    ''' </summary>
    Private Sub AddHook(ByVal script As UiScript, ByVal dll As String, ByVal cls As String, ByVal hookType As Integer)
        script.OnForm(Of draleRex.HookConfFrm)(Sub(h)
                                                  UiScript.Ctl(Of ComboBox)(h, "cbHookType").SelectedValue = hookType
                                                  UiScript.Ctl(Of TextBox)(h, "txtDLL").Text = dll
                                                  UiScript.Ctl(Of TextBox)(h, "txtClass").Text = cls
                                                  UiScript.Ctl(Of Button)(h, "btnOK").PerformClick()
                                              End Sub)
    End Sub

    ''' <summary>
    ''' The hook list loads the 30 registry slots; Add checks each field and adds "dll.class" with
    ''' the type chosen (preset from the selected row); Up moves a row; Save writes Count and the
    ''' slots; Remove takes a row out; Load rereads the registry.
    ''' </summary>
    Public Sub TestHooksAddMoveSave()
        ForgetStoreConnections()
        ' Only slot 000 holds a hook, so a loaded list of just pos.start,7 means the 29 empty
        ' slots are left out.
        MakeHookSlots("pos.start,7")
        Dim loaded As String = Nothing, added As String = Nothing, moved As String = Nothing, removed As String = Nothing, reloaded As String = Nothing
        Dim preset As Object = Nothing
        Dim script As New UiScript
        script.OnForm(Of draleRex.BCAdministratorFrm)(Sub(f)
                                                          Ctl(Of TabControl)(f, "TabControl1").SelectedIndex = 3
                                                          loaded = HookRows(f)
                                                          ' The first dialog gets OK with its fields empty,
                                                          ' which is refused with a DLL message; no new Add is
                                                          ' clicked, so the AddHook step that follows fills
                                                          ' the dialog still open.
                                                          ClickLink(f, "llAdd")
                                                      End Sub) _
            .OnForm(Of draleRex.HookConfFrm)(Sub(h) UiScript.Ctl(Of Button)(h, "btnOK").PerformClick()) _
            .Answer("DLL", DialogResult.OK)
        ' The trailing space in MyHooks is trimmed and both parts are lowercased, so the row
        ' appears as myhooks.receipt with type 1.
        AddHook(script, "MyHooks ", "Receipt", 1)
        script.OnForm(Of draleRex.BCAdministratorFrm)(Sub(f)
                                                          ' With row 0 (type 7) selected, the dialog opens
                                                          ' preset to 7; it is then cancelled, so no row is
                                                          ' added before the next Add is clicked.
                                                          Ctl(Of ListView)(f, "lvHooks").Items(0).Selected = True
                                                          ClickLink(f, "llAdd")
                                                      End Sub) _
            .OnForm(Of draleRex.HookConfFrm)(Sub(h)
                                                  preset = UiScript.Ctl(Of ComboBox)(h, "cbHookType").SelectedValue
                                                  UiScript.Ctl(Of Button)(h, "btnCancel").PerformClick()
                                              End Sub) _
            .OnForm(Of draleRex.BCAdministratorFrm)(Sub(f) ClickLink(f, "llAdd"))
        AddHook(script, "Tender", "Begin", 2)
        script.OnForm(Of draleRex.BCAdministratorFrm)(Sub(f)
                                                          added = HookRows(f)
                                                          Dim lv As ListView = Ctl(Of ListView)(f, "lvHooks")
                                                          ' Row 0 may still be selected from the preset check,
                                                          ' so the selection is cleared first; Up with only
                                                          ' row 2 selected swaps it with row 1, which puts
                                                          ' tender.begin second.
                                                          lv.SelectedItems.Clear()
                                                          lv.Items(2).Selected = True
                                                          Ctl(Of Button)(f, "btnUp").PerformClick()
                                                          moved = HookRows(f)
                                                          ' After Yes, Count and the slots are written in the
                                                          ' moved order: Count reads 3 and slot 001 holds
                                                          ' tender.begin. Slot 029 has Parameter 0, although
                                                          ' MakeHookSlots never sets Parameter, so Save writes
                                                          ' the unused slots too.
                                                          Ctl(Of Button)(f, "btnSaveReg").PerformClick()
                                                      End Sub) _
            .Answer("Save the hook configuration", DialogResult.Yes) _
            .OnForm(Of draleRex.BCAdministratorFrm)(Sub(f)
                                                          Dim lv As ListView = Ctl(Of ListView)(f, "lvHooks")
                                                          lv.SelectedItems.Clear()
                                                          lv.Items(0).Selected = True
                                                          ' Remove changes only the list; Load then rereads
                                                          ' the registry, which brings back the saved
                                                          ' three-row order.
                                                          ClickLink(f, "llRemove")
                                                          removed = HookRows(f)
                                                          Ctl(Of Button)(f, "btnLoadReg").PerformClick()
                                                          reloaded = HookRows(f)
                                                          ' No store connection was saved, so closing asks
                                                          ' about the missing connection, and the Answer after
                                                          ' it replies Yes.
                                                          f.Close()
                                                      End Sub) _
            .Answer("not valid", DialogResult.Yes)
        RunAdministrator(script)
        AreEqual("pos.start,7", loaded, "loaded")
        AreEqual(7, preset, "type preset from the selected row")
        AreEqual("pos.start,7|myhooks.receipt,1|tender.begin,2", added, "added")
        AreEqual("pos.start,7|tender.begin,2|myhooks.receipt,1", moved, "moved up")
        AreEqual("tender.begin,2|myhooks.receipt,1", removed, "removed")
        AreEqual(moved, reloaded, "reloaded from the registry")
        AreEqual("3", TestDb.ReadValue(draleRex.RMSHookRegKey, "Count"), "Count")
        AreEqual("tender.begin", TestDb.ReadValue(draleRex.RMSHookRegKey & "001", "ObjectName"), "slot 1")
        AreEqual("0", TestDb.ReadValue(draleRex.RMSHookRegKey & "029", "Parameter"), "unused slot")
    End Sub

    ''' <summary>
    ''' Export writes the list to an XML file; Import reads it back into an empty list, and with
    ''' rows present No appends.
    ''' </summary>
    Public Sub TestHooksExportImport()
        ' The old file is deleted first, so the check after the run reads this run's export.
        Dim file As String = Path.Combine(Path.GetTempPath(), "RMSHooksConfiguration.XML")
        If IO.File.Exists(file) Then IO.File.Delete(file)
        ForgetStoreConnections()
        MakeHookSlots("tender.begin,2", "myhooks.receipt,1")
        Dim imported As String = Nothing, appended As String = Nothing
        Dim script As New UiScript
        script.OnForm(Of draleRex.BCAdministratorFrm)(Sub(f)
                                                          Ctl(Of TabControl)(f, "TabControl1").SelectedIndex = 3
                                                          ' Export shows a file dialog, which is answered with
                                                          ' the temp path, and then a message that the hooks
                                                          ' were exported.
                                                          Ctl(Of Button)(f, "btnExportReg").PerformClick()
                                                      End Sub) _
            .ChooseFile(file) _
            .Answer("exported", DialogResult.OK) _
            .OnForm(Of draleRex.BCAdministratorFrm)(Sub(f)
                                                          ' Clear empties the list, so the first import goes
                                                          ' into an empty list and asks no replace question.
                                                          ClickLink(f, "llClear")
                                                          Ctl(Of Button)(f, "btnImportReg").PerformClick()
                                                      End Sub) _
            .ChooseFile(file) _
            .Answer("imported", DialogResult.OK) _
            .OnForm(Of draleRex.BCAdministratorFrm)(Sub(f)
                                                          imported = HookRows(f)
                                                          ' With rows present, Import asks whether to replace
                                                          ' them; No keeps them and appends the file's rows,
                                                          ' so the list holds the two imported rows twice.
                                                          Ctl(Of Button)(f, "btnImportReg").PerformClick()
                                                      End Sub) _
            .Answer("Replace the current hooks", DialogResult.No) _
            .ChooseFile(file) _
            .Answer("imported", DialogResult.OK) _
            .OnForm(Of draleRex.BCAdministratorFrm)(Sub(f)
                                                          appended = HookRows(f)
                                                          f.Close()
                                                      End Sub) _
            .Answer("not valid", DialogResult.Yes)
        RunAdministrator(script)
        ' The export stores each hook's name in an ObjectName element.
        Check(IO.File.ReadAllText(file).Contains("<ObjectName>myhooks.receipt</ObjectName>"), "exported file")
        AreEqual("tender.begin,2|myhooks.receipt,1", imported, "imported")
        AreEqual(imported & "|" & imported, appended, "appended")
    End Sub
End Module
