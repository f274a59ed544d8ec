<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegistrationStoreInfoFrm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegistrationStoreInfoFrm))
        Me.lblPhoneNumber = New System.Windows.Forms.Label()
        Me.txtPhoneNumber = New System.Windows.Forms.TextBox()
        Me.lblStoreName = New System.Windows.Forms.Label()
        Me.txtStoreName = New System.Windows.Forms.TextBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lblBcPhoneNumber = New System.Windows.Forms.Label()
        Me.txtBcPhoneNumber = New System.Windows.Forms.TextBox()
        Me.lblBcStoreName = New System.Windows.Forms.Label()
        Me.txtBcStoreName = New System.Windows.Forms.TextBox()
        Me.lblDisclaimer = New System.Windows.Forms.Label()
        Me.lblBcStoreID = New System.Windows.Forms.Label()
        Me.txtBcStoreID = New System.Windows.Forms.TextBox()
        Me.lblBcMerchantNumber = New System.Windows.Forms.Label()
        Me.txtBcMerchantNumber = New System.Windows.Forms.TextBox()
        Me.lblStoreID = New System.Windows.Forms.Label()
        Me.txtStoreID = New System.Windows.Forms.TextBox()
        Me.gbOriginalStoreInfo = New System.Windows.Forms.GroupBox()
        Me.gbStoreInfo = New System.Windows.Forms.GroupBox()
        Me.pBoxSinLogo = New System.Windows.Forms.PictureBox()
        Me.gbOriginalStoreInfo.SuspendLayout()
        Me.gbStoreInfo.SuspendLayout()
        CType(Me.pBoxSinLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblPhoneNumber
        '
        Me.lblPhoneNumber.BackColor = System.Drawing.Color.Transparent
        Me.lblPhoneNumber.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPhoneNumber.Location = New System.Drawing.Point(11, 77)
        Me.lblPhoneNumber.Name = "lblPhoneNumber"
        Me.lblPhoneNumber.Size = New System.Drawing.Size(101, 20)
        Me.lblPhoneNumber.TabIndex = 14
        Me.lblPhoneNumber.Text = "Phone Number :"
        Me.lblPhoneNumber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPhoneNumber
        '
        Me.txtPhoneNumber.BackColor = System.Drawing.SystemColors.Control
        Me.txtPhoneNumber.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPhoneNumber.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPhoneNumber.Location = New System.Drawing.Point(118, 77)
        Me.txtPhoneNumber.Name = "txtPhoneNumber"
        Me.txtPhoneNumber.ReadOnly = True
        Me.txtPhoneNumber.Size = New System.Drawing.Size(179, 20)
        Me.txtPhoneNumber.TabIndex = 15
        '
        'lblStoreName
        '
        Me.lblStoreName.BackColor = System.Drawing.Color.Transparent
        Me.lblStoreName.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStoreName.Location = New System.Drawing.Point(11, 50)
        Me.lblStoreName.Name = "lblStoreName"
        Me.lblStoreName.Size = New System.Drawing.Size(101, 20)
        Me.lblStoreName.TabIndex = 12
        Me.lblStoreName.Text = "Store Name :"
        Me.lblStoreName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtStoreName
        '
        Me.txtStoreName.BackColor = System.Drawing.SystemColors.Control
        Me.txtStoreName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtStoreName.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStoreName.Location = New System.Drawing.Point(118, 51)
        Me.txtStoreName.Name = "txtStoreName"
        Me.txtStoreName.ReadOnly = True
        Me.txtStoreName.Size = New System.Drawing.Size(179, 20)
        Me.txtStoreName.TabIndex = 13
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.SystemColors.Control
        Me.btnOK.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Location = New System.Drawing.Point(486, 298)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 24)
        Me.btnOK.TabIndex = 17
        Me.btnOK.Text = "&Confirm"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(567, 298)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 24)
        Me.btnCancel.TabIndex = 18
        Me.btnCancel.Text = "C&ancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'lblBcPhoneNumber
        '
        Me.lblBcPhoneNumber.BackColor = System.Drawing.Color.Transparent
        Me.lblBcPhoneNumber.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBcPhoneNumber.Location = New System.Drawing.Point(11, 77)
        Me.lblBcPhoneNumber.Name = "lblBcPhoneNumber"
        Me.lblBcPhoneNumber.Size = New System.Drawing.Size(88, 20)
        Me.lblBcPhoneNumber.TabIndex = 5
        Me.lblBcPhoneNumber.Text = "Phone Number :"
        Me.lblBcPhoneNumber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtBcPhoneNumber
        '
        Me.txtBcPhoneNumber.BackColor = System.Drawing.SystemColors.Control
        Me.txtBcPhoneNumber.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBcPhoneNumber.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBcPhoneNumber.Location = New System.Drawing.Point(105, 77)
        Me.txtBcPhoneNumber.Name = "txtBcPhoneNumber"
        Me.txtBcPhoneNumber.ReadOnly = True
        Me.txtBcPhoneNumber.Size = New System.Drawing.Size(192, 20)
        Me.txtBcPhoneNumber.TabIndex = 6
        '
        'lblBcStoreName
        '
        Me.lblBcStoreName.BackColor = System.Drawing.Color.Transparent
        Me.lblBcStoreName.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBcStoreName.Location = New System.Drawing.Point(11, 50)
        Me.lblBcStoreName.Name = "lblBcStoreName"
        Me.lblBcStoreName.Size = New System.Drawing.Size(88, 20)
        Me.lblBcStoreName.TabIndex = 3
        Me.lblBcStoreName.Text = "Store Name :"
        Me.lblBcStoreName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtBcStoreName
        '
        Me.txtBcStoreName.BackColor = System.Drawing.SystemColors.Control
        Me.txtBcStoreName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBcStoreName.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBcStoreName.Location = New System.Drawing.Point(105, 51)
        Me.txtBcStoreName.Name = "txtBcStoreName"
        Me.txtBcStoreName.ReadOnly = True
        Me.txtBcStoreName.Size = New System.Drawing.Size(192, 20)
        Me.txtBcStoreName.TabIndex = 4
        '
        'lblDisclaimer
        '
        Me.lblDisclaimer.BackColor = System.Drawing.Color.Transparent
        Me.lblDisclaimer.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDisclaimer.ForeColor = System.Drawing.Color.Red
        Me.lblDisclaimer.Location = New System.Drawing.Point(18, 73)
        Me.lblDisclaimer.Name = "lblDisclaimer"
        Me.lblDisclaimer.Size = New System.Drawing.Size(624, 67)
        Me.lblDisclaimer.TabIndex = 16
        Me.lblDisclaimer.Text = resources.GetString("lblDisclaimer.Text")
        Me.lblDisclaimer.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblBcStoreID
        '
        Me.lblBcStoreID.BackColor = System.Drawing.Color.Transparent
        Me.lblBcStoreID.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBcStoreID.Location = New System.Drawing.Point(11, 24)
        Me.lblBcStoreID.Name = "lblBcStoreID"
        Me.lblBcStoreID.Size = New System.Drawing.Size(88, 20)
        Me.lblBcStoreID.TabIndex = 1
        Me.lblBcStoreID.Text = "Store ID :"
        Me.lblBcStoreID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtBcStoreID
        '
        Me.txtBcStoreID.BackColor = System.Drawing.SystemColors.Control
        Me.txtBcStoreID.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBcStoreID.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBcStoreID.Location = New System.Drawing.Point(105, 25)
        Me.txtBcStoreID.Name = "txtBcStoreID"
        Me.txtBcStoreID.ReadOnly = True
        Me.txtBcStoreID.Size = New System.Drawing.Size(192, 20)
        Me.txtBcStoreID.TabIndex = 2
        '
        'lblBcMerchantNumber
        '
        Me.lblBcMerchantNumber.BackColor = System.Drawing.Color.Transparent
        Me.lblBcMerchantNumber.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBcMerchantNumber.Location = New System.Drawing.Point(11, 103)
        Me.lblBcMerchantNumber.Name = "lblBcMerchantNumber"
        Me.lblBcMerchantNumber.Size = New System.Drawing.Size(88, 20)
        Me.lblBcMerchantNumber.TabIndex = 7
        Me.lblBcMerchantNumber.Text = "Merchant # :"
        Me.lblBcMerchantNumber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtBcMerchantNumber
        '
        Me.txtBcMerchantNumber.BackColor = System.Drawing.SystemColors.Control
        Me.txtBcMerchantNumber.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBcMerchantNumber.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBcMerchantNumber.Location = New System.Drawing.Point(105, 103)
        Me.txtBcMerchantNumber.Name = "txtBcMerchantNumber"
        Me.txtBcMerchantNumber.ReadOnly = True
        Me.txtBcMerchantNumber.Size = New System.Drawing.Size(192, 20)
        Me.txtBcMerchantNumber.TabIndex = 8
        '
        'lblStoreID
        '
        Me.lblStoreID.BackColor = System.Drawing.Color.Transparent
        Me.lblStoreID.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStoreID.Location = New System.Drawing.Point(11, 24)
        Me.lblStoreID.Name = "lblStoreID"
        Me.lblStoreID.Size = New System.Drawing.Size(101, 20)
        Me.lblStoreID.TabIndex = 10
        Me.lblStoreID.Text = "Store ID :"
        Me.lblStoreID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtStoreID
        '
        Me.txtStoreID.BackColor = System.Drawing.SystemColors.Control
        Me.txtStoreID.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtStoreID.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStoreID.Location = New System.Drawing.Point(118, 25)
        Me.txtStoreID.Name = "txtStoreID"
        Me.txtStoreID.ReadOnly = True
        Me.txtStoreID.Size = New System.Drawing.Size(179, 20)
        Me.txtStoreID.TabIndex = 11
        '
        'gbOriginalStoreInfo
        '
        Me.gbOriginalStoreInfo.Controls.Add(Me.txtBcStoreID)
        Me.gbOriginalStoreInfo.Controls.Add(Me.txtBcStoreName)
        Me.gbOriginalStoreInfo.Controls.Add(Me.lblBcStoreID)
        Me.gbOriginalStoreInfo.Controls.Add(Me.txtBcMerchantNumber)
        Me.gbOriginalStoreInfo.Controls.Add(Me.lblBcStoreName)
        Me.gbOriginalStoreInfo.Controls.Add(Me.lblBcPhoneNumber)
        Me.gbOriginalStoreInfo.Controls.Add(Me.lblBcMerchantNumber)
        Me.gbOriginalStoreInfo.Controls.Add(Me.txtBcPhoneNumber)
        Me.gbOriginalStoreInfo.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbOriginalStoreInfo.Location = New System.Drawing.Point(18, 153)
        Me.gbOriginalStoreInfo.Name = "gbOriginalStoreInfo"
        Me.gbOriginalStoreInfo.Size = New System.Drawing.Size(309, 139)
        Me.gbOriginalStoreInfo.TabIndex = 19
        Me.gbOriginalStoreInfo.TabStop = False
        Me.gbOriginalStoreInfo.Text = "Original Application Key Information (BC)"
        '
        'gbStoreInfo
        '
        Me.gbStoreInfo.Controls.Add(Me.txtStoreID)
        Me.gbStoreInfo.Controls.Add(Me.txtStoreName)
        Me.gbStoreInfo.Controls.Add(Me.lblStoreID)
        Me.gbStoreInfo.Controls.Add(Me.lblStoreName)
        Me.gbStoreInfo.Controls.Add(Me.txtPhoneNumber)
        Me.gbStoreInfo.Controls.Add(Me.lblPhoneNumber)
        Me.gbStoreInfo.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbStoreInfo.Location = New System.Drawing.Point(333, 153)
        Me.gbStoreInfo.Name = "gbStoreInfo"
        Me.gbStoreInfo.Size = New System.Drawing.Size(309, 139)
        Me.gbStoreInfo.TabIndex = 20
        Me.gbStoreInfo.TabStop = False
        Me.gbStoreInfo.Text = "Actual Store Information (RMS)"
        '
        'pBoxSinLogo
        '
        Me.pBoxSinLogo.Dock = System.Windows.Forms.DockStyle.Top
        Me.pBoxSinLogo.Image = My.Resources.Resources.SetupRibbonConfirmation
        Me.pBoxSinLogo.Location = New System.Drawing.Point(0, 0)
        Me.pBoxSinLogo.Name = "pBoxSinLogo"
        Me.pBoxSinLogo.Size = New System.Drawing.Size(654, 70)
        Me.pBoxSinLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pBoxSinLogo.TabIndex = 21
        Me.pBoxSinLogo.TabStop = False
        '
        'RegistrationStoreInfoFrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(654, 336)
        Me.Controls.Add(Me.pBoxSinLogo)
        Me.Controls.Add(Me.gbStoreInfo)
        Me.Controls.Add(Me.gbOriginalStoreInfo)
        Me.Controls.Add(Me.lblDisclaimer)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegistrationStoreInfoFrm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Confirm Store Information"
        Me.gbOriginalStoreInfo.ResumeLayout(False)
        Me.gbOriginalStoreInfo.PerformLayout()
        Me.gbStoreInfo.ResumeLayout(False)
        Me.gbStoreInfo.PerformLayout()
        CType(Me.pBoxSinLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblPhoneNumber As System.Windows.Forms.Label
    Friend WithEvents txtPhoneNumber As System.Windows.Forms.TextBox
    Friend WithEvents lblStoreName As System.Windows.Forms.Label
    Friend WithEvents txtStoreName As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblBcPhoneNumber As System.Windows.Forms.Label
    Friend WithEvents txtBcPhoneNumber As System.Windows.Forms.TextBox
    Friend WithEvents lblBcStoreName As System.Windows.Forms.Label
    Friend WithEvents txtBcStoreName As System.Windows.Forms.TextBox
    Friend WithEvents lblDisclaimer As System.Windows.Forms.Label
    Friend WithEvents lblBcStoreID As System.Windows.Forms.Label
    Friend WithEvents txtBcStoreID As System.Windows.Forms.TextBox
    Friend WithEvents lblBcMerchantNumber As System.Windows.Forms.Label
    Friend WithEvents txtBcMerchantNumber As System.Windows.Forms.TextBox
    Friend WithEvents lblStoreID As System.Windows.Forms.Label
    Friend WithEvents txtStoreID As System.Windows.Forms.TextBox
    Friend WithEvents gbOriginalStoreInfo As System.Windows.Forms.GroupBox
    Friend WithEvents gbStoreInfo As System.Windows.Forms.GroupBox
    Friend WithEvents pBoxSinLogo As System.Windows.Forms.PictureBox
End Class
