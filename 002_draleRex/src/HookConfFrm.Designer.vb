Partial Class HookConfFrm
    Inherits System.Windows.Forms.Form

    'Form    overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents cbHookType As System.Windows.Forms.ComboBox
    Friend WithEvents txtClass As System.Windows.Forms.TextBox
    Friend WithEvents txtDLL As System.Windows.Forms.TextBox
    Friend WithEvents lblDLL As System.Windows.Forms.Label
    Friend WithEvents lblClass As System.Windows.Forms.Label
    Friend WithEvents lblHookType As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cbHookType = New System.Windows.Forms.ComboBox
        Me.txtClass = New System.Windows.Forms.TextBox
        Me.txtDLL = New System.Windows.Forms.TextBox
        Me.lblDLL = New System.Windows.Forms.Label
        Me.lblClass = New System.Windows.Forms.Label
        Me.lblHookType = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cbHookType
        '
        Me.cbHookType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbHookType.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbHookType.Location = New System.Drawing.Point(13, 31)
        Me.cbHookType.Name = "cbHookType"
        Me.cbHookType.Size = New System.Drawing.Size(301, 22)
        Me.cbHookType.TabIndex = 1
        '
        'txtClass
        '
        Me.txtClass.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtClass.Location = New System.Drawing.Point(13, 123)
        Me.txtClass.Name = "txtClass"
        Me.txtClass.Size = New System.Drawing.Size(301, 20)
        Me.txtClass.TabIndex = 5
        '
        'txtDLL
        '
        Me.txtDLL.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDLL.Location = New System.Drawing.Point(13, 75)
        Me.txtDLL.Name = "txtDLL"
        Me.txtDLL.Size = New System.Drawing.Size(301, 20)
        Me.txtDLL.TabIndex = 3
        '
        'lblDLL
        '
        Me.lblDLL.AutoSize = True
        Me.lblDLL.BackColor = System.Drawing.Color.Transparent
        Me.lblDLL.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDLL.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblDLL.Location = New System.Drawing.Point(13, 57)
        Me.lblDLL.Name = "lblDLL"
        Me.lblDLL.Size = New System.Drawing.Size(26, 14)
        Me.lblDLL.TabIndex = 2
        Me.lblDLL.Text = "Dll :"
        '
        'lblClass
        '
        Me.lblClass.AutoSize = True
        Me.lblClass.BackColor = System.Drawing.Color.Transparent
        Me.lblClass.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblClass.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblClass.Location = New System.Drawing.Point(13, 105)
        Me.lblClass.Name = "lblClass"
        Me.lblClass.Size = New System.Drawing.Size(44, 14)
        Me.lblClass.TabIndex = 4
        Me.lblClass.Text = "Class :"
        '
        'lblHookType
        '
        Me.lblHookType.AutoSize = True
        Me.lblHookType.BackColor = System.Drawing.Color.Transparent
        Me.lblHookType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHookType.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblHookType.Location = New System.Drawing.Point(13, 14)
        Me.lblHookType.Name = "lblHookType"
        Me.lblHookType.Size = New System.Drawing.Size(70, 14)
        Me.lblHookType.TabIndex = 0
        Me.lblHookType.Text = "Hook Type :"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtDLL)
        Me.GroupBox1.Controls.Add(Me.txtClass)
        Me.GroupBox1.Controls.Add(Me.cbHookType)
        Me.GroupBox1.Controls.Add(Me.lblHookType)
        Me.GroupBox1.Controls.Add(Me.lblClass)
        Me.GroupBox1.Controls.Add(Me.lblDLL)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(326, 158)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(178, 167)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "&OK"
        '
        'btnCancel
        '
        Me.btnCancel.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(259, 167)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "C&ancel"
        '
        'HookConfFrm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(343, 197)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.GroupBox1)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "HookConfFrm"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Hook Information"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
