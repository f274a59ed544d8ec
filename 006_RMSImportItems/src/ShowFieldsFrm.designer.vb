<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ShowFieldsFrm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents btnCancel As Janus.Windows.EditControls.UIButton
    Friend WithEvents btnOk As Janus.Windows.EditControls.UIButton
    Friend WithEvents btnDown As Janus.Windows.EditControls.UIButton
    Friend WithEvents btnUp As Janus.Windows.EditControls.UIButton
    Friend WithEvents btnRemove As Janus.Windows.EditControls.UIButton
    Friend WithEvents btnAdd As Janus.Windows.EditControls.UIButton
    Friend WithEvents lbVisible As System.Windows.Forms.ListBox
    Friend Label2 As System.Windows.Forms.Label
    Friend Label1 As System.Windows.Forms.Label
    Friend WithEvents lbAvail As System.Windows.Forms.ListBox
    Friend grbBackground As Janus.Windows.EditControls.UIGroupBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grbBackground = New Janus.Windows.EditControls.UIGroupBox
        Me.btnCancel = New Janus.Windows.EditControls.UIButton
        Me.lbVisible = New System.Windows.Forms.ListBox
        Me.btnOk = New Janus.Windows.EditControls.UIButton
        Me.btnDown = New Janus.Windows.EditControls.UIButton
        Me.btnUp = New Janus.Windows.EditControls.UIButton
        Me.btnRemove = New Janus.Windows.EditControls.UIButton
        Me.btnAdd = New Janus.Windows.EditControls.UIButton
        Me.Label2 = New System.Windows.Forms.Label
        Me.DropLocationLabel = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lbAvail = New System.Windows.Forms.ListBox
        CType(Me.grbBackground, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grbBackground.SuspendLayout()
        Me.SuspendLayout()
        '
        'grbBackground
        '
        Me.grbBackground.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.Panel
        Me.grbBackground.Controls.Add(Me.btnCancel)
        Me.grbBackground.Controls.Add(Me.lbVisible)
        Me.grbBackground.Controls.Add(Me.btnOk)
        Me.grbBackground.Controls.Add(Me.btnDown)
        Me.grbBackground.Controls.Add(Me.btnUp)
        Me.grbBackground.Controls.Add(Me.btnRemove)
        Me.grbBackground.Controls.Add(Me.btnAdd)
        Me.grbBackground.Controls.Add(Me.Label2)
        Me.grbBackground.Controls.Add(Me.DropLocationLabel)
        Me.grbBackground.Controls.Add(Me.Label1)
        Me.grbBackground.Controls.Add(Me.lbAvail)
        Me.grbBackground.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grbBackground.FrameStyle = Janus.Windows.EditControls.FrameStyle.None
        Me.grbBackground.Location = New System.Drawing.Point(0, 0)
        Me.grbBackground.Name = "grbBackground"
        Me.grbBackground.Size = New System.Drawing.Size(516, 327)
        Me.grbBackground.TabIndex = 0
        Me.grbBackground.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.SlideBar
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(389, 297)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 23)
        Me.btnCancel.TabIndex = 25
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'lbVisible
        '
        Me.lbVisible.AllowDrop = True
        Me.lbVisible.Location = New System.Drawing.Point(303, 28)
        Me.lbVisible.Name = "lbVisible"
        Me.lbVisible.Size = New System.Drawing.Size(202, 225)
        Me.lbVisible.TabIndex = 19
        '
        'btnOk
        '
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOk.Location = New System.Drawing.Point(303, 297)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(80, 23)
        Me.btnOk.TabIndex = 24
        Me.btnOk.Text = "OK"
        Me.btnOk.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'btnDown
        '
        Me.btnDown.Location = New System.Drawing.Point(389, 259)
        Me.btnDown.Name = "btnDown"
        Me.btnDown.Size = New System.Drawing.Size(80, 23)
        Me.btnDown.TabIndex = 23
        Me.btnDown.Text = "Move &Down"
        Me.btnDown.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'btnUp
        '
        Me.btnUp.Location = New System.Drawing.Point(303, 259)
        Me.btnUp.Name = "btnUp"
        Me.btnUp.Size = New System.Drawing.Size(80, 23)
        Me.btnUp.TabIndex = 22
        Me.btnUp.Text = "Move &Up"
        Me.btnUp.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'btnRemove
        '
        Me.btnRemove.Location = New System.Drawing.Point(217, 60)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(80, 23)
        Me.btnRemove.TabIndex = 21
        Me.btnRemove.Text = "<- &Remove"
        Me.btnRemove.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(217, 28)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(80, 23)
        Me.btnAdd.TabIndex = 20
        Me.btnAdd.Text = "&Add ->"
        Me.btnAdd.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(303, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(202, 13)
        Me.Label2.TabIndex = 18
        Me.Label2.Text = "Sh&ow these fields in this order:"
        '
        'DropLocationLabel
        '
        Me.DropLocationLabel.AutoSize = True
        Me.DropLocationLabel.BackColor = System.Drawing.Color.Transparent
        Me.DropLocationLabel.Location = New System.Drawing.Point(9, 259)
        Me.DropLocationLabel.Name = "DropLocationLabel"
        Me.DropLocationLabel.Size = New System.Drawing.Size(73, 13)
        Me.DropLocationLabel.TabIndex = 17
        Me.DropLocationLabel.Text = "Drop Location"
        Me.DropLocationLabel.Visible = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(9, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(184, 13)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "A&vailable Fields:"
        '
        'lbAvail
        '
        Me.lbAvail.AllowDrop = True
        Me.lbAvail.Location = New System.Drawing.Point(9, 28)
        Me.lbAvail.Name = "lbAvail"
        Me.lbAvail.Size = New System.Drawing.Size(202, 225)
        Me.lbAvail.TabIndex = 16
        '
        'ShowFieldsFrm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(516, 327)
        Me.Controls.Add(Me.grbBackground)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ShowFieldsFrm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Show Fields"
        CType(Me.grbBackground, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grbBackground.ResumeLayout(False)
        Me.grbBackground.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DropLocationLabel As System.Windows.Forms.Label

End Class
