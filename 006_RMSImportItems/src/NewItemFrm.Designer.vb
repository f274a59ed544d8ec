<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NewItemFrm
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
        Dim cboSupplier_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NewItemFrm))
        Dim cboDepartment_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Dim cboCategory_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Me.gbProperties = New Janus.Windows.EditControls.UIGroupBox
        Me.lblItemLookupCode = New System.Windows.Forms.Label
        Me.txtItemLookupCode = New Janus.Windows.GridEX.EditControls.EditBox
        Me.txtSubDesc3 = New Janus.Windows.GridEX.EditControls.EditBox
        Me.lblSubDescription3 = New System.Windows.Forms.Label
        Me.txtSubDesc2 = New Janus.Windows.GridEX.EditControls.EditBox
        Me.txtSubDesc1 = New Janus.Windows.GridEX.EditControls.EditBox
        Me.cboSupplier = New Janus.Windows.GridEX.EditControls.MultiColumnCombo
        Me.dsNewItemFrm = New RMSImportItems.dsNewItemFrm
        Me.txtItemCost = New Janus.Windows.GridEX.EditControls.NumericEditBox
        Me.lblCost = New System.Windows.Forms.Label
        Me.lblReference = New System.Windows.Forms.Label
        Me.lblSupplier = New System.Windows.Forms.Label
        Me.txtPriceC = New Janus.Windows.GridEX.EditControls.NumericEditBox
        Me.lblPriceC = New System.Windows.Forms.Label
        Me.txtPriceB = New Janus.Windows.GridEX.EditControls.NumericEditBox
        Me.lblPriceB = New System.Windows.Forms.Label
        Me.txtPriceA = New Janus.Windows.GridEX.EditControls.NumericEditBox
        Me.lblPriceA = New System.Windows.Forms.Label
        Me.txtPrice = New Janus.Windows.GridEX.EditControls.NumericEditBox
        Me.lblPrice = New System.Windows.Forms.Label
        Me.lblSubDescription2 = New System.Windows.Forms.Label
        Me.lblSubDescription1 = New System.Windows.Forms.Label
        Me.lblCategory = New System.Windows.Forms.Label
        Me.lblDepartment = New System.Windows.Forms.Label
        Me.lblDescription = New System.Windows.Forms.Label
        Me.txtDescription = New Janus.Windows.GridEX.EditControls.EditBox
        Me.txtReference = New Janus.Windows.GridEX.EditControls.EditBox
        Me.cboDepartment = New Janus.Windows.GridEX.EditControls.MultiColumnCombo
        Me.cboCategory = New Janus.Windows.GridEX.EditControls.MultiColumnCombo
        Me.btnAdd = New Janus.Windows.EditControls.UIButton
        Me.btnClear = New Janus.Windows.EditControls.UIButton
        Me.btnClose = New Janus.Windows.EditControls.UIButton
        Me.SQLCon = New System.Data.SqlClient.SqlConnection
        Me.daDepartment = New System.Data.SqlClient.SqlDataAdapter
        Me.SqlSelectCommand2 = New System.Data.SqlClient.SqlCommand
        Me.daCategory = New System.Data.SqlClient.SqlDataAdapter
        Me.SqlSelectCommand3 = New System.Data.SqlClient.SqlCommand
        Me.daSupplier = New System.Data.SqlClient.SqlDataAdapter
        Me.SqlSelectCommand4 = New System.Data.SqlClient.SqlCommand
        Me.chkDoNotClearDetails = New Janus.Windows.EditControls.UICheckBox
        CType(Me.gbProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbProperties.SuspendLayout()
        CType(Me.cboSupplier, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dsNewItemFrm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboDepartment, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboCategory, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gbProperties
        '
        Me.gbProperties.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.ControlLightLight
        Me.gbProperties.Controls.Add(Me.lblItemLookupCode)
        Me.gbProperties.Controls.Add(Me.txtItemLookupCode)
        Me.gbProperties.Controls.Add(Me.txtSubDesc3)
        Me.gbProperties.Controls.Add(Me.lblSubDescription3)
        Me.gbProperties.Controls.Add(Me.txtSubDesc2)
        Me.gbProperties.Controls.Add(Me.txtSubDesc1)
        Me.gbProperties.Controls.Add(Me.cboSupplier)
        Me.gbProperties.Controls.Add(Me.txtItemCost)
        Me.gbProperties.Controls.Add(Me.lblCost)
        Me.gbProperties.Controls.Add(Me.lblReference)
        Me.gbProperties.Controls.Add(Me.lblSupplier)
        Me.gbProperties.Controls.Add(Me.txtPriceC)
        Me.gbProperties.Controls.Add(Me.lblPriceC)
        Me.gbProperties.Controls.Add(Me.txtPriceB)
        Me.gbProperties.Controls.Add(Me.lblPriceB)
        Me.gbProperties.Controls.Add(Me.txtPriceA)
        Me.gbProperties.Controls.Add(Me.lblPriceA)
        Me.gbProperties.Controls.Add(Me.txtPrice)
        Me.gbProperties.Controls.Add(Me.lblPrice)
        Me.gbProperties.Controls.Add(Me.lblSubDescription2)
        Me.gbProperties.Controls.Add(Me.lblSubDescription1)
        Me.gbProperties.Controls.Add(Me.lblCategory)
        Me.gbProperties.Controls.Add(Me.lblDepartment)
        Me.gbProperties.Controls.Add(Me.lblDescription)
        Me.gbProperties.Controls.Add(Me.txtDescription)
        Me.gbProperties.Controls.Add(Me.txtReference)
        Me.gbProperties.Controls.Add(Me.cboDepartment)
        Me.gbProperties.Controls.Add(Me.cboCategory)
        Me.gbProperties.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbProperties.Location = New System.Drawing.Point(12, 12)
        Me.gbProperties.Name = "gbProperties"
        Me.gbProperties.Size = New System.Drawing.Size(682, 210)
        Me.gbProperties.TabIndex = 0
        Me.gbProperties.Text = "Properties"
        Me.gbProperties.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'lblItemLookupCode
        '
        Me.lblItemLookupCode.BackColor = System.Drawing.Color.Transparent
        Me.lblItemLookupCode.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblItemLookupCode.Location = New System.Drawing.Point(6, 28)
        Me.lblItemLookupCode.Name = "lblItemLookupCode"
        Me.lblItemLookupCode.Size = New System.Drawing.Size(134, 14)
        Me.lblItemLookupCode.TabIndex = 0
        Me.lblItemLookupCode.Text = "ItemLookupCode :"
        '
        'txtItemLookupCode
        '
        Me.txtItemLookupCode.ButtonFont = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtItemLookupCode.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtItemLookupCode.Location = New System.Drawing.Point(146, 24)
        Me.txtItemLookupCode.MaxLength = 25
        Me.txtItemLookupCode.Name = "txtItemLookupCode"
        Me.txtItemLookupCode.Size = New System.Drawing.Size(185, 20)
        Me.txtItemLookupCode.TabIndex = 1
        Me.txtItemLookupCode.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'txtSubDesc3
        '
        Me.txtSubDesc3.ButtonFont = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSubDesc3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSubDesc3.Location = New System.Drawing.Point(146, 124)
        Me.txtSubDesc3.MaxLength = 30
        Me.txtSubDesc3.Name = "txtSubDesc3"
        Me.txtSubDesc3.Size = New System.Drawing.Size(185, 20)
        Me.txtSubDesc3.TabIndex = 9
        Me.txtSubDesc3.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'lblSubDescription3
        '
        Me.lblSubDescription3.BackColor = System.Drawing.Color.Transparent
        Me.lblSubDescription3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSubDescription3.Location = New System.Drawing.Point(6, 127)
        Me.lblSubDescription3.Name = "lblSubDescription3"
        Me.lblSubDescription3.Size = New System.Drawing.Size(134, 14)
        Me.lblSubDescription3.TabIndex = 8
        Me.lblSubDescription3.Text = "Sub Description 3 :"
        '
        'txtSubDesc2
        '
        Me.txtSubDesc2.ButtonFont = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSubDesc2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSubDesc2.Location = New System.Drawing.Point(146, 100)
        Me.txtSubDesc2.MaxLength = 30
        Me.txtSubDesc2.Name = "txtSubDesc2"
        Me.txtSubDesc2.Size = New System.Drawing.Size(185, 20)
        Me.txtSubDesc2.TabIndex = 7
        Me.txtSubDesc2.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'txtSubDesc1
        '
        Me.txtSubDesc1.ButtonFont = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSubDesc1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSubDesc1.Location = New System.Drawing.Point(146, 74)
        Me.txtSubDesc1.MaxLength = 30
        Me.txtSubDesc1.Name = "txtSubDesc1"
        Me.txtSubDesc1.Size = New System.Drawing.Size(185, 20)
        Me.txtSubDesc1.TabIndex = 5
        Me.txtSubDesc1.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'cboSupplier
        '
        Me.cboSupplier.DataMember = "Supplier"
        Me.cboSupplier.DataSource = Me.dsNewItemFrm
        cboSupplier_DesignTimeLayout.LayoutString = resources.GetString("cboSupplier_DesignTimeLayout.LayoutString")
        Me.cboSupplier.DesignTimeLayout = cboSupplier_DesignTimeLayout
        Me.cboSupplier.DisplayMember = "SupplierName"
        Me.cboSupplier.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSupplier.Location = New System.Drawing.Point(146, 149)
        Me.cboSupplier.MaxLength = 30
        Me.cboSupplier.Name = "cboSupplier"
        Me.cboSupplier.SelectedIndex = -1
        Me.cboSupplier.SelectedItem = Nothing
        Me.cboSupplier.Size = New System.Drawing.Size(185, 20)
        Me.cboSupplier.TabIndex = 11
        Me.cboSupplier.ValueMember = "ID"
        Me.cboSupplier.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'dsNewItemFrm
        '
        Me.dsNewItemFrm.DataSetName = "dsNewItemFrm"
        Me.dsNewItemFrm.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'txtItemCost
        '
        Me.txtItemCost.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtItemCost.FormatMask = Janus.Windows.GridEX.NumericEditFormatMask.Currency
        Me.txtItemCost.Location = New System.Drawing.Point(490, 176)
        Me.txtItemCost.Name = "txtItemCost"
        Me.txtItemCost.Size = New System.Drawing.Size(185, 20)
        Me.txtItemCost.TabIndex = 27
        Me.txtItemCost.Text = "$0.00"
        Me.txtItemCost.Value = CType(0, Decimal)
        Me.txtItemCost.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'lblCost
        '
        Me.lblCost.BackColor = System.Drawing.Color.Transparent
        Me.lblCost.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCost.Location = New System.Drawing.Point(373, 179)
        Me.lblCost.Name = "lblCost"
        Me.lblCost.Size = New System.Drawing.Size(111, 14)
        Me.lblCost.TabIndex = 26
        Me.lblCost.Text = "Cost :"
        '
        'lblReference
        '
        Me.lblReference.BackColor = System.Drawing.Color.Transparent
        Me.lblReference.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReference.Location = New System.Drawing.Point(6, 180)
        Me.lblReference.Name = "lblReference"
        Me.lblReference.Size = New System.Drawing.Size(134, 14)
        Me.lblReference.TabIndex = 12
        Me.lblReference.Text = "Reorder Number :"
        '
        'lblSupplier
        '
        Me.lblSupplier.BackColor = System.Drawing.Color.Transparent
        Me.lblSupplier.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSupplier.Location = New System.Drawing.Point(6, 152)
        Me.lblSupplier.Name = "lblSupplier"
        Me.lblSupplier.Size = New System.Drawing.Size(134, 14)
        Me.lblSupplier.TabIndex = 10
        Me.lblSupplier.Text = "Supplier :"
        '
        'txtPriceC
        '
        Me.txtPriceC.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPriceC.FormatMask = Janus.Windows.GridEX.NumericEditFormatMask.Currency
        Me.txtPriceC.Location = New System.Drawing.Point(490, 149)
        Me.txtPriceC.Name = "txtPriceC"
        Me.txtPriceC.Size = New System.Drawing.Size(185, 20)
        Me.txtPriceC.TabIndex = 25
        Me.txtPriceC.Text = "$0.00"
        Me.txtPriceC.Value = CType(0, Decimal)
        Me.txtPriceC.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'lblPriceC
        '
        Me.lblPriceC.BackColor = System.Drawing.Color.Transparent
        Me.lblPriceC.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPriceC.Location = New System.Drawing.Point(373, 154)
        Me.lblPriceC.Name = "lblPriceC"
        Me.lblPriceC.Size = New System.Drawing.Size(111, 14)
        Me.lblPriceC.TabIndex = 24
        Me.lblPriceC.Text = "Price C :"
        '
        'txtPriceB
        '
        Me.txtPriceB.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPriceB.FormatMask = Janus.Windows.GridEX.NumericEditFormatMask.Currency
        Me.txtPriceB.Location = New System.Drawing.Point(490, 124)
        Me.txtPriceB.Name = "txtPriceB"
        Me.txtPriceB.Size = New System.Drawing.Size(185, 20)
        Me.txtPriceB.TabIndex = 23
        Me.txtPriceB.Text = "$0.00"
        Me.txtPriceB.Value = CType(0, Decimal)
        Me.txtPriceB.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'lblPriceB
        '
        Me.lblPriceB.BackColor = System.Drawing.Color.Transparent
        Me.lblPriceB.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPriceB.Location = New System.Drawing.Point(373, 128)
        Me.lblPriceB.Name = "lblPriceB"
        Me.lblPriceB.Size = New System.Drawing.Size(111, 14)
        Me.lblPriceB.TabIndex = 22
        Me.lblPriceB.Text = "Price B :"
        '
        'txtPriceA
        '
        Me.txtPriceA.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPriceA.FormatMask = Janus.Windows.GridEX.NumericEditFormatMask.Currency
        Me.txtPriceA.Location = New System.Drawing.Point(490, 100)
        Me.txtPriceA.Name = "txtPriceA"
        Me.txtPriceA.Size = New System.Drawing.Size(185, 20)
        Me.txtPriceA.TabIndex = 21
        Me.txtPriceA.Text = "$0.00"
        Me.txtPriceA.Value = CType(0, Decimal)
        Me.txtPriceA.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'lblPriceA
        '
        Me.lblPriceA.BackColor = System.Drawing.Color.Transparent
        Me.lblPriceA.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPriceA.Location = New System.Drawing.Point(373, 104)
        Me.lblPriceA.Name = "lblPriceA"
        Me.lblPriceA.Size = New System.Drawing.Size(111, 14)
        Me.lblPriceA.TabIndex = 20
        Me.lblPriceA.Text = "Price A :"
        '
        'txtPrice
        '
        Me.txtPrice.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPrice.FormatMask = Janus.Windows.GridEX.NumericEditFormatMask.Currency
        Me.txtPrice.Location = New System.Drawing.Point(490, 74)
        Me.txtPrice.Name = "txtPrice"
        Me.txtPrice.Size = New System.Drawing.Size(185, 20)
        Me.txtPrice.TabIndex = 19
        Me.txtPrice.Text = "$0.00"
        Me.txtPrice.Value = CType(0, Decimal)
        Me.txtPrice.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'lblPrice
        '
        Me.lblPrice.BackColor = System.Drawing.Color.Transparent
        Me.lblPrice.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrice.Location = New System.Drawing.Point(373, 78)
        Me.lblPrice.Name = "lblPrice"
        Me.lblPrice.Size = New System.Drawing.Size(111, 14)
        Me.lblPrice.TabIndex = 18
        Me.lblPrice.Text = "Price :"
        '
        'lblSubDescription2
        '
        Me.lblSubDescription2.BackColor = System.Drawing.Color.Transparent
        Me.lblSubDescription2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSubDescription2.Location = New System.Drawing.Point(6, 103)
        Me.lblSubDescription2.Name = "lblSubDescription2"
        Me.lblSubDescription2.Size = New System.Drawing.Size(134, 14)
        Me.lblSubDescription2.TabIndex = 6
        Me.lblSubDescription2.Text = "Sub Description 2 :"
        '
        'lblSubDescription1
        '
        Me.lblSubDescription1.BackColor = System.Drawing.Color.Transparent
        Me.lblSubDescription1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSubDescription1.Location = New System.Drawing.Point(6, 78)
        Me.lblSubDescription1.Name = "lblSubDescription1"
        Me.lblSubDescription1.Size = New System.Drawing.Size(134, 14)
        Me.lblSubDescription1.TabIndex = 4
        Me.lblSubDescription1.Text = "Sub Description 1 :"
        '
        'lblCategory
        '
        Me.lblCategory.BackColor = System.Drawing.Color.Transparent
        Me.lblCategory.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCategory.Location = New System.Drawing.Point(373, 52)
        Me.lblCategory.Name = "lblCategory"
        Me.lblCategory.Size = New System.Drawing.Size(111, 14)
        Me.lblCategory.TabIndex = 16
        Me.lblCategory.Text = "Category :"
        '
        'lblDepartment
        '
        Me.lblDepartment.BackColor = System.Drawing.Color.Transparent
        Me.lblDepartment.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDepartment.Location = New System.Drawing.Point(373, 28)
        Me.lblDepartment.Name = "lblDepartment"
        Me.lblDepartment.Size = New System.Drawing.Size(111, 14)
        Me.lblDepartment.TabIndex = 14
        Me.lblDepartment.Text = "Department :"
        '
        'lblDescription
        '
        Me.lblDescription.BackColor = System.Drawing.Color.Transparent
        Me.lblDescription.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(6, 52)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(134, 14)
        Me.lblDescription.TabIndex = 2
        Me.lblDescription.Text = "Description :"
        '
        'txtDescription
        '
        Me.txtDescription.ButtonFont = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescription.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescription.Location = New System.Drawing.Point(146, 50)
        Me.txtDescription.MaxLength = 30
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(185, 20)
        Me.txtDescription.TabIndex = 3
        Me.txtDescription.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'txtReference
        '
        Me.txtReference.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtReference.Location = New System.Drawing.Point(146, 176)
        Me.txtReference.MaxLength = 25
        Me.txtReference.Name = "txtReference"
        Me.txtReference.Size = New System.Drawing.Size(185, 20)
        Me.txtReference.TabIndex = 13
        Me.txtReference.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'cboDepartment
        '
        Me.cboDepartment.ComboStyle = Janus.Windows.GridEX.ComboStyle.DropDownList
        Me.cboDepartment.DataMember = "Department"
        Me.cboDepartment.DataSource = Me.dsNewItemFrm
        cboDepartment_DesignTimeLayout.LayoutString = resources.GetString("cboDepartment_DesignTimeLayout.LayoutString")
        Me.cboDepartment.DesignTimeLayout = cboDepartment_DesignTimeLayout
        Me.cboDepartment.DisplayMember = "Name"
        Me.cboDepartment.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDepartment.Location = New System.Drawing.Point(490, 24)
        Me.cboDepartment.MaxLength = 30
        Me.cboDepartment.Name = "cboDepartment"
        Me.cboDepartment.SelectedIndex = -1
        Me.cboDepartment.SelectedItem = Nothing
        Me.cboDepartment.Size = New System.Drawing.Size(185, 20)
        Me.cboDepartment.TabIndex = 15
        Me.cboDepartment.ValueMember = "ID"
        Me.cboDepartment.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'cboCategory
        '
        Me.cboCategory.ComboStyle = Janus.Windows.GridEX.ComboStyle.DropDownList
        Me.cboCategory.DataMember = "Category"
        Me.cboCategory.DataSource = Me.dsNewItemFrm
        cboCategory_DesignTimeLayout.LayoutString = resources.GetString("cboCategory_DesignTimeLayout.LayoutString")
        Me.cboCategory.DesignTimeLayout = cboCategory_DesignTimeLayout
        Me.cboCategory.DisplayMember = "Name"
        Me.cboCategory.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCategory.Location = New System.Drawing.Point(490, 50)
        Me.cboCategory.MaxLength = 30
        Me.cboCategory.Name = "cboCategory"
        Me.cboCategory.SelectedIndex = -1
        Me.cboCategory.SelectedItem = Nothing
        Me.cboCategory.Size = New System.Drawing.Size(185, 20)
        Me.cboCategory.TabIndex = 17
        Me.cboCategory.ValueMember = "ID"
        Me.cboCategory.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'btnAdd
        '
        Me.btnAdd.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAdd.ImageHorizontalAlignment = Janus.Windows.EditControls.ImageHorizontalAlignment.Far
        Me.btnAdd.Location = New System.Drawing.Point(512, 228)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(88, 23)
        Me.btnAdd.TabIndex = 1
        Me.btnAdd.Text = "&Add"
        Me.btnAdd.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'btnClear
        '
        Me.btnClear.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClear.ImageHorizontalAlignment = Janus.Windows.EditControls.ImageHorizontalAlignment.Far
        Me.btnClear.Location = New System.Drawing.Point(12, 228)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(88, 23)
        Me.btnClear.TabIndex = 3
        Me.btnClear.Text = "C&lear"
        Me.btnClear.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'btnClose
        '
        Me.btnClose.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.ImageHorizontalAlignment = Janus.Windows.EditControls.ImageHorizontalAlignment.Far
        Me.btnClose.Location = New System.Drawing.Point(606, 228)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(88, 23)
        Me.btnClose.TabIndex = 2
        Me.btnClose.Text = "Close"
        Me.btnClose.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'SQLCon
        '
        Me.SQLCon.FireInfoMessageEventOnUserErrors = False
        '
        'daDepartment
        '
        Me.daDepartment.SelectCommand = Me.SqlSelectCommand2
        Me.daDepartment.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "Department", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("ID", "ID"), New System.Data.Common.DataColumnMapping("Name", "Name"), New System.Data.Common.DataColumnMapping("Code", "Code")})})
        '
        'SqlSelectCommand2
        '
        Me.SqlSelectCommand2.CommandText = "SELECT ID, Name, Code FROM Department Order by Name"
        Me.SqlSelectCommand2.Connection = Me.SQLCon
        '
        'daCategory
        '
        Me.daCategory.SelectCommand = Me.SqlSelectCommand3
        Me.daCategory.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "Category", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("ID", "ID"), New System.Data.Common.DataColumnMapping("Name", "Name"), New System.Data.Common.DataColumnMapping("Code", "Code")})})
        '
        'SqlSelectCommand3
        '
        Me.SqlSelectCommand3.CommandText = "SELECT ID, Name, Code From Category"
        Me.SqlSelectCommand3.Connection = Me.SQLCon
        '
        'daSupplier
        '
        Me.daSupplier.SelectCommand = Me.SqlSelectCommand4
        Me.daSupplier.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "Supplier", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("ID", "ID"), New System.Data.Common.DataColumnMapping("SupplierName", "SupplierName"), New System.Data.Common.DataColumnMapping("Code", "Code")})})
        '
        'SqlSelectCommand4
        '
        Me.SqlSelectCommand4.CommandText = "SELECT ID, SupplierName, Code FROM Supplier"
        Me.SqlSelectCommand4.Connection = Me.SQLCon
        '
        'chkDoNotClearDetails
        '
        Me.chkDoNotClearDetails.BackColor = System.Drawing.Color.Transparent
        Me.chkDoNotClearDetails.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDoNotClearDetails.Location = New System.Drawing.Point(106, 232)
        Me.chkDoNotClearDetails.Name = "chkDoNotClearDetails"
        Me.chkDoNotClearDetails.Size = New System.Drawing.Size(276, 14)
        Me.chkDoNotClearDetails.TabIndex = 5
        Me.chkDoNotClearDetails.Text = "Do not clear item details"
        Me.chkDoNotClearDetails.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'NewItemFrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(702, 261)
        Me.Controls.Add(Me.chkDoNotClearDetails)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.gbProperties)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "NewItemFrm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "New Item"
        CType(Me.gbProperties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbProperties.ResumeLayout(False)
        Me.gbProperties.PerformLayout()
        CType(Me.cboSupplier, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dsNewItemFrm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboDepartment, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboCategory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbProperties As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents txtSubDesc3 As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents lblSubDescription3 As System.Windows.Forms.Label
    Friend WithEvents txtSubDesc2 As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents txtSubDesc1 As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents cboSupplier As Janus.Windows.GridEX.EditControls.MultiColumnCombo
    Friend WithEvents txtItemCost As Janus.Windows.GridEX.EditControls.NumericEditBox
    Friend WithEvents lblCost As System.Windows.Forms.Label
    Friend WithEvents lblReference As System.Windows.Forms.Label
    Friend WithEvents lblSupplier As System.Windows.Forms.Label
    Friend WithEvents txtPriceC As Janus.Windows.GridEX.EditControls.NumericEditBox
    Friend WithEvents lblPriceC As System.Windows.Forms.Label
    Friend WithEvents txtPriceB As Janus.Windows.GridEX.EditControls.NumericEditBox
    Friend WithEvents lblPriceB As System.Windows.Forms.Label
    Friend WithEvents txtPriceA As Janus.Windows.GridEX.EditControls.NumericEditBox
    Friend WithEvents lblPriceA As System.Windows.Forms.Label
    Friend WithEvents txtPrice As Janus.Windows.GridEX.EditControls.NumericEditBox
    Friend WithEvents lblPrice As System.Windows.Forms.Label
    Friend WithEvents lblSubDescription2 As System.Windows.Forms.Label
    Friend WithEvents lblSubDescription1 As System.Windows.Forms.Label
    Friend WithEvents lblCategory As System.Windows.Forms.Label
    Friend WithEvents lblDepartment As System.Windows.Forms.Label
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents txtDescription As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents txtReference As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents cboDepartment As Janus.Windows.GridEX.EditControls.MultiColumnCombo
    Friend WithEvents cboCategory As Janus.Windows.GridEX.EditControls.MultiColumnCombo
    Friend WithEvents lblItemLookupCode As System.Windows.Forms.Label
    Friend WithEvents txtItemLookupCode As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents btnAdd As Janus.Windows.EditControls.UIButton
    Friend WithEvents btnClear As Janus.Windows.EditControls.UIButton
    Friend WithEvents btnClose As Janus.Windows.EditControls.UIButton
    Friend WithEvents SQLCon As System.Data.SqlClient.SqlConnection
    Friend WithEvents dsNewItemFrm As RMSImportItems.dsNewItemFrm
    Friend WithEvents daDepartment As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents SqlSelectCommand2 As System.Data.SqlClient.SqlCommand
    Friend WithEvents daCategory As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents SqlSelectCommand3 As System.Data.SqlClient.SqlCommand
    Friend WithEvents daSupplier As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents SqlSelectCommand4 As System.Data.SqlClient.SqlCommand
    Friend WithEvents chkDoNotClearDetails As Janus.Windows.EditControls.UICheckBox
End Class
