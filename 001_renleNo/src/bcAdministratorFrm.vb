' Lets an administrator pick where a program's database settings live (a store key with an
' optional backup connection, a headquarters key, or a key named after PName), edit and test those
' settings, run SQL script files against them, and edit a list of hook entries kept in numbered
' registry subkeys. A radio choice sets RegKeyApp and loads the stored values into the text boxes;
' each test builds a new DB from the boxes and, on success, writes them back under RegKeyApp.
' Because every test replaces the shared DB, SetRegistryKeyApp must run before a test, and scripts
' always run on the connection tested last. Script runs gather files into FilePaths, fileCount and
' FileLog, then hand each file to RunScript, which splits it into batches at GO lines. The hook
' list moves between the ListView, the registry and XML files.
Imports System.IO
Imports System.Xml
Imports Microsoft.Win32
Imports System.Management
Imports System.Data
Imports System.Data.SqlClient
Public Class BCAdministratorFrm

    ''' <summary>
    ''' Pages taken out of TabControl1, keyed by page name, so RestoreTab can put the same page
    ''' object back; created in Load and set to Nothing once a close goes ahead.
    ''' </summary>
    Private RemovedTabs As Dictionary(Of String, TabPage)
    Private Sub BCAdministratorFrm_Load( _
            ByVal sender As System.Object, _
            ByVal e As System.EventArgs _
    ) Handles MyBase.Load

        ' The comparison ignores case, so a PName of "bc administrator" also gives the plain
        ' title; any other name, such as "Pricing", gives "BC Administrator [Pricing]".
        If PName.ToUpper <> "BC ADMINISTRATOR" Then
            Me.Text = String.Format("BC Administrator [{0}]", PName)
        Else
            Me.Text = "BC Administrator"
        End If
        RemovedTabs = New Dictionary(Of String, TabPage)
        ' Tags must hold each page's starting index before any page is removed, since RestoreTab
        ' later reinserts pages at those stored positions.
        SetTabPageIndex()

        ''Remove Offline SQL Tab Page
        RemoveTab(tpDatabaseOffline.Name)

        ' Checking a radio fires its CheckedChanged handler, which sets RegKeyApp, loads the
        ' stored connection and tests it; for Store it also brings back the offline tab removed
        ' just above. If ProgramVersion matches none of the three cases, no radio is checked and
        ' no connection is loaded.
        Select Case ProgramVersion
            Case ProgramVersionEnum.StoreOperation
                rbStore.Checked = True
            Case ProgramVersionEnum.Headquarters
                rbHQ.Checked = True
            Case ProgramVersionEnum.Other
                rdOther.Checked = True
        End Select

        ' The program type can be switched only when the form runs as the administrator itself; in
        ' every other case it stays fixed to the value picked above.
        If PName.ToUpper <> "BC ADMINISTRATOR" Then
            Me.rbStore.Enabled = False
            Me.rbHQ.Enabled = False
            Me.rdOther.Enabled = False
        End If

        ' EnableOptions(1) clears every script source, and EnableOptions(2) then disables the
        ' program combo because rbSObcApps is still unchecked; checking rbSObcApps below fires its
        ' handler, which runs EnableOptions(2) again and enables the combo.
        FillComboBox()
        EnableOptions(1)
        EnableOptions(2)

        Me.rbSObcApps.Checked = True

        'Get Hooks
        Hooks = New HookTypeCls
        ' Hooks must exist before any hook is added, since llAdd_LinkClicked looks up hook types
        ' through Hooks.Find; RefreshHooks then fills lvHooks from the registry.
        RefreshHooks()

        ' This is only a warning: the form stays open and usable, and registry writes that need
        ' more rights fail later on their own.
        If UserIsInAdminRole = False Then
            MessageBox.Show( _
                My.Resources.Strings.Msg_Config_RequiresAdmin, _
                PName, _
                MessageBoxButtons.OK, _
                MessageBoxIcon.Exclamation _
            )
        End If

    End Sub
    Private Sub BCAdministratorFrm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Escape goes through btnExit so that it raises the same exit confirmation as the button
        ' does.
        If e.KeyCode = Keys.Escape Then
            Me.btnExit.PerformClick()
            Exit Sub
        End If
    End Sub
    
    Private Sub BCAdministratorFrm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' The hook list's columns are resized whenever the form changes size.
        Call AutoSizeColumns(lvHooks)
    End Sub
    ''' <summary>
    ''' Closing doubles as a save: every successful test calls PutConnectionInformation, so the
    ''' values in the text boxes are written under the key chosen here before the form goes away.
    ''' </summary>
    Private Sub BCAdministratorFrm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Dim Result As Boolean
        ' For Store the backup is tested first. TestConnectionOffline returns True when the backup
        ' fields are incomplete, so an unconfigured backup never holds up closing. Answering Yes
        ' lets the close go on with DialogResult Cancel; answering No keeps the form open.
        If rbStore.Checked = True Then
            Result = False
            Call SetRegistryKeyApp(False)
            Result = TestConnectionOffline(False)
            If Result = False Then
                If MessageBox.Show( _
                            My.Resources.Strings.Msg_Admin_AskContinueConnectionInvalid, _
                            Me.Text, _
                            MessageBoxButtons.YesNo, _
                            MessageBoxIcon.Question, _
                            MessageBoxDefaultButton.Button2 _
                        ) = Windows.Forms.DialogResult.Yes Then
                    Me.DialogResult = Windows.Forms.DialogResult.Cancel
                Else
                    e.Cancel = True
                End If
            End If
        End If

        ' The primary connection is tested for every program type, including Store after the
        ' backup check, with the same Yes-closes and No-stays choice.
        Result = False
        Call SetRegistryKeyApp(True)
        Result = TestConnection(False)
        If Result = False Then
            If MessageBox.Show( _
                        My.Resources.Strings.Msg_Admin_AskContinueConnectionInvalid, _
                        Me.Text, _
                        MessageBoxButtons.YesNo, _
                        MessageBoxIcon.Question, _
                        MessageBoxDefaultButton.Button2 _
                    ) = Windows.Forms.DialogResult.Yes Then
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Else
                e.Cancel = True
            End If
        End If

        ' DialogResult becomes OK only when no prompt has already set Cancel, so the caller can
        ' tell a normal close from one made with a connection that failed its test.
        If e.Cancel = False Then
            RemovedTabs = Nothing
            If Me.DialogResult = Windows.Forms.DialogResult.None Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If

    End Sub

    'This part will prevent tabRemove & tabRestore content out of order when accessing dictionary.
    Private Sub SetTabPageIndex()
        ' Each page's Tag is set to its current position; for example, a page at index 2 gets Tag
        ' 2, and RestoreTab later reinserts it at index 2.
        Dim t As TabPage
        Try
            For Each t In Me.TabControl1.TabPages
                t.Tag = Me.TabControl1.TabPages.IndexOfKey(t.Name)
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub RemoveTab(ByVal TabPageName As String)
        Try
            ' The "> 0" test leaves the first page (index 0) in place and ignores names not found
            ' (-1). Any stale entry with the same key is dropped first, because Dictionary.Add
            ' throws on a duplicate key.
            If Me.TabControl1.TabPages.IndexOfKey(TabPageName) > 0 Then
                If RemovedTabs.ContainsKey(TabPageName) Then
                    RemovedTabs.Remove(TabPageName)
                End If
                RemovedTabs.Add(TabPageName, Me.TabControl1.TabPages(TabPageName))
                Me.TabControl1.TabPages.RemoveByKey(TabPageName)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub RestoreTab(ByVal TabPageName As String)
        Try
            ' A page is restored only when it is absent from the control and was stored by
            ' RemoveTab. Its Tag, turned into a number by ValInt, gives the position where it is
            ' inserted.
            If Me.TabControl1.TabPages.IndexOfKey(TabPageName) < 0 Then
                If RemovedTabs.ContainsKey(TabPageName) Then
                    Me.TabControl1.TabPages.Insert(ValInt(RemovedTabs(TabPageName).Tag), RemovedTabs(TabPageName))
                    RemovedTabs.Remove(TabPageName)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' For Store, PrimaryConnection chooses between the main key and the offline key. HQ ignores
    ''' the flag. Any other choice builds the key from BCRegKey, PName and a trailing backslash.
    ''' </summary>
    Private Sub SetRegistryKeyApp(Optional ByVal PrimaryConnection As Boolean = True)
        If rbStore.Checked Then
            If PrimaryConnection Then
                RegKeyApp = BCRegKeyRMS
            Else
                RegKeyApp = BCRegKeyRMSOffline
            End If
        ElseIf rbHQ.Checked Then
            RegKeyApp = BCRegKeyHQ
        Else
            RegKeyApp = BCRegKey & PName & "\"
        End If
    End Sub
    ''' <summary>
    ''' A backup counts as configured only when server, database and user name are all filled in;
    ''' password and timeout are not required. TestConnectionOffline, btnClearDatabaseOffline and
    ''' btnExecute apply the same three-field rule.
    ''' </summary>
    Private Function IsUsingBackupConnection() As Boolean
        IsUsingBackupConnection = False
        If Me.txtServerOffline.Text <> String.Empty AndAlso Me.txtDatabaseOffline.Text <> String.Empty AndAlso Me.txtUserNameOffline.Text <> String.Empty Then
            IsUsingBackupConnection = True
        End If
    End Function

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        Dim PrimaryConnection As Boolean
        Dim OfflineConnection As Boolean
        If rbStore.Checked Then
            ' Opening the SQL objects tab in Store mode requires either the primary or the backup
            ' to connect. The backup is tested last, so when it is configured and reached, DB ends
            ' up holding the backup connection.
            If TabControl1.SelectedIndex = TabControl1.TabPages.IndexOfKey(tpSQLObjects.Name) Then
                PrimaryConnection = False
                OfflineConnection = False
                Call SetRegistryKeyApp(True)
                PrimaryConnection = TestConnection(False)
                If IsUsingBackupConnection() Then
                    Call SetRegistryKeyApp(False)
                    OfflineConnection = TestConnectionOffline(False)
                End If
                ' Only when both tests fail is the user warned and sent back to the first tab; a
                ' configured but unreachable backup is fine as long as the primary works.
                If PrimaryConnection = False And OfflineConnection = False Then
                    MessageBox.Show( _
                            My.Resources.Strings.Msg_Admin_Sql_ValidConnectionRequired, _
                            PName, _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Exclamation _
                    )
                    TabControl1.SelectedIndex = 0
                End If
            End If
        Else
            ' Outside Store mode the key is reset on every tab change. Only the primary connection
            ' decides whether the SQL objects tab may stay selected.
            Call SetRegistryKeyApp(True)
            If TabControl1.SelectedIndex = TabControl1.TabPages.IndexOfKey(tpSQLObjects.Name) Then
                If TestConnection(False) = False Then
                    MessageBox.Show( _
                        My.Resources.Strings.Msg_Admin_Sql_ValidConnectionRequired, _
                        PName, _
                        MessageBoxButtons.OK, _
                        MessageBoxIcon.Exclamation _
                    )
                    TabControl1.SelectedIndex = 0
                End If
            End If
        End If

    End Sub
    Private Sub llblAbout_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llblAbout.LinkClicked
        ' The link label's own text is passed to Process.Start, which opens it with the system's
        ' default handler.
        System.Diagnostics.Process.Start(llblAbout.Text)
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        If MessageBox.Show( _
                        My.Resources.Strings.Msg_Admin_AskExitProgram, _
                        Me.Text, _
                        MessageBoxButtons.YesNo, _
                        MessageBoxIcon.Question, _
                        MessageBoxDefaultButton.Button2 _
                    ) = Windows.Forms.DialogResult.Yes Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' The caller sets RegKeyApp just before this. The boxes are filled from DB.SQLObject once
    ''' GetConnectionInformation has read that key, and the quiet test that follows sets lblInvalid.
    ''' If the test succeeds, the same values are written back.
    ''' </summary>
    Private Sub LoadValues()
        GetConnectionInformation(RegKeyApp)
        txtServer.Text = DB.SQLObject.Server
        txtDatabase.Text = DB.SQLObject.Database
        txtUserName.Text = DB.SQLObject.Username
        txtPassword.Text = DB.SQLObject.Password
        txtTimeout.Text = DB.SQLObject.Timeout.ToString

        Call SetRegistryKeyApp(True)
        TestConnection(False)
    End Sub
    Private Function TestConnection(ByVal DisplayMessage As Boolean) As Boolean
        ' The result starts as True, and only a failed test or an exception clears it. When ValInt
        ' of the timeout box is 0, the timeout becomes 30; otherwise the parsed value is used.
        TestConnection = True
        Try
            DB = New SQLClass( _
                 New SQLParameters With { _
                    .Server = txtServer.Text, _
                    .Database = txtDatabase.Text, _
                    .Username = txtUserName.Text, _
                    .Password = txtPassword.Text, _
                    .Timeout = IIf(ValInt(Me.txtTimeout.Text) = 0, 30, ValInt(Me.txtTimeout.Text)) _
                    } _
                )
            ' On success the values are stored under RegKeyApp, and DB's connection gets its
            ' connection string, so RunScript later opens a connection with exactly these
            ' settings.
            If DB.TestConnection( _
                    txtServer.Text, _
                    txtDatabase.Text, _
                    txtUserName.Text, _
                    txtPassword.Text, _
                    DisplayMessage _
            ) Then
                Call PutConnectionInformation(RegKeyApp)
                DB.SQLConnection.ConnectionString = DB.SQLConnectionString
                If DisplayMessage Then
                    MessageBox.Show( _
                        My.Resources.Strings.Msg_Admin_Db_ConnectSuccess, _
                        Me.Text, _
                        MessageBoxButtons.OK, _
                        MessageBoxIcon.Information _
                    )
                End If
            Else
                TestConnection = False
            End If
        Catch ex As Exception
            TestConnection = False
            ' Exceptions are shown even in quiet mode (DisplayMessage False), so startup and
            ' closing can still pop up an error box.
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        ' The "invalid" label follows the final result, whether it came from a failed test or from
        ' an exception.
        lblInvalid.Visible = Not TestConnection
    End Function

    ''' <summary>
    ''' Store mode shows both connection tabs and loads the primary connection first, then the
    ''' offline one. LoadValues resets RegKeyApp to the primary key, so the offline key has to be
    ''' set again before LoadValuesOffline.
    ''' </summary>
    Private Sub rbStore_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbStore.CheckedChanged
        If rbStore.Checked Then

            'Add TabPage Offline SQL Tab
            RestoreTab(tpDatabaseOffline.Name)

            lblTabDatabase.Text = My.Resources.Strings.Msg_Admin_Db_SpecifyPOSDatabase
            RegKeyApp = BCRegKeyRMS
            LoadValues()
            ''Offline
            lblTabDatabaseOffline.Text = My.Resources.Strings.Msg_Admin_Db_SpecifyPOSDatabaseOffline
            RegKeyApp = BCRegKeyRMSOffline
            LoadValuesOffline()
        End If
    End Sub

    ''' <summary>
    ''' CheckedChanged fires on both the radio losing its check and the one gaining it, so only the
    ''' newly checked radio acts. HQ has no backup connection, so the offline tab is hidden.
    ''' </summary>
    Private Sub rbHQ_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbHQ.CheckedChanged
        If rbHQ.Checked Then

            'Remove TabPage Offline SQL Tab
            RemoveTab(tpDatabaseOffline.Name)

            lblTabDatabase.Text = My.Resources.Strings.Msg_Admin_Db_SpecifyHQDatabase
            RegKeyApp = BCRegKeyHQ
            LoadValues()
        End If
    End Sub
    ''' <summary>
    ''' Works like the HQ case, but uses a key built from PName.
    ''' </summary>
    Private Sub rdOther_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdOther.CheckedChanged
        If rdOther.Checked Then

            'Remove TabPage Offline SQL Tab
            RemoveTab(tpDatabaseOffline.Name)

            lblTabDatabase.Text = My.Resources.Strings.Msg_Admin_Db_SpecifyOtherDatabase
            RegKeyApp = BCRegKey & PName & "\"
            LoadValues()
        End If
    End Sub

    ''' <summary>
    ''' Selecting all text on focus lets a typed value replace the old one; the other connection
    ''' boxes, primary and offline, do the same.
    ''' </summary>
    Private Sub txtServer_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtServer.GotFocus
        txtServer.SelectAll()
    End Sub
    Private Sub txtDatabase_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDatabase.GotFocus
        txtDatabase.SelectAll()
    End Sub
    Private Sub txtUserName_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUserName.GotFocus
        txtUserName.SelectAll()
    End Sub
    Private Sub txtPassword_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPassword.GotFocus
        txtPassword.SelectAll()
    End Sub
    Private Sub txtTimeout_GotFocus(sender As Object, e As System.EventArgs) Handles txtTimeout.GotFocus
        txtTimeout.SelectAll()
    End Sub
    ''' <summary>
    ''' Unlike the quiet tests, this one shows a success message, as well as any failure message
    ''' that DB.TestConnection itself displays.
    ''' </summary>
    Private Sub btnTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTest.Click
        Call SetRegistryKeyApp(True)
        TestConnection(True)
    End Sub

    ''' <summary>
    ''' Mirrors LoadValues for the backup connection. The caller must have set RegKeyApp to the
    ''' offline key.
    ''' </summary>
    Private Sub LoadValuesOffline()
        GetConnectionInformation(RegKeyApp)
        txtServerOffline.Text = DB.SQLObject.Server
        txtDatabaseOffline.Text = DB.SQLObject.Database
        txtUserNameOffline.Text = DB.SQLObject.Username
        txtPasswordOffline.Text = DB.SQLObject.Password
        txtTimeoutOffline.Text = DB.SQLObject.Timeout.ToString

        Call SetRegistryKeyApp(False)
        TestConnectionOffline(False)
    End Sub
    Private Function TestConnectionOffline(ByVal DisplayMessage As Boolean) As Boolean
        TestConnectionOffline = True
        Try
            Dim ConnectionInfo As SQLParameters
            ConnectionInfo = New SQLParameters

            ' An incomplete backup counts as valid and is not tested. This early Return skips both
            ' the DB replacement and the label update at the end, so DB keeps its previous
            ' connection and lblInvalidOffline keeps its previous state.
            If txtServerOffline.Text = String.Empty OrElse txtDatabaseOffline.Text = String.Empty OrElse txtUserNameOffline.Text = String.Empty Then
                Return True
            End If

            ConnectionInfo.Server = txtServerOffline.Text
            ConnectionInfo.Database = txtDatabaseOffline.Text
            ConnectionInfo.Username = txtUserNameOffline.Text
            ConnectionInfo.Password = txtPasswordOffline.Text
            ' Same timeout rule as the primary connection: when ValInt gives 0, the timeout is 30.
            ConnectionInfo.Timeout = IIf(ValInt(Me.txtTimeoutOffline.Text) = 0, 30, ValInt(Me.txtTimeoutOffline.Text))
            DB = New SQLClass(ConnectionInfo)

            ' On success the values go under the offline key, and DB's connection string is set,
            ' so the next RunScript uses the backup.
            If DB.TestConnection( _
                    txtServerOffline.Text, _
                    txtDatabaseOffline.Text, _
                    txtUserNameOffline.Text, _
                    txtPasswordOffline.Text, _
                    DisplayMessage _
            ) Then
                Call PutConnectionInformation(RegKeyApp)
                DB.SQLConnection.ConnectionString = DB.SQLConnectionString
                If DisplayMessage Then
                    MessageBox.Show( _
                        My.Resources.Strings.Msg_Admin_Db_ConnectSuccess, _
                        Me.Text, _
                        MessageBoxButtons.OK, _
                        MessageBoxIcon.Information _
                    )
                End If
            Else
                TestConnectionOffline = False
            End If

        Catch ex As Exception
            TestConnectionOffline = False
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        lblInvalidOffline.Visible = Not TestConnectionOffline
    End Function
    Private Sub txtServerOffline_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtServerOffline.GotFocus
        txtServerOffline.SelectAll()
    End Sub
    Private Sub txtDatabaseOffline_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDatabaseOffline.GotFocus
        txtDatabaseOffline.SelectAll()
    End Sub
    Private Sub txtUserNameOffline_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUserNameOffline.GotFocus
        txtUserNameOffline.SelectAll()
    End Sub
    Private Sub txtPasswordOffline_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPasswordOffline.GotFocus
        txtPasswordOffline.SelectAll()
    End Sub
    Private Sub txtTimeoutOffline_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTimeoutOffline.GotFocus
        txtTimeoutOffline.SelectAll()
    End Sub
    Private Sub btnClearDatabaseOffline_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearDatabaseOffline.Click
        Try
            ' With no complete backup configured there is nothing to clear; Exit Try skips to the
            ' end of the handler.
            If txtServerOffline.Text = String.Empty OrElse txtDatabaseOffline.Text = String.Empty OrElse txtUserNameOffline.Text = String.Empty Then
                Exit Try
            End If

            If MessageBox.Show(My.Resources.Strings.Msg_Admin_Db_AskClearOfflineConfig, PName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                txtServerOffline.Text = String.Empty
                txtDatabaseOffline.Text = String.Empty
                txtUserNameOffline.Text = String.Empty
                txtPasswordOffline.Text = String.Empty
                txtTimeoutOffline.Text = String.Empty

                ' Blank values with a timeout of 0 are stored under the offline key. Later loads
                ' then find an incomplete backup, which the rest of the form treats as not in use.
                Dim ConnectionInfo As SQLParameters
                ConnectionInfo = New SQLParameters
                ConnectionInfo.Server = txtServerOffline.Text
                ConnectionInfo.Database = txtDatabaseOffline.Text
                ConnectionInfo.Username = txtUserNameOffline.Text
                ConnectionInfo.Password = txtPasswordOffline.Text
                ConnectionInfo.Timeout = 0

                Call SetRegistryKeyApp(False)
                Call PutConnectionInformation(RegKeyApp, ConnectionInfo)
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub btnTestOffline_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTestOffline.Click
        ' Testing from the button shows the outcome. Success also saves the backup settings.
        Call SetRegistryKeyApp(False)
        TestConnectionOffline(True)
    End Sub


    ''' <summary>
    ''' Number of files that GetFileCount has added to FilePaths since the last reset. ExecuteFiles
    ''' uses it as the progress-bar maximum and in the final status.
    ''' </summary>
    Private fileCount As Integer = 0
    Private fileExecuted As Integer = 0
    ''' <summary>
    ''' Full paths of the script files to run, in the order GetFileCount found them. Every caller
    ''' creates a new list before counting.
    ''' </summary>
    Private FilePaths As ArrayList
    ''' <summary>
    ''' Running text log shown by btnViewLog. It is filled while counting and while running, and
    ''' btnExecute joins the backup and primary runs into it.
    ''' </summary>
    Private FileLog As String = String.Empty
    ''' <summary>
    ''' Registry key that GetConnectionInformation and PutConnectionInformation use. It is set by
    ''' SetRegistryKeyApp or directly by the radio handlers.
    ''' </summary>
    Private RegKeyApp As String
    ''' <summary>
    ''' The folder-based runs search only for this pattern, and those files are always decrypted
    ''' before execution.
    ''' </summary>
    Private PatternEBC() As String = {"*.EBC"}
    Private PatternSQL() As String = {"*.SQL", "*.TAB", "*.UDF", "*.VIW", "*.PRC", "*.TRG"}
    ''' <summary>
    ''' Tells ExecuteScripts and ExecuteFiles which connection to name in the log. btnExecute sets
    ''' it just before each run.
    ''' </summary>
    Private tempConnectionIsPrimary As Boolean = True

    ''' <summary>
    ''' Fills the program combo with one entry per subfolder of a fixed folder under Program Files.
    ''' If that folder is missing or has no subfolders, the combo is left as it was.
    ''' </summary>
    Private Sub FillComboBox()
        Dim PathBCApps As String
        Dim bcApps As ArrayList
        Dim portalDirs() As String
        Dim dInfo As String
        Try
            PathBCApps = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ProgramFiles) & "\Northwind Retail"
            If Not Directory.Exists(PathBCApps) Then
                Exit Sub
            End If
            portalDirs = Directory.GetDirectories(PathBCApps)
            If portalDirs.Length = 0 Then
                Exit Sub
            End If

            bcApps = New ArrayList

            ComboSObcApps.Items.Clear()
            For Each dInfo In portalDirs
                ' Each entry gets the full folder path and the folder's own name from
                ' Path.GetFileName. The combo binds Title for display and Path as the value, and
                ' that value becomes the base for the \SQL\Default and \SQL\Update folders.
                bcApps.Add(New BCProgramClass(dInfo, Path.GetFileName(dInfo)))

            Next
            If portalDirs.Length > 0 Then
                'Set datasource
                ComboSObcApps.DataSource = bcApps
                ComboSObcApps.DisplayMember = "Title"
                ComboSObcApps.ValueMember = "Path"
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Sets the controls for one script source: 1 resets everything at startup, 2 is the program
    ''' combo, 3 is a chosen folder, and 4 is a single script file. Each mode clears the status and
    ''' progress. Modes 2 to 4 also clear FileLog and follow the current check state of their radio,
    ''' since handlers call them on both check and uncheck.
    ''' </summary>
    Private Sub EnableOptions(ByVal value As Integer)
        Try
            Select Case value
                Case 1 ' Disable options
                    lblStatus.Text = My.Resources.Strings.Msg_Admin_Sql_Status
                    ProgressBar1.Value = 0
                    rbSObcApps.Checked = False
                    ComboSObcApps.Enabled = False
                    rbSORestore.Checked = False
                    rbSOUpdate.Checked = False
                    rbSORestore.Enabled = False
                    rbSOUpdate.Enabled = False
                    rbSOSelectedFolder.Checked = False
                    txtSOSelectedPath.Enabled = False
                    btnSOSelectFolder.Enabled = False
                    rbSOSingleScript.Checked = False
                    txtSOScriptFullPath.Enabled = False
                    btnSOSelectScript.Enabled = False
                Case 2
                    lblStatus.Text = My.Resources.Strings.Msg_Admin_Sql_Status
                    ProgressBar1.Value = 0
                    ' Clears the program selection, so Restore or Update can be chosen only after
                    ' a program has been picked again.
                    ComboSObcApps.SelectedValue = String.Empty
                    ComboSObcApps.Enabled = rbSObcApps.Checked
                    rbSORestore.Checked = False
                    rbSOUpdate.Checked = False
                    rbSOUpdate.Enabled = rbSObcApps.Checked
                    rbSORestore.Enabled = rbSObcApps.Checked
                    FileLog = String.Empty

                Case 3
                    lblStatus.Text = My.Resources.Strings.Msg_Admin_Sql_Status
                    ProgressBar1.Value = 0
                    txtSOSelectedPath.Enabled = rbSOSelectedFolder.Checked
                    btnSOSelectFolder.Enabled = rbSOSelectedFolder.Checked
                    ComboSObcApps.Enabled = False
                    rbSOUpdate.Enabled = False
                    rbSORestore.Enabled = False
                    FileLog = String.Empty

                Case 4
                    lblStatus.Text = My.Resources.Strings.Msg_Admin_Sql_Status
                    ProgressBar1.Value = 0
                    txtSOScriptFullPath.Enabled = rbSOSingleScript.Checked
                    btnSOSelectScript.Enabled = rbSOSingleScript.Checked
                    ComboSObcApps.Enabled = False
                    rbSOUpdate.Enabled = False
                    rbSORestore.Enabled = False
                    FileLog = String.Empty

            End Select
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Walks the tree depth first: it descends into all subfolders before listing this folder's
    ''' files, so deeper files come first in FilePaths. For example, a root holding y.EBC with a
    ''' subfolder A holding x.EBC gives [A\x.EBC, y.EBC]. It adds to FilePaths, fileCount and
    ''' FileLog without resetting them, so callers must reset them first and must create FilePaths.
    ''' </summary>
    Private Sub GetFileCount(ByVal FileRoot As String, ByVal SearchPattern() As String)
        Dim d As String
        Dim dirs() As String = Directory.GetDirectories(FileRoot)
        Dim f() As String
        Dim i As Integer
        For Each d In dirs
            GetFileCount(d, SearchPattern)
        Next

        For i = 0 To SearchPattern.Length - 1
            f = Directory.GetFiles(FileRoot, SearchPattern(i))
            For Each d In f
                ' Each file found adds one timestamped line to the log, and each pattern adds one
                ' blank line after its files, even when it finds none.
                FileLog &= String.Format("- {0} {1}   {2}{3}", Date.Now.ToShortDateString, Date.Now.ToShortTimeString, d, vbCrLf)
                FilePaths.Add(d)
                fileCount += 1
            Next
            FileLog &= vbCrLf
        Next
    End Sub
    ''' <summary>
    ''' Only counts the files and updates the status; ExecuteScripts counts them again before
    ''' running anything. Restore uses the program's \SQL\Default folder, and anything else uses
    ''' \SQL\Update.
    ''' </summary>
    Private Sub GetFileCountFromCombo()
        Try
            Dim strPath As String = String.Empty
            If ComboSObcApps.SelectedValue IsNot Nothing Then
                If rbSORestore.Checked Then
                    strPath = CStr(ComboSObcApps.SelectedValue) & "\SQL\Default"
                Else
                    strPath = CStr(ComboSObcApps.SelectedValue) & "\SQL\Update"
                End If
                If Directory.Exists(strPath) Then
                    fileCount = 0
                    FilePaths = New ArrayList
                    FileLog = String.Empty
                    Call GetFileCount(strPath, PatternEBC)
                    lblStatus.Text = String.Format(My.Resources.Strings.Msg_Admin_Sql_XScriptsFound, fileCount)
                Else
                    lblStatus.Text = String.Format(My.Resources.Strings.Msg_Admin_Sql_DirectoryXNotExists, strPath)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' After a folder is picked, the .EBC files under it are counted and the total is shown.
    ''' Cancelling the dialog keeps the previous path and count.
    ''' </summary>
    Private Sub GetFileCountFromBrowseFolder()
        Try
            With fbDialog
                .Description = My.Resources.Strings.Msg_Admin_Sql_BrowseForFolder
                .ShowNewFolderButton = False
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    txtSOSelectedPath.Text = fbDialog.SelectedPath
                    fileCount = 0
                    FilePaths = New ArrayList
                    FileLog = String.Empty
                    Call GetFileCount(txtSOSelectedPath.Text, PatternEBC)
                    lblStatus.Text = String.Format(My.Resources.Strings.Msg_Admin_Sql_XObjectsFound, fileCount)
                End If
            End With
            fbDialog.Dispose()
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Runs every file in FilePaths on the current DB connection and writes a start line and a
    ''' result line for each into FileLog. It returns the outcome of the last file only, or False
    ''' when the list is empty. One failing file does not stop the files after it.
    ''' </summary>
    Private Function ExecuteFiles() As Boolean
        Dim fO As String
        Dim fileNumber As Integer = 0
        Dim successCount As Integer = 0
        Dim result As Boolean = False
        Dim RetMsg As String = String.Empty
        Try
            Me.Refresh()
            Me.Cursor = Cursors.WaitCursor
            ' FilePaths must exist before this runs; ExecuteScripts creates and fills it just
            ' beforehand.
            If FilePaths.Count > 0 Then
                If tempConnectionIsPrimary Then
                    FileLog &= My.Resources.Strings.Msg_Admin_Sql_UsingPrimaryConn & vbCrLf
                Else
                    FileLog &= My.Resources.Strings.Msg_Admin_Sql_UsingBackupConn & vbCrLf
                End If
                For Each fO In FilePaths
                    fileNumber += 1
                    FileLog &= String.Format(My.Resources.Strings.Msg_Admin_Sql_XFileBeingProcess, Date.Now.ToShortDateString, Date.Now.ToShortTimeString, Path.GetFileName(fO), vbCrLf)
                    lblStatus.Text = String.Format(My.Resources.Strings.Msg_Admin_Sql_ProcessingFileX, fileNumber.ToString)
                    lblStatus.Refresh()
                    Me.Refresh()
                    ' Files from a folder source are always decrypted before they run. When a file
                    ' fails, the line logged holds the error text that RunScript returned in
                    ' RetMsg.
                    result = RunScript(fO, RetMsg, True)
                    If result Then
                        successCount += 1
                        FileLog &= String.Format(My.Resources.Strings.Msg_Admin_Sql_XFileExecuteSuccess, Date.Now.ToShortDateString, Date.Now.ToShortTimeString, Path.GetFileName(fO), vbCrLf)
                    Else
                        FileLog &= String.Format("- {0} {1}   {2}{3}", Date.Now.ToShortDateString, Date.Now.ToShortTimeString, RetMsg, vbCrLf)
                    End If
                    ' The bar runs from 0 to fileCount; for example, the 3rd of 10 files shows
                    ' value 3 of 10.
                    ProgBar(fileNumber, fileCount)
                    ProgressBar1.Refresh()
                    Me.Refresh()
                Next
                lblStatus.Text = String.Format(My.Resources.Strings.Msg_Admin_Sql_StatusXofYExecuteSuccess, successCount, fileCount)
                lblStatus.Refresh()
                Me.Refresh()

            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Cursor = Cursors.Default
        End Try
        Return result
    End Function
    ''' <summary>
    ''' Values outside Mini..Maxi are ignored, so the visibility check below always shows the bar.
    ''' Maximum and Minimum are set before Value, so the new value fits the range.
    ''' </summary>
    Private Sub ProgBar(ByVal Vali As Integer, ByVal Maxi As Integer, _
   Optional ByVal Mini As Integer = 0)
        If Vali > Maxi Then Exit Sub
        If Vali < Mini Then Exit Sub
        If Vali >= Mini And Vali <= Maxi Then
            ProgressBar1.Visible = True
        Else
            ProgressBar1.Visible = False
        End If
        With ProgressBar1
            .Maximum = Maxi
            .Minimum = Mini
            .Value = Vali
        End With
    End Sub

    ''' <summary>
    ''' Works out the script source from the radios. A single file must exist and runs without
    ''' decryption; a folder must exist, its .EBC files are counted again, and they run after a
    ''' confirmation suited to the mode. If no source radio is checked, the path stays empty and the
    ''' missing-path message is shown.
    ''' </summary>
    Private Sub ExecuteScripts()
        Dim strPath As String
        Dim succeeded As Boolean
        Dim Msg As String
        Try
            strPath = String.Empty
            If rbSObcApps.Checked Then
                If rbSORestore.Checked Then
                    strPath = CStr(ComboSObcApps.SelectedValue) & "\SQL\Default"
                ElseIf rbSOUpdate.Checked Then
                    strPath = CStr(ComboSObcApps.SelectedValue) & "\SQL\Update"
                Else
                    MessageBox.Show( _
                                    My.Resources.Strings.Msg_Admin_Sql_SelectRestoreOrUpdate, _
                                    Me.Text, _
                                    MessageBoxButtons.OK, _
                                    MessageBoxIcon.Warning _
                    )
                    Exit Try
                End If
            ElseIf rbSOSelectedFolder.Checked Then
                strPath = txtSOSelectedPath.Text
            ElseIf rbSOSingleScript.Checked Then
                strPath = txtSOScriptFullPath.Text
            End If
            ' Existence is checked as a file for a single script and as a directory for every
            ' other source.
            If rbSOSingleScript.Checked Then
                If Not File.Exists(strPath) Then
                    MessageBox.Show( _
                        String.Format(My.Resources.Strings.Msg_Admin_Sql_FileXNotExists, strPath), _
                        Me.Text, _
                        MessageBoxButtons.OK, _
                        MessageBoxIcon.Error _
                    )
                    Exit Try
                End If
            ElseIf Not Directory.Exists(strPath) Then
                MessageBox.Show( _
                    String.Format(My.Resources.Strings.Msg_Admin_Sql_PathXNotExists, strPath), _
                    Me.Text, _
                    MessageBoxButtons.OK, _
                    MessageBoxIcon.Error _
                )
                Exit Try
            End If

            succeeded = True
            Msg = String.Empty

            ' Execute only single script file
            If rbSOSingleScript.Checked Then
                ' A single-script run starts a new log that names the connection in use; a folder
                ' run gets that line from ExecuteFiles.
                If tempConnectionIsPrimary Then
                    FileLog = My.Resources.Strings.Msg_Admin_Sql_UsingPrimaryConn & vbCrLf
                Else
                    FileLog = My.Resources.Strings.Msg_Admin_Sql_UsingBackupConn & vbCrLf
                End If
                FileLog &= String.Format(My.Resources.Strings.Msg_Admin_Sql_XFileBeingProcess, Date.Now.ToShortDateString, Date.Now.ToShortTimeString, Path.GetFileName(strPath), vbCrLf)
                lblStatus.Text = String.Format(My.Resources.Strings.Msg_Admin_Sql_ProcessingFileX, "1")
                lblStatus.Refresh()
                Me.Refresh()
                ' The single file is run as plain text, with no decryption.
                succeeded = RunScript(strPath, Msg, False)

                If succeeded Then
                    FileLog &= String.Format(My.Resources.Strings.Msg_Admin_Sql_XFileExecuteSuccess, Date.Now.ToShortDateString, Date.Now.ToShortTimeString, Path.GetFileName(strPath), vbCrLf)
                    lblStatus.Text = My.Resources.Strings.Msg_Admin_Sql_StatusScriptExecuteSucess
                Else
                    FileLog &= String.Format("- {0} {1}   {2}{3}", Date.Now.ToShortDateString, Date.Now.ToShortTimeString, Msg, vbCrLf)
                    lblStatus.Text = String.Format(My.Resources.Strings.Msg_Admin_Db_StatusCustomMessage, Msg)
                End If
                ' The bar is filled whether the script succeeded or not; the status text shows
                ' which.
                ProgressBar1.Value = ProgressBar1.Maximum
                ProgressBar1.Refresh()
                Me.Refresh()
                Exit Sub
            End If
            ' Counting again here makes the run match the folder's current contents, not the
            ' earlier count shown in the status.
            fileCount = 0
            FilePaths = New ArrayList
            FileLog = String.Empty

            GetFileCount(strPath, PatternEBC)
            ' When no .EBC files are found, the method ends with no message.
            If fileCount > 0 Then
                ' The counting lines are dropped, so the log holds only the run itself.
                FileLog = String.Empty
                If rbSObcApps.Checked Then
                    If rbSORestore.Checked Then
                        If MessageBox.Show(My.Resources.Strings.Msg_Admin_Sql_AskCreateRestoreSQL, Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                            ExecuteFiles()
                        End If
                    ElseIf rbSOUpdate.Checked Then
                        If MessageBox.Show(My.Resources.Strings.Msg_Admin_Sql_AskUpdateSQLInDb, Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                            ExecuteFiles()
                        End If
                    End If
                Else
                    If MessageBox.Show(My.Resources.Strings.Msg_Admin_Sql_AskExecuteSQLFolder, Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                        ExecuteFiles()
                    End If
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Runs one script file on DB's connection, which the last successful test configured. When
    ''' DoDecrypt is set, the whole file is decrypted first. Batches separated by GO lines run one
    ''' by one, and any error ends the run, returning False with the message in RtMsg.
    ''' </summary>
    Private Function RunScript(ByVal fName As String, ByRef RtMsg As String, ByVal DoDecrypt As Boolean) As Boolean

        Dim RdReader As IO.StreamReader = Nothing, sLine As String
        Dim fSrc As IO.FileInfo

        Dim rVal As Boolean = True
        Dim SrcSQL As String = String.Empty
        Dim oCmd As New SqlCommand, oConn As New SqlConnection

        Dim CloseReader As Boolean = False
        Dim objEncrypt As EncryptionClass

        Try

            ' The command uses DB's own connection object, which was configured by the last
            ' successful test.
            oConn = DB.SQLConnection

            If oConn.State = ConnectionState.Closed Then
                oConn.Open()
            End If

            ' Each batch may run for up to 600 seconds, since SqlCommand.CommandTimeout is in
            ' seconds.
            oCmd.CommandTimeout = 600

            oCmd.Connection = oConn

            fSrc = New IO.FileInfo(fName)
            RdReader = fSrc.OpenText()

            If DoDecrypt Then
                objEncrypt = New EncryptionClass
                Dim tempBool As Boolean
                Dim tempString As String
                Dim ms As MemoryStream
                tempBool = True
                ' Decrypt clears tempBool on failure. That turns into a CryptographicException,
                ' which the general catch below reports through RtMsg.
                tempString = objEncrypt.Decrypt(RdReader.ReadToEnd, tempBool)
                RdReader.Close()
                If Not tempBool Then Throw New Security.Cryptography.CryptographicException()
                ' The decrypted text is read back through ASCII bytes, so any non-ASCII character
                ' becomes '?' before it reaches SQL Server.
                ms = New MemoryStream(System.Text.Encoding.ASCII.GetBytes(tempString))
                RdReader = New StreamReader(ms)

            End If

            CloseReader = True
            ' A line whose trimmed, upper-cased text is exactly GO ends a batch; every other line
            ' is added with a line break. For example, "CREATE TABLE T (a int)", "go", "INSERT
            ' ..." gives two batches, but "GO 2" or "GO -- note" is sent as SQL.
            Do While RdReader.Peek > -1

                sLine = RdReader.ReadLine()

                If sLine.Trim.ToUpper <> "go".ToUpper Then
                    SrcSQL &= sLine & vbCrLf
                Else
                    ' Several GO lines in a row, or a GO at the start, never send an empty batch.
                    If SrcSQL <> String.Empty Then
                        ' Batches are not wrapped in a transaction here, so those run before a
                        ' failing batch stay applied.
                        ExeQry(SrcSQL, oCmd)

                        SrcSQL = String.Empty
                    End If
                End If

            Loop

            ' Runs the text after the last GO, or the whole file when it has no GO line.
            If SrcSQL <> String.Empty Then
                ExeQry(SrcSQL, oCmd)

                SrcSQL = String.Empty
            End If

            RdReader.Close()
            oConn.Close()

        Catch ex As SqlException
            ' Both catches put the error text in RtMsg, which the callers write to FileLog and the
            ' status line.
            RtMsg = ex.Message
            rVal = False
        Catch ex As Exception
            RtMsg = ex.Message
            rVal = False
        Finally
            ' CloseReader becomes True only once a reader exists, so this Close never meets
            ' Nothing; calling it again after the normal Close does no harm.
            If CloseReader Then
                RdReader.Close()
            End If
            ' Only the connection is closed, since it belongs to DB, while the command created
            ' here is disposed.
            If oConn.State = ConnectionState.Open Then
                oConn.Close()
            End If
            oCmd.Dispose()
        End Try

        Return rVal
    End Function
    Public Sub ExeQry(ByVal SQLSrc As String, ByRef SQLCmd As SqlCommand)
        ' An empty batch is skipped. The connection is reopened if it has closed, and
        ' ExecuteNonQuery errors pass up to RunScript.
        If SQLSrc = String.Empty Then Exit Sub

        If SQLCmd.Connection.State = ConnectionState.Closed Then
            SQLCmd.Connection.Open()
        End If

        With SQLCmd
            .CommandText = SQLSrc
            .ExecuteNonQuery()
        End With
    End Sub

    Private Sub rbSOBCApps_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbSObcApps.CheckedChanged
        ' Only the check, not the uncheck, switches to program mode. Mode 2 then clears the
        ' program selection and the restore and update choices.
        If rbSObcApps.Checked Then
            EnableOptions(2)
        End If
    End Sub
    Private Sub ComboSOBCApps_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboSObcApps.SelectedIndexChanged
        ' Picking another program clears Restore and Update, so the user must choose again, and
        ' that choice counts the right folder.
        If ComboSObcApps.SelectedValue IsNot Nothing Then
            rbSOUpdate.Enabled = True
            rbSORestore.Enabled = True
            rbSORestore.Checked = False
            rbSOUpdate.Checked = False
        End If
    End Sub
    Private Sub rbSORestore_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbSORestore.CheckedChanged
        ' Counting runs only when the radio becomes checked; switching from Update to Restore
        ' counts the Default folder instead.
        If rbSORestore.Checked Then
            GetFileCountFromCombo()
        End If
    End Sub
    Private Sub rbSOUpdate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbSOUpdate.CheckedChanged
        If rbSOUpdate.Checked Then
            GetFileCountFromCombo()
        End If
    End Sub
    Private Sub rbSOSelectedFolder_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbSOSelectedFolder.CheckedChanged
        ' Runs on both check and uncheck, so the folder controls follow this radio's state.
        EnableOptions(3)
    End Sub
    Private Sub rbSOSingleScript_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbSOSingleScript.CheckedChanged
        EnableOptions(4)
    End Sub
    Private Sub btnSOSelectFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSOSelectFolder.Click
        GetFileCountFromBrowseFolder()
    End Sub
    ''' <summary>
    ''' Only picks the file and resets the status; the file is checked for existence and run later
    ''' by ExecuteScripts, without decryption.
    ''' </summary>
    Private Sub btnSOSelectScript_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSOSelectScript.Click
        Try
            With ofDialog
                .Title = My.Resources.Strings.Msg_Admin_Sql_LookupSQLFile
                .Filter = "Query Files (*.sql;*.TAB;*.UDF;*.VIW;*.PRC;*.TRG)|*.sql;*.TAB;*.UDF;*.VIW;*.PRC;*.TRG|SQL Table Script file (*.TAB)|*.TAB|SQL User Defined Function Script file (*.UDF)|*.UDF|SQL View Script file (*.VIW)|*.VIW|SQL Stored Procedure Script file (*.PRC)|*.PRC|SQL Trigger Script file (*.TRG)|*.TRG"

                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    txtSOScriptFullPath.Text = ofDialog.FileName
                    lblStatus.Text = My.Resources.Strings.Msg_Admin_Sql_Status
                    ProgressBar1.Value = 0
                End If
            End With
            ofDialog.Dispose()
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Shows whatever FileLog holds at the time, in a modal window that is disposed when it closes.
    ''' </summary>
    Private Sub btnViewLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewLog.Click
        Dim frm As LogFrm
        frm = New LogFrm
        With frm
            .txtLog.Text = FileLog
            .ShowDialog()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Runs the chosen scripts twice in Store mode when a complete backup is configured and
    ''' reachable: first on the backup, then on the primary. Each test just before a run replaces
    ''' DB, so RunScript works on the connection that was just tested. A backup that fails its test
    ''' is skipped without a message.
    ''' </summary>
    Private Sub btnExecute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExecute.Click
        Dim ResultLog As String
        ' The logs of the earlier count and of each run that happens are gathered here and put
        ' back into FileLog at the end; a run that stops early leaves FileLog empty.
        ResultLog = FileLog
        FileLog = String.Empty
        ' Uses the same three-field rule as IsUsingBackupConnection, checked inline here.
        If rbStore.Checked AndAlso (txtServerOffline.Text <> String.Empty AndAlso txtDatabaseOffline.Text <> String.Empty AndAlso txtUserNameOffline.Text <> String.Empty) Then
            SetRegistryKeyApp(False)
            If TestConnectionOffline(False) Then
                tempConnectionIsPrimary = False
                ExecuteScripts()
                ResultLog &= FileLog
            End If
        End If
        SetRegistryKeyApp(True)
        ' The primary connection runs for every program type, after any backup run.
        If TestConnection(False) Then
            tempConnectionIsPrimary = True
            ExecuteScripts()
            ' A blank line separates the primary run's log from the backup run's.
            ResultLog &= vbCrLf & FileLog
        End If

        FileLog = ResultLog
    End Sub


    ''#########################################################################
    ''     Hooks
    '#########################################################################
    Private Sub MoveListViewItem(ByRef lv As ListView, ByVal moveUp As Boolean)
        ' Moves the first selected row up or down by swapping the text of each column with the
        ' neighbouring row's, not by moving the ListViewItem objects. For example, moving row 2 up
        ' swaps the texts of rows 1 and 2 and selects row 1. The callers make sure a row is
        ' selected.
        Dim itemText As String
        Dim iH As Integer
        Dim iC As Integer
        With lv
            iC = .SelectedItems(0).Index

            If moveUp Then
                ' The first row cannot move up, and the last row cannot move down.
                If iC = 0 Then Exit Sub
                For iH = 0 To (lvHooks.Items(iC).SubItems.Count - 1)
                    itemText = .Items(iC - 1).SubItems(iH).Text
                    .Items(iC - 1).SubItems(iH).Text = .Items(iC).SubItems(iH).Text
                    .Items(iC).SubItems(iH).Text = itemText
                Next
                .Items(iC - 1).Selected = True
                .Refresh()
                .Focus()
            Else
                If iC = .Items.Count - 1 Then Exit Sub
                For iH = 0 To (lvHooks.Items(iC).SubItems.Count - 1)
                    itemText = .Items(iC + 1).SubItems(iH).Text
                    .Items(iC + 1).SubItems(iH).Text = .Items(iC).SubItems(iH).Text
                    .Items(iC).SubItems(iH).Text = itemText
                Next
                .Items(iC + 1).Selected = True
                .Refresh()
                .Focus()
            End If

        End With
    End Sub
    ''' <summary>
    ''' Turns off all hook editing, including the tab page itself, when the registry layout is not
    ''' complete.
    ''' </summary>
    Private Sub DisableHooks()
        llAdd.Enabled = False
        llRemove.Enabled = False
        llClear.Enabled = False
        btnDown.Enabled = False
        btnUp.Enabled = False
        btnExportReg.Enabled = False
        btnImportReg.Enabled = False
        btnLoadReg.Enabled = False
        btnSaveReg.Enabled = False
        Me.TabControl1.TabPages(tpHooks.Name).Enabled = False
    End Sub
    ''' <summary>
    ''' Reads 30 numbered subkeys, read-only. Slots with an empty ObjectName are skipped, and each
    ''' filled slot adds a row with columns ObjectName, HookType, Parameter and Caption, the order
    ''' every other hook method uses.
    ''' </summary>
    Private Sub RefreshHooks()
        Me.lvHooks.Items.Clear()
        Dim suffix As String = String.Empty
        Dim lvHook As ListViewItem
        Dim regBaseKey As Microsoft.Win32.RegistryKey
        For iloop As Integer = 0 To 29
            ' Builds a three-digit suffix: 7 becomes "0007" and then "007", and 12 becomes "00012"
            ' and then "012".
            suffix = Microsoft.VisualBasic.Right("000" & iloop, 3)
            regBaseKey = Registry.LocalMachine.OpenSubKey(RMSHookRegKey & suffix)
            If regBaseKey IsNot Nothing Then
                If CNull(regBaseKey.GetValue("ObjectName")) <> "" Then
                    lvHook = New ListViewItem(CNull(regBaseKey.GetValue("ObjectName")), 0)
                    lvHook.SubItems.Add(CNull(regBaseKey.GetValue("HookType")))
                    lvHook.SubItems.Add(CNull(regBaseKey.GetValue("Parameter")))
                    lvHook.SubItems.Add(CNull(regBaseKey.GetValue("Caption")))
                    lvHooks.Items.Add(lvHook)
                End If
                regBaseKey.Close()
            Else
                ' A single missing slot leaves the list empty and turns off hook editing, even if
                ' earlier slots were read.
                Me.lvHooks.Items.Clear()
                DisableHooks()
                Exit Sub
            End If
            regBaseKey = Nothing
        Next
        Call AutoSizeColumns(lvHooks)
    End Sub
    ''' <summary>
    ''' Writes the list back only when the base key exists and can be written, and after the user
    ''' confirms. Count gets the number of rows. Slot i gets row i, and slots past the last row get
    ''' an empty name, with HookType and Parameter "0". Rows past the 30th have no slot, so they are
    ''' not written.
    ''' </summary>
    Private Sub SaveToRegistry()
        If SubKeyExist(Registry.LocalMachine, RMSHookRegKey) = False Then
            Exit Sub
        End If
        If SubKeyEditable(Registry.LocalMachine, RMSHookRegKey) = False Then
            MessageBox.Show( _
                My.Resources.Strings.Msg_Admin_Hook_AccessDeniedNoPriv, _
                Me.Text, _
                MessageBoxButtons.OK, _
                MessageBoxIcon.Error _
            )
            Exit Sub
        End If

        If MessageBox.Show( _
                    My.Resources.Strings.Msg_Admin_Hook_AskSaveConfig, _
                    Me.Text, _
                    MessageBoxButtons.YesNo, _
                    MessageBoxIcon.Question) = DialogResult.Yes Then

            Dim baseKey As Microsoft.Win32.RegistryKey = Nothing
            Try
                Dim suffix As String = String.Empty
                baseKey = Registry.LocalMachine.OpenSubKey(RMSHookRegKey, True)
                baseKey.SetValue("Count", CNull(lvHooks.Items.Count))
                baseKey.Close()
                baseKey = Nothing
                For iloop As Integer = 0 To 29
                    suffix = Microsoft.VisualBasic.Right("000" & iloop, 3)
                    baseKey = Registry.LocalMachine.OpenSubKey(RMSHookRegKey & suffix, True)
                    If baseKey IsNot Nothing Then
                        ' For example, with 3 rows, slots 000 to 002 receive the rows and slots
                        ' 003 to 029 are cleared. Description is always written empty.
                        If iloop <= lvHooks.Items.Count - 1 Then
                            baseKey.SetValue("Caption", lvHooks.Items(iloop).SubItems(3).Text)
                            baseKey.SetValue("Description", "")
                            baseKey.SetValue("HookType", lvHooks.Items(iloop).SubItems(1).Text)
                            baseKey.SetValue("ObjectName", lvHooks.Items(iloop).Text)
                            baseKey.SetValue("Parameter", lvHooks.Items(iloop).SubItems(2).Text)
                        Else
                            baseKey.SetValue("Caption", String.Empty)
                            baseKey.SetValue("Description", String.Empty)
                            baseKey.SetValue("HookType", "0")
                            baseKey.SetValue("ObjectName", String.Empty)
                            baseKey.SetValue("Parameter", "0")
                        End If
                    Else
                        ' When a slot is missing, the write stops; slots already written keep
                        ' their new values, and the list is cleared.
                        Me.lvHooks.Items.Clear()
                        MessageBox.Show( _
                                   My.Resources.Strings.Msg_Admin_Hook_ErrorReadinRegistry, _
                                   Me.Text, _
                                   MessageBoxButtons.OK, _
                                   MessageBoxIcon.Error _
                        )
                        Exit Sub
                    End If
                    If baseKey IsNot Nothing Then
                        baseKey.Close()
                    End If
                    baseKey = Nothing
                Next
            Catch ex As Exception
                MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                ' The key is closed in Finally too, for the case where SetValue throws while it is
                ' still open.
                If baseKey IsNot Nothing Then
                    Call baseKey.Close()
                End If
            End Try
            Exit Sub
        End If
    End Sub
    Private Sub llAdd_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llAdd.LinkClicked
        Dim newForm As HookConfFrm
        Dim nNode As ListViewItem
        Dim strClass As String
        Dim hook As HookTypeCls.HookType
        newForm = New HookConfFrm
        ' A selected row supplies the starting hook type (its type column is converted by ValInt),
        ' while the assembly and class boxes start empty.
        If lvHooks.SelectedItems.Count > 0 Then
            newForm.cbHookType.SelectedValue = ValInt(lvHooks.SelectedItems(0).SubItems(1).Text)
            newForm.txtDLL.Text = String.Empty
            newForm.txtClass.Text = String.Empty
        End If
        newForm.ShowDialog(Me)
        If newForm.DialogResult = Windows.Forms.DialogResult.OK Then
            ' The object name is the assembly and class, trimmed, lowercased and joined with a
            ' dot; for example, "MyHooks" and "Runner" give "myhooks.runner".
            strClass = newForm.txtDLL.Text.Trim.ToLower & "." & newForm.txtClass.Text.Trim.ToLower
            ' The type column comes from the HookType that Hooks.Find returns for the chosen
            ' value, as do the parameter and caption; the new row goes at the end of the list.
            hook = Hooks.Find(CType(newForm.cbHookType.SelectedValue, HookTypeCls.HookValue))

            nNode = New ListViewItem(strClass)

            nNode.SubItems.Add(CNull(hook.Value))
            nNode.SubItems.Add(CNull(hook.Parameter))
            nNode.SubItems.Add(hook.Caption)
            lvHooks.Items.Add(nNode)
        End If
        newForm.Dispose()
        Call AutoSizeColumns(lvHooks)
    End Sub
    Private Sub llClear_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llClear.LinkClicked
        lvHooks.Items.Clear()
        Call AutoSizeColumns(lvHooks)
    End Sub
    Private Sub llRemove_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llRemove.LinkClicked
        If lvHooks.SelectedItems.Count > 0 Then
            ' Rows are removed from the last selected one to the first, so each removal leaves the
            ' positions of the rows still to go unchanged.
            For iCnt As Integer = lvHooks.SelectedItems.Count - 1 To 0 Step -1
                lvHooks.SelectedItems(iCnt).Remove()
            Next
        End If
        Call AutoSizeColumns(lvHooks)
    End Sub
    Private Sub btnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.Click
        ' Moving needs both a non-empty list and a selected row, because MoveListViewItem reads
        ' SelectedItems(0).
        If lvHooks.Items.Count = 0 Or lvHooks.SelectedItems.Count = 0 Then Exit Sub
        MoveListViewItem(Me.lvHooks, True)
    End Sub
    Private Sub btnDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.Click
        If lvHooks.Items.Count = 0 Or lvHooks.SelectedItems.Count = 0 Then Exit Sub
        MoveListViewItem(Me.lvHooks, False)
    End Sub
    Private Sub btnLoadReg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadReg.Click
        RefreshHooks()
    End Sub
    Private Sub btnSaveReg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveReg.Click
        SaveToRegistry()
    End Sub
    Private Sub btnImportReg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImportReg.Click
        ' With rows already listed, Yes clears them, No keeps them and adds the imported rows
        ' after them, and Cancel stops. The default button is No.
        If lvHooks.Items.Count > 0 Then
            Select Case MessageBox.Show( _
                        My.Resources.Strings.Msg_Admin_Hook_AskClearCurrentItems, _
                        Me.Text, _
                        MessageBoxButtons.YesNoCancel, _
                        MessageBoxIcon.Question, _
                        MessageBoxDefaultButton.Button2 _
            )
                Case Windows.Forms.DialogResult.Yes
                    lvHooks.Items.Clear()
                Case Windows.Forms.DialogResult.Cancel
                    Exit Sub
            End Select
        End If
        If ODialog.ShowDialog(Me) <> DialogResult.OK Then
            Exit Sub
        End If
        If CNull(ODialog.FileName) = "" Then Exit Sub

        Dim filename As String = ODialog.FileName
        Dim ds As New DataSet("Hooks")
        Dim nodeRow As DataRow
        Try
            Dim settings As New XmlReaderSettings
            ' DTDs are refused and no resolver is set, so the file cannot pull in external content
            ' while it is read.
            settings.DtdProcessing = DtdProcessing.Prohibit
            settings.XmlResolver = Nothing
            Using reader As XmlReader = XmlReader.Create(filename, settings)
                ' ReadXml builds the tables from the file's shape: the Hook elements that export
                ' writes become the first table, with columns ObjectName, HookType, Parameter and
                ' Caption.
                ds.ReadXml(reader)
            End Using
            If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                ' If one of those columns is missing, reading it throws and the error is shown;
                ' rows added before the failure stay in the list.
                For Each nodeRow In ds.Tables(0).Rows
                    Dim nodeItem As New ListViewItem(CNull(nodeRow("ObjectName")), 0)
                    nodeItem.SubItems.Add(CNull(nodeRow("HookType")))
                    nodeItem.SubItems.Add(CNull(nodeRow("Parameter")))
                    nodeItem.SubItems.Add(CNull(nodeRow("Caption")))
                    lvHooks.Items.Add(nodeItem)
                Next
            End If
            Call AutoSizeColumns(Me.lvHooks)
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        Finally
            ds.Dispose()
        End Try
        MessageBox.Show( _
            My.Resources.Strings.Msg_Admin_Hook_ConfigImportSuccess, _
            Me.Text, _
            MessageBoxButtons.OK, _
            MessageBoxIcon.Information _
        )
    End Sub
    ''' <summary>
    ''' Writes the list as ASCII XML: a standalone declaration, two comments, and one Hook element
    ''' per row under a single root. Import can read this shape back. An empty list writes nothing.
    ''' </summary>
    Private Sub btnExportReg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExportReg.Click
        If lvHooks.Items.Count = 0 Then
            Exit Sub
        End If
        If SDialog.ShowDialog(Me) <> DialogResult.OK Then
            Exit Sub
        End If
        If CNull(SDialog.FileName) = "" Then Exit Sub

        Dim Filename As String = SDialog.FileName
        Dim xml As New XmlTextWriter(Filename, System.Text.Encoding.ASCII)
        Dim IndexLoop As Integer
        Try
            With xml
                .Formatting = Formatting.Indented
                .WriteStartDocument(True)
                .WriteComment("RMS Hook Configuration")
                .WriteComment("XML File for Import in BC Hook Register")
                .WriteStartElement("RMSHookConfiguration")
                ' Child elements follow the list's column order: object name, type, parameter and
                ' caption.
                For IndexLoop = 0 To lvHooks.Items.Count - 1
                    .WriteStartElement("Hook")
                    .WriteElementString("ObjectName", lvHooks.Items(IndexLoop).Text)
                    .WriteElementString("HookType", lvHooks.Items(IndexLoop).SubItems(1).Text)
                    .WriteElementString("Parameter", lvHooks.Items(IndexLoop).SubItems(2).Text)
                    .WriteElementString("Caption", lvHooks.Items(IndexLoop).SubItems(3).Text)
                    .WriteEndElement()
                Next
                .WriteEndElement()
                .WriteEndDocument()
                .Close()
            End With
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
        MessageBox.Show(My.Resources.Strings.Msg_Admin_Hook_ConfigExportSuccess, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub


End Class
