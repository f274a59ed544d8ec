<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StoreHQFrm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(StoreHQFrm))
        Me.btnStore = New System.Windows.Forms.Button
        Me.btnHQ = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'btnStore
        '
        Me.btnStore.Location = New System.Drawing.Point(10, 10)
        Me.btnStore.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.btnStore.Name = "btnStore"
        Me.btnStore.Size = New System.Drawing.Size(312, 133)
        Me.btnStore.TabIndex = 0
        Me.btnStore.Text = "Store"
        Me.btnStore.UseVisualStyleBackColor = True
        '
        'btnHQ
        '
        Me.btnHQ.Location = New System.Drawing.Point(10, 157)
        Me.btnHQ.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.btnHQ.Name = "btnHQ"
        Me.btnHQ.Size = New System.Drawing.Size(312, 133)
        Me.btnHQ.TabIndex = 1
        Me.btnHQ.Text = "Headquarters"
        Me.btnHQ.UseVisualStyleBackColor = True
        '
        'StoreHQFrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(16.0!, 32.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(333, 301)
        Me.Controls.Add(Me.btnHQ)
        Me.Controls.Add(Me.btnStore)
        Me.Font = New System.Drawing.Font("Arial", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "StoreHQFrm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Database Type"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnStore As System.Windows.Forms.Button
    Friend WithEvents btnHQ As System.Windows.Forms.Button

End Class
