<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegistrationFrmManual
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegistrationFrmManual))
        Me.pBox = New System.Windows.Forms.PictureBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txtApplicationKey = New renleNo.EditBoxSerialNumber
        Me.lbCustomerName = New System.Windows.Forms.Label
        Me.txtSerialNumber = New System.Windows.Forms.MaskedTextBox
        Me.txtCustomerName = New System.Windows.Forms.TextBox
        Me.lbApplicationKey = New System.Windows.Forms.Label
        Me.lbLicenseCode = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.lbActivationKey2 = New System.Windows.Forms.Label
        Me.txtActivationKey2 = New renleNo.EditBoxSerialNumber
        Me.txtActivationKey1 = New renleNo.EditBoxSerialNumber
        Me.lbActivationKey1 = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.lblRegInfo = New System.Windows.Forms.Label
        Me.lblReg = New System.Windows.Forms.Label
        CType(Me.pBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'pBox
        '
        Me.pBox.Dock = System.Windows.Forms.DockStyle.Top
        Me.pBox.Image = My.Resources.Resources.SetupRibbon7
        Me.pBox.Location = New System.Drawing.Point(0, 0)
        Me.pBox.Name = "pBox"
        Me.pBox.Size = New System.Drawing.Size(379, 75)
        Me.pBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pBox.TabIndex = 7
        Me.pBox.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtApplicationKey)
        Me.GroupBox1.Controls.Add(Me.lbCustomerName)
        Me.GroupBox1.Controls.Add(Me.txtSerialNumber)
        Me.GroupBox1.Controls.Add(Me.txtCustomerName)
        Me.GroupBox1.Controls.Add(Me.lbApplicationKey)
        Me.GroupBox1.Controls.Add(Me.lbLicenseCode)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 158)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(355, 106)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        '
        'txtApplicationKey
        '
        Me.txtApplicationKey.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtApplicationKey.Location = New System.Drawing.Point(146, 45)
        Me.txtApplicationKey.Name = "txtApplicationKey"
        Me.txtApplicationKey.Size = New System.Drawing.Size(194, 22)
        Me.txtApplicationKey.TabIndex = 3
        '
        'lbCustomerName
        '
        Me.lbCustomerName.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbCustomerName.Location = New System.Drawing.Point(15, 19)
        Me.lbCustomerName.Name = "lbCustomerName"
        Me.lbCustomerName.Size = New System.Drawing.Size(125, 14)
        Me.lbCustomerName.TabIndex = 0
        Me.lbCustomerName.Text = "Customer Name :"
        '
        'txtSerialNumber
        '
        Me.txtSerialNumber.BackColor = System.Drawing.SystemColors.Window
        Me.txtSerialNumber.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSerialNumber.Location = New System.Drawing.Point(146, 73)
        Me.txtSerialNumber.Name = "txtSerialNumber"
        Me.txtSerialNumber.ReadOnly = True
        Me.txtSerialNumber.Size = New System.Drawing.Size(194, 20)
        Me.txtSerialNumber.TabIndex = 5
        '
        'txtCustomerName
        '
        Me.txtCustomerName.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCustomerName.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCustomerName.Location = New System.Drawing.Point(146, 19)
        Me.txtCustomerName.Name = "txtCustomerName"
        Me.txtCustomerName.Size = New System.Drawing.Size(194, 20)
        Me.txtCustomerName.TabIndex = 1
        '
        'lbApplicationKey
        '
        Me.lbApplicationKey.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbApplicationKey.Location = New System.Drawing.Point(15, 45)
        Me.lbApplicationKey.Name = "lbApplicationKey"
        Me.lbApplicationKey.Size = New System.Drawing.Size(125, 14)
        Me.lbApplicationKey.TabIndex = 2
        Me.lbApplicationKey.Text = "Application Key :"
        '
        'lbLicenseCode
        '
        Me.lbLicenseCode.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbLicenseCode.Location = New System.Drawing.Point(15, 73)
        Me.lbLicenseCode.Name = "lbLicenseCode"
        Me.lbLicenseCode.Size = New System.Drawing.Size(125, 14)
        Me.lbLicenseCode.TabIndex = 4
        Me.lbLicenseCode.Text = "License Code :"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lbActivationKey2)
        Me.GroupBox2.Controls.Add(Me.txtActivationKey2)
        Me.GroupBox2.Controls.Add(Me.txtActivationKey1)
        Me.GroupBox2.Controls.Add(Me.lbActivationKey1)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 270)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(355, 81)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        '
        'lbActivationKey2
        '
        Me.lbActivationKey2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbActivationKey2.Location = New System.Drawing.Point(15, 47)
        Me.lbActivationKey2.Name = "lbActivationKey2"
        Me.lbActivationKey2.Size = New System.Drawing.Size(125, 14)
        Me.lbActivationKey2.TabIndex = 2
        Me.lbActivationKey2.Text = "Activation Key 2 :"
        '
        'txtActivationKey2
        '
        Me.txtActivationKey2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtActivationKey2.Location = New System.Drawing.Point(146, 47)
        Me.txtActivationKey2.Name = "txtActivationKey2"
        Me.txtActivationKey2.Size = New System.Drawing.Size(194, 22)
        Me.txtActivationKey2.TabIndex = 3
        '
        'txtActivationKey1
        '
        Me.txtActivationKey1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtActivationKey1.Location = New System.Drawing.Point(146, 19)
        Me.txtActivationKey1.Name = "txtActivationKey1"
        Me.txtActivationKey1.Size = New System.Drawing.Size(194, 22)
        Me.txtActivationKey1.TabIndex = 1
        '
        'lbActivationKey1
        '
        Me.lbActivationKey1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbActivationKey1.Location = New System.Drawing.Point(15, 19)
        Me.lbActivationKey1.Name = "lbActivationKey1"
        Me.lbActivationKey1.Size = New System.Drawing.Size(125, 14)
        Me.lbActivationKey1.TabIndex = 0
        Me.lbActivationKey1.Text = "Activation Key 1 :"
        '
        'btnCancel
        '
        Me.btnCancel.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(292, 357)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "C&ancel"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(209, 357)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "&OK"
        '
        'lblRegInfo
        '
        Me.lblRegInfo.BackColor = System.Drawing.Color.Transparent
        Me.lblRegInfo.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRegInfo.Location = New System.Drawing.Point(12, 102)
        Me.lblRegInfo.Name = "lblRegInfo"
        Me.lblRegInfo.Size = New System.Drawing.Size(355, 53)
        Me.lblRegInfo.TabIndex = 1
        Me.lblRegInfo.Text = "Please call (555) 010-0147 and ask for customer services.  Provide the Application" & _
            " Key, License Code and Activation Key 1.  Then enter the Activation Key 2 given b" & _
            "y the support representative."
        '
        'lblReg
        '
        Me.lblReg.BackColor = System.Drawing.Color.Transparent
        Me.lblReg.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReg.Location = New System.Drawing.Point(12, 87)
        Me.lblReg.Name = "lblReg"
        Me.lblReg.Size = New System.Drawing.Size(355, 15)
        Me.lblReg.TabIndex = 0
        Me.lblReg.Text = "Manual Registration"
        '
        'RegistrationFrmManual
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(379, 388)
        Me.Controls.Add(Me.lblReg)
        Me.Controls.Add(Me.lblRegInfo)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.pBox)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegistrationFrmManual"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Enter Manual Registration Information"
        CType(Me.pBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pBox As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lbApplicationKey As System.Windows.Forms.Label
    Friend WithEvents lbLicenseCode As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lbActivationKey1 As System.Windows.Forms.Label
    Friend WithEvents txtActivationKey1 As EditBoxSerialNumber
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents txtSerialNumber As System.Windows.Forms.MaskedTextBox
    Friend WithEvents lbCustomerName As System.Windows.Forms.Label
    Friend WithEvents txtCustomerName As System.Windows.Forms.TextBox
    Friend WithEvents txtActivationKey2 As EditBoxSerialNumber
    Friend WithEvents lbActivationKey2 As System.Windows.Forms.Label
    Friend WithEvents lblRegInfo As System.Windows.Forms.Label
    Friend WithEvents lblReg As System.Windows.Forms.Label
    Friend WithEvents txtApplicationKey As EditBoxSerialNumber
End Class
