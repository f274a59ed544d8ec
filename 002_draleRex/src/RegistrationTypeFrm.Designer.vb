<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegistrationTypeFrm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegistrationTypeFrm))
        Me.lblDaysLeft = New System.Windows.Forms.Label()
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.gbActivation = New System.Windows.Forms.GroupBox()
        Me.lblPhone = New System.Windows.Forms.Label()
        Me.lblInternet = New System.Windows.Forms.Label()
        Me.rbPhone = New System.Windows.Forms.RadioButton()
        Me.rbInternet = New System.Windows.Forms.RadioButton()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.lnkCompany = New System.Windows.Forms.LinkLabel()
        Me.lblThanks = New System.Windows.Forms.Label()
        Me.pBox = New System.Windows.Forms.PictureBox()
        Me.gbActivation.SuspendLayout()
        CType(Me.pBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblDaysLeft
        '
        Me.lblDaysLeft.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDaysLeft.Location = New System.Drawing.Point(12, 100)
        Me.lblDaysLeft.Name = "lblDaysLeft"
        Me.lblDaysLeft.Size = New System.Drawing.Size(471, 14)
        Me.lblDaysLeft.TabIndex = 1
        Me.lblDaysLeft.Text = "You have xx day(s) left to register this software."
        '
        'lblWarning
        '
        Me.lblWarning.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWarning.Location = New System.Drawing.Point(12, 116)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(471, 14)
        Me.lblWarning.TabIndex = 2
        Me.lblWarning.Text = "After 30 days you will be unable to use this software until you register the prog" & _
            "ram."
        '
        'gbActivation
        '
        Me.gbActivation.Controls.Add(Me.lblPhone)
        Me.gbActivation.Controls.Add(Me.lblInternet)
        Me.gbActivation.Controls.Add(Me.rbPhone)
        Me.gbActivation.Controls.Add(Me.rbInternet)
        Me.gbActivation.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbActivation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.gbActivation.Location = New System.Drawing.Point(12, 148)
        Me.gbActivation.Name = "gbActivation"
        Me.gbActivation.Size = New System.Drawing.Size(471, 143)
        Me.gbActivation.TabIndex = 3
        Me.gbActivation.TabStop = False
        Me.gbActivation.Text = "Choose registration method :"
        '
        'lblPhone
        '
        Me.lblPhone.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPhone.Location = New System.Drawing.Point(45, 95)
        Me.lblPhone.Name = "lblPhone"
        Me.lblPhone.Size = New System.Drawing.Size(420, 42)
        Me.lblPhone.TabIndex = 3
        Me.lblPhone.Text = "This method requires that you send us a Key File in order to receive a License Fi" & _
            "le to activate the program on this computer. You will need the Application Key."
        '
        'lblInternet
        '
        Me.lblInternet.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInternet.Location = New System.Drawing.Point(45, 46)
        Me.lblInternet.Name = "lblInternet"
        Me.lblInternet.Size = New System.Drawing.Size(420, 27)
        Me.lblInternet.TabIndex = 1
        Me.lblInternet.Text = "This method requires connection to the Internet.  You will need the Application K" & _
            "ey."
        '
        'rbPhone
        '
        Me.rbPhone.BackColor = System.Drawing.Color.Transparent
        Me.rbPhone.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbPhone.Location = New System.Drawing.Point(20, 74)
        Me.rbPhone.Name = "rbPhone"
        Me.rbPhone.Size = New System.Drawing.Size(430, 18)
        Me.rbPhone.TabIndex = 2
        Me.rbPhone.Text = "File (Manual)"
        Me.rbPhone.UseVisualStyleBackColor = False
        '
        'rbInternet
        '
        Me.rbInternet.BackColor = System.Drawing.Color.Transparent
        Me.rbInternet.Checked = True
        Me.rbInternet.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbInternet.Location = New System.Drawing.Point(20, 25)
        Me.rbInternet.Name = "rbInternet"
        Me.rbInternet.Size = New System.Drawing.Size(430, 18)
        Me.rbInternet.TabIndex = 0
        Me.rbInternet.TabStop = True
        Me.rbInternet.Text = "Internet (Automatic)"
        Me.rbInternet.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(408, 301)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 24)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "C&ancel"
        '
        'btnOK
        '
        Me.btnOK.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Location = New System.Drawing.Point(327, 301)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 24)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "&OK"
        '
        'lnkCompany
        '
        Me.lnkCompany.AutoSize = True
        Me.lnkCompany.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkCompany.Location = New System.Drawing.Point(12, 306)
        Me.lnkCompany.Name = "lnkCompany"
        Me.lnkCompany.Size = New System.Drawing.Size(147, 14)
        Me.lnkCompany.TabIndex = 4
        Me.lnkCompany.TabStop = True
        Me.lnkCompany.Text = "http://www.vendor.example"
        Me.lnkCompany.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblThanks
        '
        Me.lblThanks.Location = New System.Drawing.Point(12, 84)
        Me.lblThanks.Name = "lblThanks"
        Me.lblThanks.Size = New System.Drawing.Size(471, 14)
        Me.lblThanks.TabIndex = 0
        Me.lblThanks.Text = "Thanks for evaluating our software.  "
        '
        'pBox
        '
        Me.pBox.Dock = System.Windows.Forms.DockStyle.Top
        Me.pBox.Image = My.Resources.Resources.SetupRibbon8
        Me.pBox.Location = New System.Drawing.Point(0, 0)
        Me.pBox.Name = "pBox"
        Me.pBox.Size = New System.Drawing.Size(500, 70)
        Me.pBox.TabIndex = 4
        Me.pBox.TabStop = False
        '
        'RegistrationTypeFrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(500, 332)
        Me.Controls.Add(Me.lblThanks)
        Me.Controls.Add(Me.lnkCompany)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.gbActivation)
        Me.Controls.Add(Me.lblDaysLeft)
        Me.Controls.Add(Me.pBox)
        Me.Controls.Add(Me.lblWarning)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegistrationTypeFrm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Registration"
        Me.gbActivation.ResumeLayout(False)
        CType(Me.pBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pBox As System.Windows.Forms.PictureBox
    Friend WithEvents lblDaysLeft As System.Windows.Forms.Label
    Friend WithEvents lblWarning As System.Windows.Forms.Label
    Friend WithEvents gbActivation As System.Windows.Forms.GroupBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents rbInternet As System.Windows.Forms.RadioButton
    Friend WithEvents rbPhone As System.Windows.Forms.RadioButton
    Friend WithEvents lnkCompany As System.Windows.Forms.LinkLabel
    Friend WithEvents lblInternet As System.Windows.Forms.Label
    Friend WithEvents lblPhone As System.Windows.Forms.Label
    Friend WithEvents lblThanks As System.Windows.Forms.Label
End Class
