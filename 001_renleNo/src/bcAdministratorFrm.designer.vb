<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BCAdministratorFrm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BCAdministratorFrm))
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.tpDatabase = New System.Windows.Forms.TabPage
        Me.lblTabDatabase = New System.Windows.Forms.Label
        Me.rdOther = New System.Windows.Forms.RadioButton
        Me.lblInvalid = New System.Windows.Forms.Label
        Me.rbStore = New System.Windows.Forms.RadioButton
        Me.rbHQ = New System.Windows.Forms.RadioButton
        Me.btnTest = New System.Windows.Forms.Button
        Me.gbSQL = New System.Windows.Forms.GroupBox
        Me.lbTimeout = New System.Windows.Forms.Label
        Me.txtTimeout = New System.Windows.Forms.TextBox
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.txtUserName = New System.Windows.Forms.TextBox
        Me.txtDatabase = New System.Windows.Forms.TextBox
        Me.txtServer = New System.Windows.Forms.TextBox
        Me.lblDatabase = New System.Windows.Forms.Label
        Me.lblServer = New System.Windows.Forms.Label
        Me.lblPassword = New System.Windows.Forms.Label
        Me.lblUsername = New System.Windows.Forms.Label
        Me.lblTabDatabaseHeader = New System.Windows.Forms.Label
        Me.tpDatabaseOffline = New System.Windows.Forms.TabPage
        Me.btnClearDatabaseOffline = New System.Windows.Forms.Button
        Me.lblInvalidOffline = New System.Windows.Forms.Label
        Me.lblTabDatabaseOffline = New System.Windows.Forms.Label
        Me.btnTestOffline = New System.Windows.Forms.Button
        Me.gbSQLOffline = New System.Windows.Forms.GroupBox
        Me.lblTimeoutOffline = New System.Windows.Forms.Label
        Me.txtTimeoutOffline = New System.Windows.Forms.TextBox
        Me.txtPasswordOffline = New System.Windows.Forms.TextBox
        Me.txtUserNameOffline = New System.Windows.Forms.TextBox
        Me.txtDatabaseOffline = New System.Windows.Forms.TextBox
        Me.txtServerOffline = New System.Windows.Forms.TextBox
        Me.lblDatabaseOffline = New System.Windows.Forms.Label
        Me.lblServerOffline = New System.Windows.Forms.Label
        Me.lblPasswordOffline = New System.Windows.Forms.Label
        Me.lblUserNameOffline = New System.Windows.Forms.Label
        Me.lblTabDatabaseOfflineHeader = New System.Windows.Forms.Label
        Me.tpSQLObjects = New System.Windows.Forms.TabPage
        Me.btnExecute = New System.Windows.Forms.Button
        Me.btnViewLog = New System.Windows.Forms.Button
        Me.lblStatus = New System.Windows.Forms.Label
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.gpSQLObjects = New System.Windows.Forms.GroupBox
        Me.gbSQLObjectsSelectFolder = New System.Windows.Forms.GroupBox
        Me.rbSOUpdate = New System.Windows.Forms.RadioButton
        Me.rbSORestore = New System.Windows.Forms.RadioButton
        Me.btnSOSelectScript = New System.Windows.Forms.Button
        Me.btnSOSelectFolder = New System.Windows.Forms.Button
        Me.txtSOScriptFullPath = New System.Windows.Forms.TextBox
        Me.txtSOSelectedPath = New System.Windows.Forms.TextBox
        Me.ComboSObcApps = New System.Windows.Forms.ComboBox
        Me.rbSOSingleScript = New System.Windows.Forms.RadioButton
        Me.rbSOSelectedFolder = New System.Windows.Forms.RadioButton
        Me.rbSObcApps = New System.Windows.Forms.RadioButton
        Me.lblTabSQLObjectsHeader = New System.Windows.Forms.Label
        Me.tpHooks = New System.Windows.Forms.TabPage
        Me.btnExportReg = New System.Windows.Forms.Button
        Me.btnImportReg = New System.Windows.Forms.Button
        Me.btnLoadReg = New System.Windows.Forms.Button
        Me.btnSaveReg = New System.Windows.Forms.Button
        Me.llClear = New System.Windows.Forms.LinkLabel
        Me.llRemove = New System.Windows.Forms.LinkLabel
        Me.llAdd = New System.Windows.Forms.LinkLabel
        Me.btnUp = New System.Windows.Forms.Button
        Me.btnDown = New System.Windows.Forms.Button
        Me.lvHooks = New System.Windows.Forms.ListView
        Me.chObjectName = New System.Windows.Forms.ColumnHeader
        Me.chHookType = New System.Windows.Forms.ColumnHeader
        Me.chParameter = New System.Windows.Forms.ColumnHeader
        Me.chCaption = New System.Windows.Forms.ColumnHeader
        Me.lblTabHooksHeader = New System.Windows.Forms.Label
        Me.btnExit = New System.Windows.Forms.Button
        Me.ofDialog = New System.Windows.Forms.OpenFileDialog
        Me.fbDialog = New System.Windows.Forms.FolderBrowserDialog
        Me.ODialog = New System.Windows.Forms.OpenFileDialog
        Me.SDialog = New System.Windows.Forms.SaveFileDialog
        Me.llblAbout = New System.Windows.Forms.LinkLabel
        Me.TabControl1.SuspendLayout()
        Me.tpDatabase.SuspendLayout()
        Me.gbSQL.SuspendLayout()
        Me.tpDatabaseOffline.SuspendLayout()
        Me.gbSQLOffline.SuspendLayout()
        Me.tpSQLObjects.SuspendLayout()
        Me.gpSQLObjects.SuspendLayout()
        Me.gbSQLObjectsSelectFolder.SuspendLayout()
        Me.tpHooks.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tpDatabase)
        Me.TabControl1.Controls.Add(Me.tpDatabaseOffline)
        Me.TabControl1.Controls.Add(Me.tpSQLObjects)
        Me.TabControl1.Controls.Add(Me.tpHooks)
        Me.TabControl1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TabControl1.ItemSize = New System.Drawing.Size(84, 19)
        Me.TabControl1.Location = New System.Drawing.Point(5, 8)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(505, 387)
        Me.TabControl1.TabIndex = 1
        '
        'tpDatabase
        '
        Me.tpDatabase.Controls.Add(Me.lblTabDatabase)
        Me.tpDatabase.Controls.Add(Me.rdOther)
        Me.tpDatabase.Controls.Add(Me.lblInvalid)
        Me.tpDatabase.Controls.Add(Me.rbStore)
        Me.tpDatabase.Controls.Add(Me.rbHQ)
        Me.tpDatabase.Controls.Add(Me.btnTest)
        Me.tpDatabase.Controls.Add(Me.gbSQL)
        Me.tpDatabase.Controls.Add(Me.lblTabDatabaseHeader)
        Me.tpDatabase.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.tpDatabase.ImageIndex = 0
        Me.tpDatabase.Location = New System.Drawing.Point(4, 23)
        Me.tpDatabase.Name = "tpDatabase"
        Me.tpDatabase.Size = New System.Drawing.Size(497, 360)
        Me.tpDatabase.TabIndex = 0
        Me.tpDatabase.Text = "Database"
        Me.tpDatabase.UseVisualStyleBackColor = True
        '
        'lblTabDatabase
        '
        Me.lblTabDatabase.BackColor = System.Drawing.Color.Transparent
        Me.lblTabDatabase.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTabDatabase.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTabDatabase.Location = New System.Drawing.Point(15, 86)
        Me.lblTabDatabase.Name = "lblTabDatabase"
        Me.lblTabDatabase.Size = New System.Drawing.Size(209, 213)
        Me.lblTabDatabase.TabIndex = 1
        Me.lblTabDatabase.Text = "Specify the database accessed by Store Operations Manager and POS."
        '
        'rdOther
        '
        Me.rdOther.Location = New System.Drawing.Point(397, 86)
        Me.rdOther.Name = "rdOther"
        Me.rdOther.Size = New System.Drawing.Size(75, 16)
        Me.rdOther.TabIndex = 7
        Me.rdOther.Text = "Other"
        '
        'lblInvalid
        '
        Me.lblInvalid.ForeColor = System.Drawing.Color.Red
        Me.lblInvalid.Location = New System.Drawing.Point(15, 317)
        Me.lblInvalid.Name = "lblInvalid"
        Me.lblInvalid.Size = New System.Drawing.Size(358, 31)
        Me.lblInvalid.TabIndex = 6
        Me.lblInvalid.Text = "Connection is Invalid."
        Me.lblInvalid.Visible = False
        '
        'rbStore
        '
        Me.rbStore.Location = New System.Drawing.Point(316, 86)
        Me.rbStore.Name = "rbStore"
        Me.rbStore.Size = New System.Drawing.Size(75, 16)
        Me.rbStore.TabIndex = 3
        Me.rbStore.Text = "Store"
        '
        'rbHQ
        '
        Me.rbHQ.Location = New System.Drawing.Point(242, 86)
        Me.rbHQ.Name = "rbHQ"
        Me.rbHQ.Size = New System.Drawing.Size(75, 16)
        Me.rbHQ.TabIndex = 2
        Me.rbHQ.Text = "HQ"
        '
        'btnTest
        '
        Me.btnTest.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTest.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnTest.ImageIndex = 3
        Me.btnTest.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnTest.Location = New System.Drawing.Point(397, 317)
        Me.btnTest.Name = "btnTest"
        Me.btnTest.Size = New System.Drawing.Size(75, 23)
        Me.btnTest.TabIndex = 2
        Me.btnTest.Text = "&Test"
        '
        'gbSQL
        '
        Me.gbSQL.Controls.Add(Me.lbTimeout)
        Me.gbSQL.Controls.Add(Me.txtTimeout)
        Me.gbSQL.Controls.Add(Me.txtPassword)
        Me.gbSQL.Controls.Add(Me.txtUserName)
        Me.gbSQL.Controls.Add(Me.txtDatabase)
        Me.gbSQL.Controls.Add(Me.txtServer)
        Me.gbSQL.Controls.Add(Me.lblDatabase)
        Me.gbSQL.Controls.Add(Me.lblServer)
        Me.gbSQL.Controls.Add(Me.lblPassword)
        Me.gbSQL.Controls.Add(Me.lblUsername)
        Me.gbSQL.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbSQL.Location = New System.Drawing.Point(242, 99)
        Me.gbSQL.Name = "gbSQL"
        Me.gbSQL.Size = New System.Drawing.Size(230, 212)
        Me.gbSQL.TabIndex = 1
        Me.gbSQL.TabStop = False
        '
        'lbTimeout
        '
        Me.lbTimeout.BackColor = System.Drawing.Color.Transparent
        Me.lbTimeout.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTimeout.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbTimeout.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lbTimeout.Location = New System.Drawing.Point(133, 160)
        Me.lbTimeout.Name = "lbTimeout"
        Me.lbTimeout.Size = New System.Drawing.Size(90, 17)
        Me.lbTimeout.TabIndex = 9
        Me.lbTimeout.Text = "&Timeout :"
        '
        'txtTimeout
        '
        Me.txtTimeout.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTimeout.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.txtTimeout.Location = New System.Drawing.Point(133, 177)
        Me.txtTimeout.Name = "txtTimeout"
        Me.txtTimeout.Size = New System.Drawing.Size(90, 20)
        Me.txtTimeout.TabIndex = 7
        '
        'txtPassword
        '
        Me.txtPassword.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPassword.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.txtPassword.Location = New System.Drawing.Point(12, 177)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(119, 20)
        Me.txtPassword.TabIndex = 6
        '
        'txtUserName
        '
        Me.txtUserName.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUserName.Location = New System.Drawing.Point(12, 126)
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.Size = New System.Drawing.Size(211, 20)
        Me.txtUserName.TabIndex = 5
        '
        'txtDatabase
        '
        Me.txtDatabase.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDatabase.Location = New System.Drawing.Point(12, 79)
        Me.txtDatabase.Name = "txtDatabase"
        Me.txtDatabase.Size = New System.Drawing.Size(211, 20)
        Me.txtDatabase.TabIndex = 4
        '
        'txtServer
        '
        Me.txtServer.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtServer.Location = New System.Drawing.Point(12, 30)
        Me.txtServer.Name = "txtServer"
        Me.txtServer.Size = New System.Drawing.Size(211, 20)
        Me.txtServer.TabIndex = 3
        '
        'lblDatabase
        '
        Me.lblDatabase.BackColor = System.Drawing.Color.Transparent
        Me.lblDatabase.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDatabase.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDatabase.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblDatabase.Location = New System.Drawing.Point(12, 62)
        Me.lblDatabase.Name = "lblDatabase"
        Me.lblDatabase.Size = New System.Drawing.Size(211, 17)
        Me.lblDatabase.TabIndex = 2
        Me.lblDatabase.Text = "&Database :"
        '
        'lblServer
        '
        Me.lblServer.BackColor = System.Drawing.Color.Transparent
        Me.lblServer.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblServer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblServer.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblServer.Location = New System.Drawing.Point(12, 13)
        Me.lblServer.Name = "lblServer"
        Me.lblServer.Size = New System.Drawing.Size(211, 17)
        Me.lblServer.TabIndex = 0
        Me.lblServer.Text = "&Server :"
        '
        'lblPassword
        '
        Me.lblPassword.BackColor = System.Drawing.Color.Transparent
        Me.lblPassword.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPassword.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPassword.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblPassword.Location = New System.Drawing.Point(12, 160)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(119, 17)
        Me.lblPassword.TabIndex = 6
        Me.lblPassword.Text = "&Password :"
        '
        'lblUsername
        '
        Me.lblUsername.BackColor = System.Drawing.Color.Transparent
        Me.lblUsername.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUsername.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUsername.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblUsername.Location = New System.Drawing.Point(12, 110)
        Me.lblUsername.Name = "lblUsername"
        Me.lblUsername.Size = New System.Drawing.Size(211, 17)
        Me.lblUsername.TabIndex = 4
        Me.lblUsername.Text = "User&name :"
        '
        'lblTabDatabaseHeader
        '
        Me.lblTabDatabaseHeader.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTabDatabaseHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTabDatabaseHeader.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.lblTabDatabaseHeader.ForeColor = System.Drawing.Color.Black
        Me.lblTabDatabaseHeader.Image = My.Resources.Resources.SetupRibbon7
        Me.lblTabDatabaseHeader.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTabDatabaseHeader.Location = New System.Drawing.Point(0, 0)
        Me.lblTabDatabaseHeader.Name = "lblTabDatabaseHeader"
        Me.lblTabDatabaseHeader.Size = New System.Drawing.Size(497, 72)
        Me.lblTabDatabaseHeader.TabIndex = 0
        Me.lblTabDatabaseHeader.Text = " SQL Configuration"
        Me.lblTabDatabaseHeader.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblTabDatabaseHeader.UseMnemonic = False
        '
        'tpDatabaseOffline
        '
        Me.tpDatabaseOffline.Controls.Add(Me.btnClearDatabaseOffline)
        Me.tpDatabaseOffline.Controls.Add(Me.lblInvalidOffline)
        Me.tpDatabaseOffline.Controls.Add(Me.lblTabDatabaseOffline)
        Me.tpDatabaseOffline.Controls.Add(Me.btnTestOffline)
        Me.tpDatabaseOffline.Controls.Add(Me.gbSQLOffline)
        Me.tpDatabaseOffline.Controls.Add(Me.lblTabDatabaseOfflineHeader)
        Me.tpDatabaseOffline.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.tpDatabaseOffline.Location = New System.Drawing.Point(4, 23)
        Me.tpDatabaseOffline.Name = "tpDatabaseOffline"
        Me.tpDatabaseOffline.Size = New System.Drawing.Size(497, 360)
        Me.tpDatabaseOffline.TabIndex = 3
        Me.tpDatabaseOffline.Text = "Offline"
        Me.tpDatabaseOffline.UseVisualStyleBackColor = True
        '
        'btnClearDatabaseOffline
        '
        Me.btnClearDatabaseOffline.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.btnClearDatabaseOffline.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClearDatabaseOffline.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnClearDatabaseOffline.ImageIndex = 3
        Me.btnClearDatabaseOffline.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnClearDatabaseOffline.Location = New System.Drawing.Point(242, 317)
        Me.btnClearDatabaseOffline.Name = "btnClearDatabaseOffline"
        Me.btnClearDatabaseOffline.Size = New System.Drawing.Size(75, 23)
        Me.btnClearDatabaseOffline.TabIndex = 4
        Me.btnClearDatabaseOffline.Text = "C&lear"
        '
        'lblInvalidOffline
        '
        Me.lblInvalidOffline.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.lblInvalidOffline.ForeColor = System.Drawing.Color.Red
        Me.lblInvalidOffline.Location = New System.Drawing.Point(15, 317)
        Me.lblInvalidOffline.Name = "lblInvalidOffline"
        Me.lblInvalidOffline.Size = New System.Drawing.Size(209, 31)
        Me.lblInvalidOffline.TabIndex = 3
        Me.lblInvalidOffline.Text = "Connection is Invalid."
        Me.lblInvalidOffline.Visible = False
        '
        'lblTabDatabaseOffline
        '
        Me.lblTabDatabaseOffline.BackColor = System.Drawing.Color.Transparent
        Me.lblTabDatabaseOffline.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.lblTabDatabaseOffline.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTabDatabaseOffline.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTabDatabaseOffline.Location = New System.Drawing.Point(15, 86)
        Me.lblTabDatabaseOffline.Name = "lblTabDatabaseOffline"
        Me.lblTabDatabaseOffline.Size = New System.Drawing.Size(209, 213)
        Me.lblTabDatabaseOffline.TabIndex = 1
        Me.lblTabDatabaseOffline.Text = "Specify the database accessed by Store Operations Manager and POS when the main server is temporarily down or offline."
        '
        'btnTestOffline
        '
        Me.btnTestOffline.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.btnTestOffline.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTestOffline.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnTestOffline.ImageIndex = 3
        Me.btnTestOffline.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnTestOffline.Location = New System.Drawing.Point(397, 317)
        Me.btnTestOffline.Name = "btnTestOffline"
        Me.btnTestOffline.Size = New System.Drawing.Size(75, 23)
        Me.btnTestOffline.TabIndex = 5
        Me.btnTestOffline.Text = "&Test"
        '
        'gbSQLOffline
        '
        Me.gbSQLOffline.Controls.Add(Me.lblTimeoutOffline)
        Me.gbSQLOffline.Controls.Add(Me.txtTimeoutOffline)
        Me.gbSQLOffline.Controls.Add(Me.txtPasswordOffline)
        Me.gbSQLOffline.Controls.Add(Me.txtUserNameOffline)
        Me.gbSQLOffline.Controls.Add(Me.txtDatabaseOffline)
        Me.gbSQLOffline.Controls.Add(Me.txtServerOffline)
        Me.gbSQLOffline.Controls.Add(Me.lblDatabaseOffline)
        Me.gbSQLOffline.Controls.Add(Me.lblServerOffline)
        Me.gbSQLOffline.Controls.Add(Me.lblPasswordOffline)
        Me.gbSQLOffline.Controls.Add(Me.lblUserNameOffline)
        Me.gbSQLOffline.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.gbSQLOffline.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbSQLOffline.Location = New System.Drawing.Point(242, 86)
        Me.gbSQLOffline.Name = "gbSQLOffline"
        Me.gbSQLOffline.Size = New System.Drawing.Size(230, 225)
        Me.gbSQLOffline.TabIndex = 2
        Me.gbSQLOffline.TabStop = False
        '
        'lblTimeoutOffline
        '
        Me.lblTimeoutOffline.BackColor = System.Drawing.Color.Transparent
        Me.lblTimeoutOffline.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTimeoutOffline.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTimeoutOffline.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTimeoutOffline.Location = New System.Drawing.Point(133, 160)
        Me.lblTimeoutOffline.Name = "lblTimeoutOffline"
        Me.lblTimeoutOffline.Size = New System.Drawing.Size(90, 17)
        Me.lblTimeoutOffline.TabIndex = 8
        Me.lblTimeoutOffline.Text = "&Timeout :"
        '
        'txtTimeoutOffline
        '
        Me.txtTimeoutOffline.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTimeoutOffline.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.txtTimeoutOffline.Location = New System.Drawing.Point(133, 177)
        Me.txtTimeoutOffline.Name = "txtTimeoutOffline"
        Me.txtTimeoutOffline.Size = New System.Drawing.Size(90, 20)
        Me.txtTimeoutOffline.TabIndex = 9
        '
        'txtPasswordOffline
        '
        Me.txtPasswordOffline.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPasswordOffline.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.txtPasswordOffline.Location = New System.Drawing.Point(12, 177)
        Me.txtPasswordOffline.Name = "txtPasswordOffline"
        Me.txtPasswordOffline.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPasswordOffline.Size = New System.Drawing.Size(119, 20)
        Me.txtPasswordOffline.TabIndex = 7
        '
        'txtUserNameOffline
        '
        Me.txtUserNameOffline.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUserNameOffline.Location = New System.Drawing.Point(12, 126)
        Me.txtUserNameOffline.Name = "txtUserNameOffline"
        Me.txtUserNameOffline.Size = New System.Drawing.Size(211, 20)
        Me.txtUserNameOffline.TabIndex = 5
        '
        'txtDatabaseOffline
        '
        Me.txtDatabaseOffline.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDatabaseOffline.Location = New System.Drawing.Point(12, 79)
        Me.txtDatabaseOffline.Name = "txtDatabaseOffline"
        Me.txtDatabaseOffline.Size = New System.Drawing.Size(211, 20)
        Me.txtDatabaseOffline.TabIndex = 3
        '
        'txtServerOffline
        '
        Me.txtServerOffline.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtServerOffline.Location = New System.Drawing.Point(12, 30)
        Me.txtServerOffline.Name = "txtServerOffline"
        Me.txtServerOffline.Size = New System.Drawing.Size(211, 20)
        Me.txtServerOffline.TabIndex = 1
        '
        'lblDatabaseOffline
        '
        Me.lblDatabaseOffline.BackColor = System.Drawing.Color.Transparent
        Me.lblDatabaseOffline.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDatabaseOffline.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDatabaseOffline.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblDatabaseOffline.Location = New System.Drawing.Point(12, 62)
        Me.lblDatabaseOffline.Name = "lblDatabaseOffline"
        Me.lblDatabaseOffline.Size = New System.Drawing.Size(211, 17)
        Me.lblDatabaseOffline.TabIndex = 2
        Me.lblDatabaseOffline.Text = "&Database :"
        '
        'lblServerOffline
        '
        Me.lblServerOffline.BackColor = System.Drawing.Color.Transparent
        Me.lblServerOffline.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblServerOffline.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblServerOffline.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblServerOffline.Location = New System.Drawing.Point(12, 13)
        Me.lblServerOffline.Name = "lblServerOffline"
        Me.lblServerOffline.Size = New System.Drawing.Size(211, 17)
        Me.lblServerOffline.TabIndex = 0
        Me.lblServerOffline.Text = "&Server :"
        '
        'lblPasswordOffline
        '
        Me.lblPasswordOffline.BackColor = System.Drawing.Color.Transparent
        Me.lblPasswordOffline.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPasswordOffline.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPasswordOffline.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblPasswordOffline.Location = New System.Drawing.Point(12, 160)
        Me.lblPasswordOffline.Name = "lblPasswordOffline"
        Me.lblPasswordOffline.Size = New System.Drawing.Size(119, 17)
        Me.lblPasswordOffline.TabIndex = 6
        Me.lblPasswordOffline.Text = "&Password :"
        '
        'lblUserNameOffline
        '
        Me.lblUserNameOffline.BackColor = System.Drawing.Color.Transparent
        Me.lblUserNameOffline.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUserNameOffline.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUserNameOffline.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblUserNameOffline.Location = New System.Drawing.Point(12, 110)
        Me.lblUserNameOffline.Name = "lblUserNameOffline"
        Me.lblUserNameOffline.Size = New System.Drawing.Size(211, 17)
        Me.lblUserNameOffline.TabIndex = 4
        Me.lblUserNameOffline.Text = "User&name :"
        '
        'lblTabDatabaseOfflineHeader
        '
        Me.lblTabDatabaseOfflineHeader.BackColor = System.Drawing.Color.White
        Me.lblTabDatabaseOfflineHeader.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTabDatabaseOfflineHeader.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.lblTabDatabaseOfflineHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTabDatabaseOfflineHeader.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTabDatabaseOfflineHeader.ForeColor = System.Drawing.Color.Black
        Me.lblTabDatabaseOfflineHeader.Image = My.Resources.Resources.SetupRibbon7
        Me.lblTabDatabaseOfflineHeader.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTabDatabaseOfflineHeader.Location = New System.Drawing.Point(0, 0)
        Me.lblTabDatabaseOfflineHeader.Name = "lblTabDatabaseOfflineHeader"
        Me.lblTabDatabaseOfflineHeader.Size = New System.Drawing.Size(497, 72)
        Me.lblTabDatabaseOfflineHeader.TabIndex = 0
        Me.lblTabDatabaseOfflineHeader.Text = " SQL Configuration (Offline)"
        Me.lblTabDatabaseOfflineHeader.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblTabDatabaseOfflineHeader.UseMnemonic = False
        '
        'tpSQLObjects
        '
        Me.tpSQLObjects.Controls.Add(Me.btnExecute)
        Me.tpSQLObjects.Controls.Add(Me.btnViewLog)
        Me.tpSQLObjects.Controls.Add(Me.lblStatus)
        Me.tpSQLObjects.Controls.Add(Me.ProgressBar1)
        Me.tpSQLObjects.Controls.Add(Me.gpSQLObjects)
        Me.tpSQLObjects.Controls.Add(Me.lblTabSQLObjectsHeader)
        Me.tpSQLObjects.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.tpSQLObjects.ImageIndex = 1
        Me.tpSQLObjects.Location = New System.Drawing.Point(4, 23)
        Me.tpSQLObjects.Name = "tpSQLObjects"
        Me.tpSQLObjects.Size = New System.Drawing.Size(497, 360)
        Me.tpSQLObjects.TabIndex = 1
        Me.tpSQLObjects.Text = "SQL Objects"
        Me.tpSQLObjects.UseVisualStyleBackColor = True
        '
        'btnExecute
        '
        Me.btnExecute.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExecute.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnExecute.Location = New System.Drawing.Point(397, 316)
        Me.btnExecute.Name = "btnExecute"
        Me.btnExecute.Size = New System.Drawing.Size(75, 23)
        Me.btnExecute.TabIndex = 5
        Me.btnExecute.Text = "E&xecute"
        '
        'btnViewLog
        '
        Me.btnViewLog.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnViewLog.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnViewLog.Location = New System.Drawing.Point(316, 316)
        Me.btnViewLog.Name = "btnViewLog"
        Me.btnViewLog.Size = New System.Drawing.Size(75, 23)
        Me.btnViewLog.TabIndex = 4
        Me.btnViewLog.Text = "View &Log"
        '
        'lblStatus
        '
        Me.lblStatus.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.Location = New System.Drawing.Point(21, 313)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(284, 40)
        Me.lblStatus.TabIndex = 3
        Me.lblStatus.Text = "Status"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(22, 286)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(450, 24)
        Me.ProgressBar1.TabIndex = 2
        '
        'gpSQLObjects
        '
        Me.gpSQLObjects.Controls.Add(Me.gbSQLObjectsSelectFolder)
        Me.gpSQLObjects.Controls.Add(Me.btnSOSelectScript)
        Me.gpSQLObjects.Controls.Add(Me.btnSOSelectFolder)
        Me.gpSQLObjects.Controls.Add(Me.txtSOScriptFullPath)
        Me.gpSQLObjects.Controls.Add(Me.txtSOSelectedPath)
        Me.gpSQLObjects.Controls.Add(Me.ComboSObcApps)
        Me.gpSQLObjects.Controls.Add(Me.rbSOSingleScript)
        Me.gpSQLObjects.Controls.Add(Me.rbSOSelectedFolder)
        Me.gpSQLObjects.Controls.Add(Me.rbSObcApps)
        Me.gpSQLObjects.Location = New System.Drawing.Point(22, 84)
        Me.gpSQLObjects.Name = "gpSQLObjects"
        Me.gpSQLObjects.Size = New System.Drawing.Size(450, 196)
        Me.gpSQLObjects.TabIndex = 1
        Me.gpSQLObjects.TabStop = False
        Me.gpSQLObjects.Text = "Select program, directory or single file"
        '
        'gbSQLObjectsSelectFolder
        '
        Me.gbSQLObjectsSelectFolder.Controls.Add(Me.rbSOUpdate)
        Me.gbSQLObjectsSelectFolder.Controls.Add(Me.rbSORestore)
        Me.gbSQLObjectsSelectFolder.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbSQLObjectsSelectFolder.Location = New System.Drawing.Point(317, 19)
        Me.gbSQLObjectsSelectFolder.Name = "gbSQLObjectsSelectFolder"
        Me.gbSQLObjectsSelectFolder.Size = New System.Drawing.Size(118, 68)
        Me.gbSQLObjectsSelectFolder.TabIndex = 10
        Me.gbSQLObjectsSelectFolder.TabStop = False
        Me.gbSQLObjectsSelectFolder.Text = "Select Folder"
        '
        'rbSOUpdate
        '
        Me.rbSOUpdate.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbSOUpdate.Location = New System.Drawing.Point(16, 41)
        Me.rbSOUpdate.Name = "rbSOUpdate"
        Me.rbSOUpdate.Size = New System.Drawing.Size(86, 20)
        Me.rbSOUpdate.TabIndex = 3
        Me.rbSOUpdate.Text = "Update"
        '
        'rbSORestore
        '
        Me.rbSORestore.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbSORestore.Location = New System.Drawing.Point(16, 19)
        Me.rbSORestore.Name = "rbSORestore"
        Me.rbSORestore.Size = New System.Drawing.Size(86, 20)
        Me.rbSORestore.TabIndex = 2
        Me.rbSORestore.Text = "Restore"
        '
        'btnSOSelectScript
        '
        Me.btnSOSelectScript.Location = New System.Drawing.Point(395, 159)
        Me.btnSOSelectScript.Name = "btnSOSelectScript"
        Me.btnSOSelectScript.Size = New System.Drawing.Size(40, 20)
        Me.btnSOSelectScript.TabIndex = 9
        Me.btnSOSelectScript.Text = "..."
        '
        'btnSOSelectFolder
        '
        Me.btnSOSelectFolder.Location = New System.Drawing.Point(395, 106)
        Me.btnSOSelectFolder.Name = "btnSOSelectFolder"
        Me.btnSOSelectFolder.Size = New System.Drawing.Size(40, 20)
        Me.btnSOSelectFolder.TabIndex = 6
        Me.btnSOSelectFolder.Text = "..."
        '
        'txtSOScriptFullPath
        '
        Me.txtSOScriptFullPath.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSOScriptFullPath.Location = New System.Drawing.Point(40, 159)
        Me.txtSOScriptFullPath.Name = "txtSOScriptFullPath"
        Me.txtSOScriptFullPath.Size = New System.Drawing.Size(349, 20)
        Me.txtSOScriptFullPath.TabIndex = 8
        '
        'txtSOSelectedPath
        '
        Me.txtSOSelectedPath.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSOSelectedPath.Location = New System.Drawing.Point(40, 106)
        Me.txtSOSelectedPath.Name = "txtSOSelectedPath"
        Me.txtSOSelectedPath.Size = New System.Drawing.Size(349, 20)
        Me.txtSOSelectedPath.TabIndex = 5
        '
        'ComboSObcApps
        '
        Me.ComboSObcApps.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboSObcApps.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboSObcApps.Location = New System.Drawing.Point(40, 49)
        Me.ComboSObcApps.Name = "ComboSObcApps"
        Me.ComboSObcApps.Size = New System.Drawing.Size(271, 22)
        Me.ComboSObcApps.TabIndex = 1
        '
        'rbSOSingleScript
        '
        Me.rbSOSingleScript.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbSOSingleScript.Location = New System.Drawing.Point(23, 140)
        Me.rbSOSingleScript.Name = "rbSOSingleScript"
        Me.rbSOSingleScript.Size = New System.Drawing.Size(366, 17)
        Me.rbSOSingleScript.TabIndex = 7
        Me.rbSOSingleScript.Text = "Single &File - Full path to sql script:"
        '
        'rbSOSelectedFolder
        '
        Me.rbSOSelectedFolder.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbSOSelectedFolder.Location = New System.Drawing.Point(23, 87)
        Me.rbSOSelectedFolder.Name = "rbSOSelectedFolder"
        Me.rbSOSelectedFolder.Size = New System.Drawing.Size(366, 17)
        Me.rbSOSelectedFolder.TabIndex = 4
        Me.rbSOSelectedFolder.Text = "Multiple Files - &Directory with sql scripts:"
        '
        'rbSObcApps
        '
        Me.rbSObcApps.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbSObcApps.Location = New System.Drawing.Point(23, 28)
        Me.rbSObcApps.Name = "rbSObcApps"
        Me.rbSObcApps.Size = New System.Drawing.Size(288, 17)
        Me.rbSObcApps.TabIndex = 0
        Me.rbSObcApps.Text = "Select one of the following &programs:"
        '
        'lblTabSQLObjectsHeader
        '
        Me.lblTabSQLObjectsHeader.BackColor = System.Drawing.Color.White
        Me.lblTabSQLObjectsHeader.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTabSQLObjectsHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTabSQLObjectsHeader.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.lblTabSQLObjectsHeader.ForeColor = System.Drawing.Color.Black
        Me.lblTabSQLObjectsHeader.Image = My.Resources.Resources.SetupRibbon7
        Me.lblTabSQLObjectsHeader.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTabSQLObjectsHeader.Location = New System.Drawing.Point(0, 0)
        Me.lblTabSQLObjectsHeader.Name = "lblTabSQLObjectsHeader"
        Me.lblTabSQLObjectsHeader.Size = New System.Drawing.Size(497, 72)
        Me.lblTabSQLObjectsHeader.TabIndex = 0
        Me.lblTabSQLObjectsHeader.Text = " Create/Update SQL Objects"
        Me.lblTabSQLObjectsHeader.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblTabSQLObjectsHeader.UseMnemonic = False
        '
        'tpHooks
        '
        Me.tpHooks.Controls.Add(Me.btnExportReg)
        Me.tpHooks.Controls.Add(Me.btnImportReg)
        Me.tpHooks.Controls.Add(Me.btnLoadReg)
        Me.tpHooks.Controls.Add(Me.btnSaveReg)
        Me.tpHooks.Controls.Add(Me.llClear)
        Me.tpHooks.Controls.Add(Me.llRemove)
        Me.tpHooks.Controls.Add(Me.llAdd)
        Me.tpHooks.Controls.Add(Me.btnUp)
        Me.tpHooks.Controls.Add(Me.btnDown)
        Me.tpHooks.Controls.Add(Me.lvHooks)
        Me.tpHooks.Controls.Add(Me.lblTabHooksHeader)
        Me.tpHooks.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.tpHooks.ImageIndex = 2
        Me.tpHooks.Location = New System.Drawing.Point(4, 23)
        Me.tpHooks.Name = "tpHooks"
        Me.tpHooks.Size = New System.Drawing.Size(497, 360)
        Me.tpHooks.TabIndex = 2
        Me.tpHooks.Text = "Hooks"
        Me.tpHooks.UseVisualStyleBackColor = True
        '
        'btnExportReg
        '
        Me.btnExportReg.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExportReg.Location = New System.Drawing.Point(168, 317)
        Me.btnExportReg.Name = "btnExportReg"
        Me.btnExportReg.Size = New System.Drawing.Size(75, 23)
        Me.btnExportReg.TabIndex = 8
        Me.btnExportReg.Text = "&Export"
        '
        'btnImportReg
        '
        Me.btnImportReg.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnImportReg.Location = New System.Drawing.Point(87, 317)
        Me.btnImportReg.Name = "btnImportReg"
        Me.btnImportReg.Size = New System.Drawing.Size(75, 23)
        Me.btnImportReg.TabIndex = 7
        Me.btnImportReg.Text = "&Import"
        '
        'btnLoadReg
        '
        Me.btnLoadReg.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLoadReg.Location = New System.Drawing.Point(338, 317)
        Me.btnLoadReg.Name = "btnLoadReg"
        Me.btnLoadReg.Size = New System.Drawing.Size(75, 23)
        Me.btnLoadReg.TabIndex = 9
        Me.btnLoadReg.Text = "&Load"
        '
        'btnSaveReg
        '
        Me.btnSaveReg.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSaveReg.Location = New System.Drawing.Point(417, 317)
        Me.btnSaveReg.Name = "btnSaveReg"
        Me.btnSaveReg.Size = New System.Drawing.Size(75, 23)
        Me.btnSaveReg.TabIndex = 10
        Me.btnSaveReg.Text = "&Save"
        '
        'llClear
        '
        Me.llClear.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llClear.Location = New System.Drawing.Point(7, 127)
        Me.llClear.Name = "llClear"
        Me.llClear.Size = New System.Drawing.Size(75, 21)
        Me.llClear.TabIndex = 3
        Me.llClear.TabStop = True
        Me.llClear.Text = "Clear"
        '
        'llRemove
        '
        Me.llRemove.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llRemove.Location = New System.Drawing.Point(7, 106)
        Me.llRemove.Name = "llRemove"
        Me.llRemove.Size = New System.Drawing.Size(75, 21)
        Me.llRemove.TabIndex = 2
        Me.llRemove.TabStop = True
        Me.llRemove.Text = "Remove"
        '
        'llAdd
        '
        Me.llAdd.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llAdd.Location = New System.Drawing.Point(7, 85)
        Me.llAdd.Name = "llAdd"
        Me.llAdd.Size = New System.Drawing.Size(75, 21)
        Me.llAdd.TabIndex = 1
        Me.llAdd.TabStop = True
        Me.llAdd.Text = "Add New"
        '
        'btnUp
        '
        Me.btnUp.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUp.Location = New System.Drawing.Point(6, 259)
        Me.btnUp.Name = "btnUp"
        Me.btnUp.Size = New System.Drawing.Size(75, 23)
        Me.btnUp.TabIndex = 5
        Me.btnUp.Text = "&Up"
        '
        'btnDown
        '
        Me.btnDown.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDown.Location = New System.Drawing.Point(7, 288)
        Me.btnDown.Name = "btnDown"
        Me.btnDown.Size = New System.Drawing.Size(75, 23)
        Me.btnDown.TabIndex = 6
        Me.btnDown.Text = "&Down"
        '
        'lvHooks
        '
        Me.lvHooks.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chObjectName, Me.chHookType, Me.chParameter, Me.chCaption})
        Me.lvHooks.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvHooks.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvHooks.HideSelection = False
        Me.lvHooks.LabelWrap = False
        Me.lvHooks.Location = New System.Drawing.Point(87, 85)
        Me.lvHooks.MultiSelect = False
        Me.lvHooks.Name = "lvHooks"
        Me.lvHooks.Size = New System.Drawing.Size(405, 226)
        Me.lvHooks.TabIndex = 4
        Me.lvHooks.UseCompatibleStateImageBehavior = False
        Me.lvHooks.View = System.Windows.Forms.View.Details
        '
        'chObjectName
        '
        Me.chObjectName.Text = "Object Name"
        Me.chObjectName.Width = 154
        '
        'chHookType
        '
        Me.chHookType.Text = "Hook Type"
        Me.chHookType.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.chHookType.Width = 74
        '
        'chParameter
        '
        Me.chParameter.Text = "Parameter"
        Me.chParameter.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.chParameter.Width = 73
        '
        'chCaption
        '
        Me.chCaption.Text = "Caption"
        Me.chCaption.Width = 100
        '
        'lblTabHooksHeader
        '
        Me.lblTabHooksHeader.BackColor = System.Drawing.Color.White
        Me.lblTabHooksHeader.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTabHooksHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTabHooksHeader.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.lblTabHooksHeader.ForeColor = System.Drawing.Color.Black
        Me.lblTabHooksHeader.Image = My.Resources.Resources.SetupRibbon7
        Me.lblTabHooksHeader.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTabHooksHeader.Location = New System.Drawing.Point(0, 0)
        Me.lblTabHooksHeader.Name = "lblTabHooksHeader"
        Me.lblTabHooksHeader.Size = New System.Drawing.Size(497, 72)
        Me.lblTabHooksHeader.TabIndex = 0
        Me.lblTabHooksHeader.Text = " Register Hooks"
        Me.lblTabHooksHeader.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblTabHooksHeader.UseMnemonic = False
        '
        'btnExit
        '
        Me.btnExit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnExit.ImageIndex = 7
        Me.btnExit.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnExit.Location = New System.Drawing.Point(430, 402)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(75, 23)
        Me.btnExit.TabIndex = 2
        Me.btnExit.Text = "&Exit"
        '
        'ODialog
        '
        Me.ODialog.CheckFileExists = False
        Me.ODialog.DefaultExt = "XML"
        Me.ODialog.FileName = "RMSHooksConfiguration.XML"
        Me.ODialog.Filter = "XML files (*.XML)|*.XML|All files (*.*)|*.*"
        Me.ODialog.InitialDirectory = "My Documents"
        Me.ODialog.Title = "Select XML File to Import :"
        '
        'SDialog
        '
        Me.SDialog.DefaultExt = "XML"
        Me.SDialog.FileName = "RMSHooksConfiguration.XML"
        Me.SDialog.Filter = "XML files (*.XML)|*.XML|All files (*.*)|*.*"
        Me.SDialog.InitialDirectory = "My Documents"
        Me.SDialog.Title = "Select Filename to Export :"
        '
        'llblAbout
        '
        Me.llblAbout.AutoSize = True
        Me.llblAbout.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llblAbout.Location = New System.Drawing.Point(6, 406)
        Me.llblAbout.Name = "llblAbout"
        Me.llblAbout.Size = New System.Drawing.Size(149, 13)
        Me.llblAbout.TabIndex = 1
        Me.llblAbout.TabStop = True
        Me.llblAbout.Text = "http://www.posvendor.example/"
        '
        'BCAdministratorFrm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 13)
        Me.ClientSize = New System.Drawing.Size(517, 431)
        Me.Controls.Add(Me.llblAbout)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.TabControl1)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "BCAdministratorFrm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "BC Administrator"
        Me.TabControl1.ResumeLayout(False)
        Me.tpDatabase.ResumeLayout(False)
        Me.gbSQL.ResumeLayout(False)
        Me.gbSQL.PerformLayout()
        Me.tpDatabaseOffline.ResumeLayout(False)
        Me.gbSQLOffline.ResumeLayout(False)
        Me.gbSQLOffline.PerformLayout()
        Me.tpSQLObjects.ResumeLayout(False)
        Me.gpSQLObjects.ResumeLayout(False)
        Me.gpSQLObjects.PerformLayout()
        Me.gbSQLObjectsSelectFolder.ResumeLayout(False)
        Me.tpHooks.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents tpDatabase As System.Windows.Forms.TabPage
    Friend WithEvents tpSQLObjects As System.Windows.Forms.TabPage
    Friend WithEvents tpHooks As System.Windows.Forms.TabPage
    Friend WithEvents gbSQL As System.Windows.Forms.GroupBox
    Friend WithEvents lblDatabase As System.Windows.Forms.Label
    Friend WithEvents lblServer As System.Windows.Forms.Label
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents lblUsername As System.Windows.Forms.Label
    Friend WithEvents txtServer As System.Windows.Forms.TextBox
    Friend WithEvents btnTest As System.Windows.Forms.Button
    Friend WithEvents gpSQLObjects As System.Windows.Forms.GroupBox
    Friend WithEvents lblTabDatabase As System.Windows.Forms.Label
    Friend WithEvents rbSObcApps As System.Windows.Forms.RadioButton
    Friend WithEvents rbSOSelectedFolder As System.Windows.Forms.RadioButton
    Friend WithEvents rbSOSingleScript As System.Windows.Forms.RadioButton
    Friend WithEvents txtSOSelectedPath As System.Windows.Forms.TextBox
    Friend WithEvents txtSOScriptFullPath As System.Windows.Forms.TextBox
    Friend WithEvents btnSOSelectFolder As System.Windows.Forms.Button
    Friend WithEvents btnSOSelectScript As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents btnExecute As System.Windows.Forms.Button
    Friend WithEvents btnViewLog As System.Windows.Forms.Button
    Friend WithEvents rbSORestore As System.Windows.Forms.RadioButton
    Friend WithEvents rbSOUpdate As System.Windows.Forms.RadioButton
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtUserName As System.Windows.Forms.TextBox
    Friend WithEvents txtDatabase As System.Windows.Forms.TextBox
    Friend WithEvents lblTabDatabaseHeader As System.Windows.Forms.Label
    Friend WithEvents lblTabSQLObjectsHeader As System.Windows.Forms.Label
    Friend WithEvents lblTabHooksHeader As System.Windows.Forms.Label
    Friend WithEvents rbHQ As System.Windows.Forms.RadioButton
    Friend WithEvents rbStore As System.Windows.Forms.RadioButton
    Friend WithEvents ComboSObcApps As System.Windows.Forms.ComboBox
    Friend WithEvents ofDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents fbDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents gbSQLObjectsSelectFolder As System.Windows.Forms.GroupBox
    Friend WithEvents lvHooks As System.Windows.Forms.ListView
    Friend WithEvents chObjectName As System.Windows.Forms.ColumnHeader
    Friend WithEvents chHookType As System.Windows.Forms.ColumnHeader
    Friend WithEvents chParameter As System.Windows.Forms.ColumnHeader
    Friend WithEvents chCaption As System.Windows.Forms.ColumnHeader
    Friend WithEvents llClear As System.Windows.Forms.LinkLabel
    Friend WithEvents llRemove As System.Windows.Forms.LinkLabel
    Friend WithEvents llAdd As System.Windows.Forms.LinkLabel
    Friend WithEvents btnSaveReg As System.Windows.Forms.Button
    Friend WithEvents btnLoadReg As System.Windows.Forms.Button
    Friend WithEvents btnImportReg As System.Windows.Forms.Button
    Friend WithEvents btnExportReg As System.Windows.Forms.Button
    Friend WithEvents btnUp As System.Windows.Forms.Button
    Friend WithEvents btnDown As System.Windows.Forms.Button
    Friend WithEvents ODialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents lblInvalid As System.Windows.Forms.Label
    Friend WithEvents llblAbout As System.Windows.Forms.LinkLabel
    Friend WithEvents rdOther As System.Windows.Forms.RadioButton
    Friend WithEvents txtTimeout As System.Windows.Forms.TextBox
    Friend WithEvents tpDatabaseOffline As System.Windows.Forms.TabPage
    Friend WithEvents lblTabDatabaseOffline As System.Windows.Forms.Label
    Friend WithEvents btnTestOffline As System.Windows.Forms.Button
    Friend WithEvents gbSQLOffline As System.Windows.Forms.GroupBox
    Friend WithEvents lblTimeoutOffline As System.Windows.Forms.Label
    Friend WithEvents txtTimeoutOffline As System.Windows.Forms.TextBox
    Friend WithEvents txtPasswordOffline As System.Windows.Forms.TextBox
    Friend WithEvents txtUserNameOffline As System.Windows.Forms.TextBox
    Friend WithEvents txtDatabaseOffline As System.Windows.Forms.TextBox
    Friend WithEvents txtServerOffline As System.Windows.Forms.TextBox
    Friend WithEvents lblDatabaseOffline As System.Windows.Forms.Label
    Friend WithEvents lblServerOffline As System.Windows.Forms.Label
    Friend WithEvents lblPasswordOffline As System.Windows.Forms.Label
    Friend WithEvents lblUserNameOffline As System.Windows.Forms.Label
    Friend WithEvents lblTabDatabaseOfflineHeader As System.Windows.Forms.Label
    Friend WithEvents lblInvalidOffline As System.Windows.Forms.Label
    Friend WithEvents btnClearDatabaseOffline As System.Windows.Forms.Button
    Friend WithEvents lbTimeout As System.Windows.Forms.Label
End Class
