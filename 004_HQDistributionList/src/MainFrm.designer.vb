<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainFrm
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
        Dim GridDistribution_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainFrm))
        Me.ofDialog = New System.Windows.Forms.OpenFileDialog()
        Me.bWorker = New System.ComponentModel.BackgroundWorker()
        Me.SqlCon = New System.Data.SqlClient.SqlConnection()
        Me.btnPost = New Janus.Windows.EditControls.UIButton()
        Me.btnNew = New Janus.Windows.EditControls.UIButton()
        Me.GridDistribution = New Janus.Windows.GridEX.GridEX()
        Me.dsMainFrm = New HQ_DistributionList.dsMainFrm()
        Me.pBar = New Janus.Windows.EditControls.UIProgressBar()
        Me.SqlSelectCommand1 = New System.Data.SqlClient.SqlCommand()
        Me.daTmpDistribution = New System.Data.SqlClient.SqlDataAdapter()
        Me.btnClose = New Janus.Windows.EditControls.UIButton()
        CType(Me.GridDistribution, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dsMainFrm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'bWorker
        '
        Me.bWorker.WorkerReportsProgress = True
        Me.bWorker.WorkerSupportsCancellation = True
        '
        'SqlCon
        '
        Me.SqlCon.ConnectionString = "Data Source=DBSERVER\R2;Initial Catalog=StoreHQSample;Integrated Security=True"
        Me.SqlCon.FireInfoMessageEventOnUserErrors = False
        '
        'btnPost
        '
        Me.btnPost.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPost.Enabled = False
        Me.btnPost.Location = New System.Drawing.Point(897, 44)
        Me.btnPost.Name = "btnPost"
        Me.btnPost.Size = New System.Drawing.Size(75, 25)
        Me.btnPost.TabIndex = 5
        Me.btnPost.Text = "Post"
        Me.btnPost.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'btnNew
        '
        Me.btnNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNew.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNew.Location = New System.Drawing.Point(897, 11)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(75, 25)
        Me.btnNew.TabIndex = 4
        Me.btnNew.Text = "New"
        Me.btnNew.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'GridDistribution
        '
        Me.GridDistribution.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.GridDistribution.AlternatingColors = True
        Me.GridDistribution.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridDistribution.ColumnAutoResize = True
        Me.GridDistribution.ColumnAutoSizeMode = Janus.Windows.GridEX.ColumnAutoSizeMode.AllCells
        Me.GridDistribution.DataMember = "bcIDL_TmpDistribution"
        Me.GridDistribution.DataSource = Me.dsMainFrm
        GridDistribution_DesignTimeLayout.LayoutString = resources.GetString("GridDistribution_DesignTimeLayout.LayoutString")
        Me.GridDistribution.DesignTimeLayout = GridDistribution_DesignTimeLayout
        Me.GridDistribution.GroupByBoxVisible = False
        Me.GridDistribution.HeaderFormatStyle.FontBold = Janus.Windows.GridEX.TriState.[True]
        Me.GridDistribution.Location = New System.Drawing.Point(12, 11)
        Me.GridDistribution.Name = "GridDistribution"
        Me.GridDistribution.RecordNavigator = True
        Me.GridDistribution.Size = New System.Drawing.Size(879, 339)
        Me.GridDistribution.TabIndex = 3
        Me.GridDistribution.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'dsMainFrm
        '
        Me.dsMainFrm.DataSetName = "dsMainFrm"
        Me.dsMainFrm.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'pBar
        '
        Me.pBar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pBar.Location = New System.Drawing.Point(897, 301)
        Me.pBar.Name = "pBar"
        Me.pBar.ShowPercentage = True
        Me.pBar.Size = New System.Drawing.Size(75, 18)
        Me.pBar.TabIndex = 4
        Me.pBar.Visible = False
        Me.pBar.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'SqlSelectCommand1
        '
        Me.SqlSelectCommand1.CommandText = "select * from bcIDL_TmpDistribution where Computer = @Computer"
        Me.SqlSelectCommand1.Connection = Me.SqlCon
        Me.SqlSelectCommand1.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@Computer", System.Data.SqlDbType.NVarChar, 50, "Computer")})
        '
        'daTmpDistribution
        '
        Me.daTmpDistribution.SelectCommand = Me.SqlSelectCommand1
        Me.daTmpDistribution.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "bcIDL_TmpDistribution", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("ID", "ID"), New System.Data.Common.DataColumnMapping("ItemID", "ItemID"), New System.Data.Common.DataColumnMapping("ItemLookupCode", "ItemLookupCode"), New System.Data.Common.DataColumnMapping("Description", "Description"), New System.Data.Common.DataColumnMapping("Col1", "Col1"), New System.Data.Common.DataColumnMapping("Col2", "Col2"), New System.Data.Common.DataColumnMapping("Col3", "Col3"), New System.Data.Common.DataColumnMapping("Col4", "Col4"), New System.Data.Common.DataColumnMapping("Col5", "Col5"), New System.Data.Common.DataColumnMapping("Col6", "Col6"), New System.Data.Common.DataColumnMapping("Col7", "Col7"), New System.Data.Common.DataColumnMapping("Col8", "Col8"), New System.Data.Common.DataColumnMapping("Col9", "Col9"), New System.Data.Common.DataColumnMapping("Col10", "Col10"), New System.Data.Common.DataColumnMapping("Computer", "Computer")})})
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(897, 325)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 25)
        Me.btnClose.TabIndex = 7
        Me.btnClose.Text = "Close"
        Me.btnClose.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'MainFrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(984, 362)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnPost)
        Me.Controls.Add(Me.btnNew)
        Me.Controls.Add(Me.pBar)
        Me.Controls.Add(Me.GridDistribution)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "MainFrm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Distribution List"
        CType(Me.GridDistribution, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dsMainFrm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ofDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents bWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents SqlCon As System.Data.SqlClient.SqlConnection
    Friend WithEvents btnPost As Janus.Windows.EditControls.UIButton
    Friend WithEvents btnNew As Janus.Windows.EditControls.UIButton
    Friend WithEvents GridDistribution As Janus.Windows.GridEX.GridEX
    Friend WithEvents pBar As Janus.Windows.EditControls.UIProgressBar
    Friend WithEvents dsMainFrm As HQ_DistributionList.dsMainFrm
    Friend WithEvents SqlSelectCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents daTmpDistribution As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents btnClose As Janus.Windows.EditControls.UIButton
End Class
