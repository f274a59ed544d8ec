<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ImportFrm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ImportFrm))
        Me.lblFileName = New System.Windows.Forms.Label()
        Me.txtFileName = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.btnSelectFile = New Janus.Windows.EditControls.UIButton()
        Me.btnNext = New Janus.Windows.EditControls.UIButton()
        Me.cbColumnDelimiter = New Janus.Windows.EditControls.UIComboBox()
        Me.lblDelimiter = New System.Windows.Forms.Label()
        Me.btnCancel = New Janus.Windows.EditControls.UIButton()
        Me.tabImport = New Janus.Windows.UI.Tab.UITab()
        Me.UiTabPage1 = New Janus.Windows.UI.Tab.UITabPage()
        Me.chkTruncateField = New Janus.Windows.EditControls.UICheckBox()
        Me.EditBox2 = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.btnLoadSettings = New Janus.Windows.EditControls.UIButton()
        Me.txtFileNameSettings = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.lblFileNameSettings = New System.Windows.Forms.Label()
        Me.UiTabPage2 = New Janus.Windows.UI.Tab.UITabPage()
        Me.btnRemove = New Janus.Windows.EditControls.UIButton()
        Me.btnAdd = New Janus.Windows.EditControls.UIButton()
        Me.EditBox1 = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.lnkRefresh = New System.Windows.Forms.LinkLabel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GridDatabase = New Janus.Windows.GridEX.GridEX()
        Me.GridMapping = New Janus.Windows.GridEX.GridEX()
        Me.chkSkipFirstLine = New Janus.Windows.EditControls.UICheckBox()
        Me.GridItems = New Janus.Windows.GridEX.GridEX()
        Me.UiTabPage3 = New Janus.Windows.UI.Tab.UITabPage()
        Me.txtFinish = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.btnBack = New Janus.Windows.EditControls.UIButton()
        Me.btnSave = New Janus.Windows.EditControls.UIButton()
        CType(Me.tabImport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabImport.SuspendLayout()
        Me.UiTabPage1.SuspendLayout()
        Me.UiTabPage2.SuspendLayout()
        CType(Me.GridDatabase, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridMapping, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridItems, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiTabPage3.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblFileName
        '
        Me.lblFileName.BackColor = System.Drawing.Color.Transparent
        Me.lblFileName.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFileName.Location = New System.Drawing.Point(34, 125)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(288, 14)
        Me.lblFileName.TabIndex = 3
        Me.lblFileName.Text = "Select the file to import :"
        '
        'txtFileName
        '
        Me.txtFileName.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFileName.Location = New System.Drawing.Point(34, 142)
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.Size = New System.Drawing.Size(288, 20)
        Me.txtFileName.TabIndex = 4
        Me.txtFileName.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2010
        '
        'btnSelectFile
        '
        Me.btnSelectFile.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSelectFile.Location = New System.Drawing.Point(328, 142)
        Me.btnSelectFile.Name = "btnSelectFile"
        Me.btnSelectFile.Size = New System.Drawing.Size(88, 20)
        Me.btnSelectFile.TabIndex = 5
        Me.btnSelectFile.Text = "Browse"
        Me.btnSelectFile.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'btnNext
        '
        Me.btnNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNext.Location = New System.Drawing.Point(329, 473)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(88, 23)
        Me.btnNext.TabIndex = 1
        Me.btnNext.Text = "Next"
        Me.btnNext.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'cbColumnDelimiter
        '
        Me.cbColumnDelimiter.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        Me.cbColumnDelimiter.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbColumnDelimiter.Location = New System.Drawing.Point(34, 195)
        Me.cbColumnDelimiter.Name = "cbColumnDelimiter"
        Me.cbColumnDelimiter.Size = New System.Drawing.Size(144, 20)
        Me.cbColumnDelimiter.TabIndex = 7
        Me.cbColumnDelimiter.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'lblDelimiter
        '
        Me.lblDelimiter.BackColor = System.Drawing.Color.Transparent
        Me.lblDelimiter.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDelimiter.Location = New System.Drawing.Point(34, 178)
        Me.lblDelimiter.Name = "lblDelimiter"
        Me.lblDelimiter.Size = New System.Drawing.Size(144, 14)
        Me.lblDelimiter.TabIndex = 6
        Me.lblDelimiter.Text = "Delimiter :"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(423, 473)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(88, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'tabImport
        '
        Me.tabImport.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabImport.BackColor = System.Drawing.Color.Transparent
        Me.tabImport.FirstTabOffset = 3
        Me.tabImport.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabImport.Location = New System.Drawing.Point(0, 0)
        Me.tabImport.Name = "tabImport"
        Me.tabImport.Size = New System.Drawing.Size(526, 467)
        Me.tabImport.TabIndex = 0
        Me.tabImport.TabPages.AddRange(New Janus.Windows.UI.Tab.UITabPage() {Me.UiTabPage1, Me.UiTabPage2, Me.UiTabPage3})
        Me.tabImport.VisualStyle = Janus.Windows.UI.Tab.TabVisualStyle.Office2007
        '
        'UiTabPage1
        '
        Me.UiTabPage1.Controls.Add(Me.chkTruncateField)
        Me.UiTabPage1.Controls.Add(Me.EditBox2)
        Me.UiTabPage1.Controls.Add(Me.btnLoadSettings)
        Me.UiTabPage1.Controls.Add(Me.txtFileNameSettings)
        Me.UiTabPage1.Controls.Add(Me.lblFileNameSettings)
        Me.UiTabPage1.Controls.Add(Me.lblFileName)
        Me.UiTabPage1.Controls.Add(Me.lblDelimiter)
        Me.UiTabPage1.Controls.Add(Me.txtFileName)
        Me.UiTabPage1.Controls.Add(Me.btnSelectFile)
        Me.UiTabPage1.Controls.Add(Me.cbColumnDelimiter)
        Me.UiTabPage1.Key = "FileOptions"
        Me.UiTabPage1.Location = New System.Drawing.Point(1, 22)
        Me.UiTabPage1.Name = "UiTabPage1"
        Me.UiTabPage1.Size = New System.Drawing.Size(524, 444)
        Me.UiTabPage1.TabStop = True
        Me.UiTabPage1.Text = "File Options"
        '
        'chkTruncateField
        '
        Me.chkTruncateField.BackColor = System.Drawing.Color.Transparent
        Me.chkTruncateField.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTruncateField.Location = New System.Drawing.Point(34, 221)
        Me.chkTruncateField.Name = "chkTruncateField"
        Me.chkTruncateField.Size = New System.Drawing.Size(419, 34)
        Me.chkTruncateField.TabIndex = 10
        Me.chkTruncateField.Text = "Truncate fields that exceed maximum number of characters."
        Me.chkTruncateField.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'EditBox2
        '
        Me.EditBox2.BorderStyle = Janus.Windows.GridEX.BorderStyle.FixedSingle
        Me.EditBox2.ButtonEnabled = False
        Me.EditBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.EditBox2.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EditBox2.HoverMode = Janus.Windows.GridEX.HoverMode.WithinControl
        Me.EditBox2.Image = CType(resources.GetObject("EditBox2.Image"), System.Drawing.Image)
        Me.EditBox2.Location = New System.Drawing.Point(0, 0)
        Me.EditBox2.Name = "EditBox2"
        Me.EditBox2.ReadOnly = True
        Me.EditBox2.Size = New System.Drawing.Size(524, 38)
        Me.EditBox2.TabIndex = 9
        Me.EditBox2.TabStop = False
        Me.EditBox2.Text = " File Options"
        Me.EditBox2.TextAlignment = Janus.Windows.GridEX.TextAlignment.Far
        Me.EditBox2.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'btnLoadSettings
        '
        Me.btnLoadSettings.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLoadSettings.Location = New System.Drawing.Point(328, 88)
        Me.btnLoadSettings.Name = "btnLoadSettings"
        Me.btnLoadSettings.Size = New System.Drawing.Size(88, 20)
        Me.btnLoadSettings.TabIndex = 2
        Me.btnLoadSettings.Text = "Browse"
        Me.btnLoadSettings.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'txtFileNameSettings
        '
        Me.txtFileNameSettings.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFileNameSettings.Location = New System.Drawing.Point(34, 88)
        Me.txtFileNameSettings.Name = "txtFileNameSettings"
        Me.txtFileNameSettings.Size = New System.Drawing.Size(288, 20)
        Me.txtFileNameSettings.TabIndex = 1
        Me.txtFileNameSettings.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2010
        '
        'lblFileNameSettings
        '
        Me.lblFileNameSettings.BackColor = System.Drawing.Color.Transparent
        Me.lblFileNameSettings.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFileNameSettings.Location = New System.Drawing.Point(34, 71)
        Me.lblFileNameSettings.Name = "lblFileNameSettings"
        Me.lblFileNameSettings.Size = New System.Drawing.Size(288, 14)
        Me.lblFileNameSettings.TabIndex = 0
        Me.lblFileNameSettings.Text = "Select the file to use as a layout :"
        '
        'UiTabPage2
        '
        Me.UiTabPage2.Controls.Add(Me.btnRemove)
        Me.UiTabPage2.Controls.Add(Me.btnAdd)
        Me.UiTabPage2.Controls.Add(Me.EditBox1)
        Me.UiTabPage2.Controls.Add(Me.lnkRefresh)
        Me.UiTabPage2.Controls.Add(Me.Label3)
        Me.UiTabPage2.Controls.Add(Me.Label2)
        Me.UiTabPage2.Controls.Add(Me.GridDatabase)
        Me.UiTabPage2.Controls.Add(Me.GridMapping)
        Me.UiTabPage2.Controls.Add(Me.chkSkipFirstLine)
        Me.UiTabPage2.Controls.Add(Me.GridItems)
        Me.UiTabPage2.Key = "Preview"
        Me.UiTabPage2.Location = New System.Drawing.Point(1, 22)
        Me.UiTabPage2.Name = "UiTabPage2"
        Me.UiTabPage2.Size = New System.Drawing.Size(524, 444)
        Me.UiTabPage2.TabStop = True
        Me.UiTabPage2.Text = "Field Mapping"
        '
        'btnRemove
        '
        Me.btnRemove.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRemove.Location = New System.Drawing.Point(202, 100)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(88, 23)
        Me.btnRemove.TabIndex = 4
        Me.btnRemove.Text = "<- &Remove"
        Me.btnRemove.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'btnAdd
        '
        Me.btnAdd.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAdd.Location = New System.Drawing.Point(202, 68)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(88, 23)
        Me.btnAdd.TabIndex = 3
        Me.btnAdd.Text = "&Add ->"
        Me.btnAdd.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'EditBox1
        '
        Me.EditBox1.BorderStyle = Janus.Windows.GridEX.BorderStyle.FixedSingle
        Me.EditBox1.ButtonEnabled = False
        Me.EditBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.EditBox1.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EditBox1.HoverMode = Janus.Windows.GridEX.HoverMode.WithinControl
        Me.EditBox1.Image = CType(resources.GetObject("EditBox1.Image"), System.Drawing.Image)
        Me.EditBox1.Location = New System.Drawing.Point(0, 0)
        Me.EditBox1.Name = "EditBox1"
        Me.EditBox1.ReadOnly = True
        Me.EditBox1.Size = New System.Drawing.Size(524, 38)
        Me.EditBox1.TabIndex = 0
        Me.EditBox1.TabStop = False
        Me.EditBox1.Text = " Preview data import"
        Me.EditBox1.TextAlignment = Janus.Windows.GridEX.TextAlignment.Far
        Me.EditBox1.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'lnkRefresh
        '
        Me.lnkRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkRefresh.BackColor = System.Drawing.Color.Transparent
        Me.lnkRefresh.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkRefresh.Location = New System.Drawing.Point(407, 276)
        Me.lnkRefresh.Name = "lnkRefresh"
        Me.lnkRefresh.Size = New System.Drawing.Size(107, 14)
        Me.lnkRefresh.TabIndex = 8
        Me.lnkRefresh.TabStop = True
        Me.lnkRefresh.Text = "Refresh"
        Me.lnkRefresh.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(10, 50)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(205, 14)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Database Fields :"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(296, 50)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(218, 14)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Mapped Fields :"
        '
        'GridDatabase
        '
        Me.GridDatabase.AllowColumnDrag = False
        Me.GridDatabase.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.False
        Me.GridDatabase.AutomaticSort = False
        Me.GridDatabase.ColumnAutoResize = True
        Me.GridDatabase.ColumnAutoSizeMode = Janus.Windows.GridEX.ColumnAutoSizeMode.DataCellsWithHeaders
        Me.GridDatabase.FocusStyle = Janus.Windows.GridEX.FocusStyle.None
        Me.GridDatabase.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridDatabase.GridLines = Janus.Windows.GridEX.GridLines.Vertical
        Me.GridDatabase.GridLineStyle = Janus.Windows.GridEX.GridLineStyle.Dotted
        Me.GridDatabase.GroupByBoxVisible = False
        Me.GridDatabase.HeaderFormatStyle.FontBold = Janus.Windows.GridEX.TriState.False
        Me.GridDatabase.HideSelection = Janus.Windows.GridEX.HideSelection.InactiveNotEditableCell
        Me.GridDatabase.IncrementalSearchMode = Janus.Windows.GridEX.IncrementalSearchMode.None
        Me.GridDatabase.Location = New System.Drawing.Point(10, 67)
        Me.GridDatabase.Name = "GridDatabase"
        Me.GridDatabase.Size = New System.Drawing.Size(186, 201)
        Me.GridDatabase.TabIndex = 2
        Me.GridDatabase.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.ControlNavigation
        Me.GridDatabase.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2010
        '
        'GridMapping
        '
        Me.GridMapping.AllowColumnDrag = False
        Me.GridMapping.AllowDrop = True
        Me.GridMapping.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.False
        Me.GridMapping.AutomaticSort = False
        Me.GridMapping.ColumnAutoResize = True
        Me.GridMapping.ColumnAutoSizeMode = Janus.Windows.GridEX.ColumnAutoSizeMode.DataCellsWithHeaders
        Me.GridMapping.FocusStyle = Janus.Windows.GridEX.FocusStyle.[None]
        Me.GridMapping.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.GridMapping.GridLineStyle = Janus.Windows.GridEX.GridLineStyle.Dotted
        Me.GridMapping.GroupByBoxVisible = False
        Me.GridMapping.HeaderFormatStyle.FontBold = Janus.Windows.GridEX.TriState.[False]
        Me.GridMapping.HideSelection = Janus.Windows.GridEX.HideSelection.InactiveNotEditableCell
        Me.GridMapping.Location = New System.Drawing.Point(296, 67)
        Me.GridMapping.Name = "GridMapping"
        Me.GridMapping.Size = New System.Drawing.Size(218, 201)
        Me.GridMapping.TabIndex = 6
        Me.GridMapping.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.ControlNavigation
        Me.GridMapping.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2010
        '
        'chkSkipFirstLine
        '
        Me.chkSkipFirstLine.BackColor = System.Drawing.Color.Transparent
        Me.chkSkipFirstLine.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSkipFirstLine.Location = New System.Drawing.Point(10, 274)
        Me.chkSkipFirstLine.Name = "chkSkipFirstLine"
        Me.chkSkipFirstLine.Size = New System.Drawing.Size(251, 14)
        Me.chkSkipFirstLine.TabIndex = 7
        Me.chkSkipFirstLine.Text = "Skip first line of data"
        Me.chkSkipFirstLine.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'GridItems
        '
        Me.GridItems.AllowColumnDrag = False
        Me.GridItems.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.False
        Me.GridItems.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridItems.ColumnAutoSizeMode = Janus.Windows.GridEX.ColumnAutoSizeMode.DataCellsWithHeaders
        Me.GridItems.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridItems.GroupByBoxVisible = False
        Me.GridItems.Location = New System.Drawing.Point(10, 293)
        Me.GridItems.Name = "GridItems"
        Me.GridItems.Size = New System.Drawing.Size(504, 139)
        Me.GridItems.TabIndex = 9
        Me.GridItems.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.ControlNavigation
        Me.GridItems.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2010
        '
        'UiTabPage3
        '
        Me.UiTabPage3.Controls.Add(Me.txtFinish)
        Me.UiTabPage3.Key = "Finish"
        Me.UiTabPage3.Location = New System.Drawing.Point(1, 22)
        Me.UiTabPage3.Name = "UiTabPage3"
        Me.UiTabPage3.Size = New System.Drawing.Size(524, 444)
        Me.UiTabPage3.TabStop = True
        Me.UiTabPage3.Text = "Finish"
        '
        'txtFinish
        '
        Me.txtFinish.BorderStyle = Janus.Windows.GridEX.BorderStyle.FixedSingle
        Me.txtFinish.ButtonEnabled = False
        Me.txtFinish.Dock = System.Windows.Forms.DockStyle.Top
        Me.txtFinish.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFinish.HoverMode = Janus.Windows.GridEX.HoverMode.WithinControl
        Me.txtFinish.Image = CType(resources.GetObject("txtFinish.Image"), System.Drawing.Image)
        Me.txtFinish.Location = New System.Drawing.Point(0, 0)
        Me.txtFinish.Name = "txtFinish"
        Me.txtFinish.ReadOnly = True
        Me.txtFinish.Size = New System.Drawing.Size(524, 38)
        Me.txtFinish.TabIndex = 1
        Me.txtFinish.TabStop = False
        Me.txtFinish.Text = " Completing the Wizard"
        Me.txtFinish.TextAlignment = Janus.Windows.GridEX.TextAlignment.Far
        Me.txtFinish.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'btnBack
        '
        Me.btnBack.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBack.Location = New System.Drawing.Point(235, 473)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(88, 23)
        Me.btnBack.TabIndex = 3
        Me.btnBack.Text = "Back"
        Me.btnBack.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSave.Location = New System.Drawing.Point(11, 473)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(88, 23)
        Me.btnSave.TabIndex = 4
        Me.btnSave.Text = "Save"
        Me.btnSave.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'ImportFrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(526, 508)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnBack)
        Me.Controls.Add(Me.tabImport)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnNext)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "ImportFrm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Import"
        CType(Me.tabImport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabImport.ResumeLayout(False)
        Me.UiTabPage1.ResumeLayout(False)
        Me.UiTabPage1.PerformLayout()
        Me.UiTabPage2.ResumeLayout(False)
        Me.UiTabPage2.PerformLayout()
        CType(Me.GridDatabase, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridMapping, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridItems, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiTabPage3.ResumeLayout(False)
        Me.UiTabPage3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblFileName As System.Windows.Forms.Label
    Friend WithEvents txtFileName As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents btnSelectFile As Janus.Windows.EditControls.UIButton
    Friend WithEvents btnNext As Janus.Windows.EditControls.UIButton
    Friend WithEvents cbColumnDelimiter As Janus.Windows.EditControls.UIComboBox
    Friend WithEvents lblDelimiter As System.Windows.Forms.Label
    Friend WithEvents btnCancel As Janus.Windows.EditControls.UIButton
    Friend WithEvents tabImport As Janus.Windows.UI.Tab.UITab
    Friend WithEvents UiTabPage1 As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents UiTabPage2 As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents GridItems As Janus.Windows.GridEX.GridEX
    Friend WithEvents chkSkipFirstLine As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GridDatabase As Janus.Windows.GridEX.GridEX
    Friend WithEvents GridMapping As Janus.Windows.GridEX.GridEX
    Friend WithEvents btnLoadSettings As Janus.Windows.EditControls.UIButton
    Friend WithEvents txtFileNameSettings As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents lblFileNameSettings As System.Windows.Forms.Label
    Friend WithEvents lnkRefresh As System.Windows.Forms.LinkLabel
    Friend WithEvents btnBack As Janus.Windows.EditControls.UIButton
    Friend WithEvents UiTabPage3 As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents txtFinish As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents EditBox2 As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents EditBox1 As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents btnSave As Janus.Windows.EditControls.UIButton
    Friend WithEvents chkTruncateField As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents btnRemove As Janus.Windows.EditControls.UIButton
    Friend WithEvents btnAdd As Janus.Windows.EditControls.UIButton
End Class
