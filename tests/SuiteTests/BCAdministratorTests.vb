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
        GC.Collect()
        GC.WaitForPendingFinalizers()
        Dim main As MethodInfo = GetType(bcAdministrator4.TestFrm).Assembly.GetType("bcAdministrator4.bcAdministratorMain").GetMethod("Main")
        script.Run(Sub() main.Invoke(Nothing, Nothing))
        ' Sub Main ends with Application.Exit, whose quit message is drained as a process exit would.
        Application.DoEvents()
    End Sub

    Private Function Ctl(Of T As Control)(ByVal f As Form, ByVal name As String) As T
        Return UiScript.Ctl(Of T)(f, name)
    End Function

    Private Sub ForgetStoreConnections()
        Registry.LocalMachine.DeleteSubKeyTree(draleRex.BCRegKeyRMS, False)
        Registry.LocalMachine.DeleteSubKeyTree(draleRex.BCRegKeyRMSOffline, False)
    End Sub

    Private Sub Fill(ByVal f As Form, ByVal database As String, ByVal pass As String, Optional ByVal suffix As String = "")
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
        ForgetStoreConnections()
        Dim tabs As New List(Of String)
        Dim script As New UiScript
        script.OnForm(Of draleRex.BCAdministratorFrm)(
            Sub(f)
                For Each tp As TabPage In Ctl(Of TabControl)(f, "TabControl1").TabPages
                    tabs.Add(tp.Text)
                Next
                Check(Ctl(Of RadioButton)(f, "rbStore").Checked, "store chosen")
                Ctl(Of TabControl)(f, "TabControl1").SelectedIndex = 2
            End Sub) _
            .Answer("valid connection is required", DialogResult.OK) _
            .OnForm(Of draleRex.BCAdministratorFrm)(
            Sub(f)
                AreEqual(0, Ctl(Of TabControl)(f, "TabControl1").SelectedIndex, "back on the first tab")
                Ctl(Of Button)(f, "btnExit").PerformClick()
            End Sub) _
            .Answer("exit", DialogResult.Yes) _
            .Answer("not valid", DialogResult.Yes)
        RunAdministrator(script)
        AreEqual("Database|Offline|SQL Objects|Hooks", String.Join("|", tabs), "tabs")
        AreEqual("BC Administrator", draleRex.PName, "PName")
    End Sub

    ''' <summary>
    ''' Test refuses a wrong password with the server's error and saves nothing, saves a passing
    ''' entry, and tells a headquarters database from a store one.
    ''' </summary>
    Public Sub TestDatabaseTabTestsAndSaves()
        ForgetStoreConnections()
        Registry.LocalMachine.DeleteSubKeyTree(draleRex.BCRegKeyHQ, False)
        Dim hq, store As Boolean
        Dim invalidShown As Boolean
        Dim script As New UiScript
        script.OnForm(Of draleRex.BCAdministratorFrm)(
            Sub(f)
                Ctl(Of RadioButton)(f, "rbHQ").Checked = True
                Fill(f, "HQDB", "wrong")
                Ctl(Of Button)(f, "btnTest").PerformClick()
            End Sub) _
            .Answer("Login failed", DialogResult.OK) _
            .OnForm(Of draleRex.BCAdministratorFrm)(
            Sub(f)
                invalidShown = Ctl(Of Label)(f, "lblInvalid").Visible
                Check(TestDb.ReadValue(draleRex.BCRegKeyHQ, "Password") <> "wrong", "failed entry not saved")
                Ctl(Of TextBox)(f, "txtPassword").Text = TestDb.Password
                Ctl(Of Button)(f, "btnTest").PerformClick()
            End Sub) _
            .Answer("Connection succeeded", DialogResult.OK) _
            .OnForm(Of draleRex.BCAdministratorFrm)(
            Sub(f)
                hq = draleRex.DB.IsHeadquarters
                Ctl(Of RadioButton)(f, "rbStore").Checked = True
                Fill(f, "STORE1", TestDb.Password)
                Ctl(Of Button)(f, "btnTest").PerformClick()
            End Sub) _
            .Answer("Connection succeeded", DialogResult.OK) _
            .OnForm(Of draleRex.BCAdministratorFrm)(
            Sub(f)
                store = draleRex.DB.IsHeadquarters
                f.Close()
            End Sub)
        RunAdministrator(script)
        Check(invalidShown, "lblInvalid shown after the failed test")
        Check(hq And Not store, "HQ told from store")
        AreEqual(TestDb.Password, TestDb.ReadValue(draleRex.BCRegKeyHQ, "Password"), "HQ password saved")
        AreEqual("STORE1", TestDb.ReadValue(draleRex.BCRegKeyRMS, "Database"), "store database saved")
    End Sub

    ''' <summary>The offline entry loads for a store, and Clear asks, then blanks it in the registry.</summary>
    Public Sub TestOfflineTabClears()
        TestDb.SaveConnection(draleRex.BCRegKeyRMS, "STORE1")
        TestDb.SaveConnection(draleRex.BCRegKeyRMSOffline, "STORE2")
        Dim loaded As String = Nothing
        Dim script As New UiScript
        script.OnForm(Of draleRex.BCAdministratorFrm)(
            Sub(f)
                loaded = Ctl(Of TextBox)(f, "txtDatabaseOffline").Text
                Ctl(Of TabControl)(f, "TabControl1").SelectedIndex = 1
                Ctl(Of Button)(f, "btnClearDatabaseOffline").PerformClick()
            End Sub) _
            .Answer("Clear the offline", DialogResult.Yes) _
            .OnForm(Of draleRex.BCAdministratorFrm)(Sub(f) f.Close())
        RunAdministrator(script)
        AreEqual("STORE2", loaded, "offline entry loaded")
        AreEqual("", TestDb.ReadValue(draleRex.BCRegKeyRMSOffline, "Database"), "offline database cleared")
        AreEqual("", TestDb.ReadValue(draleRex.BCRegKeyRMSOffline, "Username"), "offline user cleared")
        AreEqual("0", TestDb.ReadValue(draleRex.BCRegKeyRMSOffline, "Timeout"), "offline timeout")
    End Sub

    ''' <summary>
    ''' A program's Restore scripts (.EBC, encrypted) run batch by batch on GO lines; a file that
    ''' does not decrypt fails and is logged; the log shows in LogFrm; a single plain script runs;
    ''' a missing script is refused.
    ''' </summary>
    Public Sub TestSqlObjectsRunScripts()
        TestDb.SaveConnection(draleRex.BCRegKeyRMS, "STORE1")
        Registry.LocalMachine.DeleteSubKeyTree(draleRex.BCRegKeyRMSOffline, False)
        Dim program As String = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\Northwind Retail\TestProgram"
        Dim scripts As String = program & "\SQL\Default"
        If Directory.Exists(program) Then Directory.Delete(program, True)
        Directory.CreateDirectory(scripts)
        Dim ok As Boolean = True
        File.WriteAllText(scripts & "\1.EBC", draleRex.EncryptionClass.Encrypt("CREATE TABLE bcScriptOne (ID int)" & vbCrLf & "GO" & vbCrLf & "INSERT INTO bcScriptOne VALUES (1)" & vbCrLf & "go", ok))
        File.WriteAllText(scripts & "\2.EBC", draleRex.EncryptionClass.Encrypt("CREATE TABLE bcScriptTwo (ID int)", ok))
        File.WriteAllText(scripts & "\3.EBC", "not encrypted")
        Dim plain As String = Path.Combine(Path.GetTempPath(), "bcScriptThree.sql")
        File.WriteAllText(plain, "CREATE TABLE bcScriptThree (ID int)" & vbCrLf & "GO" & vbCrLf)
        Dim status As String = Nothing, log As String = Nothing, singleStatus As String = Nothing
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
                Ctl(Of Button)(f, "btnViewLog").PerformClick()
            End Sub) _
            .OnForm(Of draleRex.LogFrm)(
            Sub(f)
                log = Ctl(Of TextBox)(f, "txtLog").Text
                Ctl(Of Button)(f, "btnOK").PerformClick()
            End Sub) _
            .OnForm(Of draleRex.BCAdministratorFrm)(
            Sub(f)
                Ctl(Of RadioButton)(f, "rbSOSingleScript").Checked = True
                Ctl(Of TextBox)(f, "txtSOScriptFullPath").Text = plain & ".missing"
                Ctl(Of Button)(f, "btnExecute").PerformClick()
            End Sub) _
            .Answer("does not exist", DialogResult.OK) _
            .OnForm(Of draleRex.BCAdministratorFrm)(
            Sub(f)
                Ctl(Of TextBox)(f, "txtSOScriptFullPath").Text = plain
                Ctl(Of Button)(f, "btnExecute").PerformClick()
                singleStatus = Ctl(Of Label)(f, "lblStatus").Text
                f.Close()
            End Sub)
        RunAdministrator(script)
        AreEqual("2 of 3 scripts executed successfully.", status, "status")
        Check(log.Contains("1.EBC executed successfully") AndAlso log.Contains("2.EBC executed successfully") AndAlso Not log.Contains("3.EBC executed successfully"), "log: " & log)
        AreEqual(1, CInt(TestDb.Exec("STORE1", "SELECT COUNT(*) FROM bcScriptOne")), "first script's second batch")
        AreEqual(0, CInt(TestDb.Exec("STORE1", "SELECT COUNT(*) FROM bcScriptTwo")), "second script")
        AreEqual("Script executed successfully.", singleStatus, "single script")
        AreEqual(0, CInt(TestDb.Exec("STORE1", "SELECT COUNT(*) FROM bcScriptThree")), "single script ran")
    End Sub
End Module
