<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegistrationFileFrm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegistrationFileFrm))
        Me.btnCancel = New System.Windows.Forms.Button
        Me.pBox = New System.Windows.Forms.PictureBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.gbActivation = New System.Windows.Forms.GroupBox
        Me.lblPhone = New System.Windows.Forms.Label
        Me.lblInternet = New System.Windows.Forms.Label
        Me.rbRead = New System.Windows.Forms.RadioButton
        Me.rbGenerate = New System.Windows.Forms.RadioButton
        CType(Me.pBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbActivation.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(287, 210)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 24)
        Me.btnCancel.TabIndex = 12
        Me.btnCancel.Text = "C&ancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'pBox
        '
        Me.pBox.Dock = System.Windows.Forms.DockStyle.Top
        Me.pBox.Image = Global.draleRex.My.Resources.Resources.SetupRibbon8_376
        Me.pBox.Location = New System.Drawing.Point(0, 0)
        Me.pBox.Name = "pBox"
        Me.pBox.Size = New System.Drawing.Size(373, 53)
        Me.pBox.TabIndex = 13
        Me.pBox.TabStop = False
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.BackColor = System.Drawing.SystemColors.Control
        Me.btnOK.Location = New System.Drawing.Point(206, 210)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 24)
        Me.btnOK.TabIndex = 11
        Me.btnOK.Text = "&OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'gbActivation
        '
        Me.gbActivation.Controls.Add(Me.lblPhone)
        Me.gbActivation.Controls.Add(Me.lblInternet)
        Me.gbActivation.Controls.Add(Me.rbRead)
        Me.gbActivation.Controls.Add(Me.rbGenerate)
        Me.gbActivation.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbActivation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.gbActivation.Location = New System.Drawing.Point(11, 59)
        Me.gbActivation.Name = "gbActivation"
        Me.gbActivation.Size = New System.Drawing.Size(351, 141)
        Me.gbActivation.TabIndex = 14
        Me.gbActivation.TabStop = False
        Me.gbActivation.Text = "Choose Action for Manual Registration"
        '
        'lblPhone
        '
        Me.lblPhone.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPhone.Location = New System.Drawing.Point(38, 96)
        Me.lblPhone.Name = "lblPhone"
        Me.lblPhone.Size = New System.Drawing.Size(300, 34)
        Me.lblPhone.TabIndex = 3
        Me.lblPhone.Text = "This action will read the license file downloaded from the BC Registration site o" & _
            "r sent by a BRARATIA support team."
        '
        'lblInternet
        '
        Me.lblInternet.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInternet.Location = New System.Drawing.Point(38, 45)
        Me.lblInternet.Name = "lblInternet"
        Me.lblInternet.Size = New System.Drawing.Size(300, 31)
        Me.lblInternet.TabIndex = 1
        Me.lblInternet.Text = "This action will generate a key file to be uploaded or sent to BC Registration Si" & _
            "te."
        '
        'rbRead
        '
        Me.rbRead.BackColor = System.Drawing.Color.Transparent
        Me.rbRead.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbRead.Location = New System.Drawing.Point(13, 77)
        Me.rbRead.Name = "rbRead"
        Me.rbRead.Size = New System.Drawing.Size(325, 18)
        Me.rbRead.TabIndex = 2
        Me.rbRead.Text = "Read License File"
        Me.rbRead.UseVisualStyleBackColor = False
        '
        'rbGenerate
        '
        Me.rbGenerate.BackColor = System.Drawing.Color.Transparent
        Me.rbGenerate.Checked = True
        Me.rbGenerate.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbGenerate.Location = New System.Drawing.Point(13, 26)
        Me.rbGenerate.Name = "rbGenerate"
        Me.rbGenerate.Size = New System.Drawing.Size(325, 18)
        Me.rbGenerate.TabIndex = 0
        Me.rbGenerate.TabStop = True
        Me.rbGenerate.Text = "Generate Key File"
        Me.rbGenerate.UseVisualStyleBackColor = False
        '
        'RegistrationFileFrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(373, 246)
        Me.Controls.Add(Me.gbActivation)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.pBox)
        Me.Controls.Add(Me.btnOK)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegistrationFileFrm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Select Action"
        CType(Me.pBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbActivation.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents pBox As System.Windows.Forms.PictureBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents gbActivation As System.Windows.Forms.GroupBox
    Friend WithEvents lblPhone As System.Windows.Forms.Label
    Friend WithEvents lblInternet As System.Windows.Forms.Label
    Friend WithEvents rbRead As System.Windows.Forms.RadioButton
    Friend WithEvents rbGenerate As System.Windows.Forms.RadioButton
End Class
