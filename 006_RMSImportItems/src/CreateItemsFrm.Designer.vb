Partial Class CreateItemsFrm
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim bcNiMain_Layout_0 As Janus.Windows.GridEX.GridEXLayout
        Dim Summary_Layout_0 As Janus.Windows.GridEX.GridEXLayout
        Dim bcNiMain_Layout_1 As Janus.Windows.GridEX.GridEXLayout
        Dim Store_Layout_0 As Janus.Windows.GridEX.GridEXLayout
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CreateItemsFrm))
        Dim UiStatusBarPanel1 As Janus.Windows.UI.StatusBar.UIStatusBarPanel = New Janus.Windows.UI.StatusBar.UIStatusBarPanel
        Dim UiStatusBarPanel2 As Janus.Windows.UI.StatusBar.UIStatusBarPanel = New Janus.Windows.UI.StatusBar.UIStatusBarPanel
        Dim UiStatusBarPanel3 As Janus.Windows.UI.StatusBar.UIStatusBarPanel = New Janus.Windows.UI.StatusBar.UIStatusBarPanel
        bcNiMain_Layout_0 = New Janus.Windows.GridEX.GridEXLayout
        Store_Layout_0 = New Janus.Windows.GridEX.GridEXLayout
        bcNiMain_Layout_1 = New Janus.Windows.GridEX.GridEXLayout
        Summary_Layout_0 = New Janus.Windows.GridEX.GridEXLayout
        Me.dsCreateItems = New RMSImportItems.dsCreateItems
        Me.dsSummary = New System.Data.DataSet
        Me.dtSummary = New System.Data.DataTable
        Me.dcSType = New System.Data.DataColumn
        Me.dcSText = New System.Data.DataColumn
        Me.SqlSelectCommand1 = New System.Data.SqlClient.SqlCommand
        Me.SQLCon = New System.Data.SqlClient.SqlConnection
        Me.daCreateItems = New System.Data.SqlClient.SqlDataAdapter
        Me.SqlDeleteCommand = New System.Data.SqlClient.SqlCommand
        Me.SqlInsertCommand = New System.Data.SqlClient.SqlCommand
        Me.SqlUpdateCommand = New System.Data.SqlClient.SqlCommand
        Me.cmGrid = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.miHideUnhide = New System.Windows.Forms.ToolStripMenuItem
        Me.miResetGridColumns = New System.Windows.Forms.ToolStripMenuItem
        Me.miExportToExcel = New System.Windows.Forms.ToolStripMenuItem
        Me.btnExit = New Janus.Windows.EditControls.UIButton
        Me.btnRemove = New Janus.Windows.EditControls.UIButton
        Me.btnImport = New Janus.Windows.EditControls.UIButton
        Me.sBar = New Janus.Windows.UI.StatusBar.UIStatusBar
        Me.btnValidate = New Janus.Windows.EditControls.UIButton
        Me.GridItems = New Janus.Windows.GridEX.GridEX
        Me.tabWizard = New Janus.Windows.UI.Tab.UITab
        Me.tpWelcome = New Janus.Windows.UI.Tab.UITabPage
        Me.lblWelcomeDetail = New System.Windows.Forms.Label
        Me.txtWelcome = New Janus.Windows.GridEX.EditControls.EditBox
        Me.tpItems = New Janus.Windows.UI.Tab.UITabPage
        Me.lblNavItems = New System.Windows.Forms.Label
        Me.btnClear = New Janus.Windows.EditControls.UIButton
        Me.lblItems = New System.Windows.Forms.Label
        Me.txtItems = New Janus.Windows.GridEX.EditControls.EditBox
        Me.btnAdd = New Janus.Windows.EditControls.UIButton
        Me.tpStores = New Janus.Windows.UI.Tab.UITabPage
        Me.lblNavStore = New System.Windows.Forms.Label
        Me.txtStores = New Janus.Windows.GridEX.EditControls.EditBox
        Me.gridStore = New Janus.Windows.GridEX.GridEX
        Me.lblStores = New System.Windows.Forms.Label
        Me.tpPOPlanner = New Janus.Windows.UI.Tab.UITabPage
        Me.lblNavPO = New System.Windows.Forms.Label
        Me.cbWarehouse = New Janus.Windows.EditControls.UIComboBox
        Me.lblWarehouse = New System.Windows.Forms.Label
        Me.lblPOQuantities = New System.Windows.Forms.Label
        Me.GridPO = New Janus.Windows.GridEX.GridEX
        Me.txtPOPlanner = New Janus.Windows.GridEX.EditControls.EditBox
        Me.tpFinish = New Janus.Windows.UI.Tab.UITabPage
        Me.lblNavFinish = New System.Windows.Forms.Label
        Me.GridLog = New Janus.Windows.GridEX.GridEX
        Me.lblFinishDetail = New System.Windows.Forms.Label
        Me.txtFinish = New Janus.Windows.GridEX.EditControls.EditBox
        Me.btnBack = New Janus.Windows.EditControls.UIButton
        Me.btnNext = New Janus.Windows.EditControls.UIButton
        Me.daStore = New System.Data.SqlClient.SqlDataAdapter
        Me.SqlCommand1 = New System.Data.SqlClient.SqlCommand
        Me.btnConfig = New Janus.Windows.EditControls.UIButton
        CType(Me.dsCreateItems, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dsSummary, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtSummary, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmGrid.SuspendLayout()
        CType(Me.GridItems, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tabWizard, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabWizard.SuspendLayout()
        Me.tpWelcome.SuspendLayout()
        Me.tpItems.SuspendLayout()
        Me.tpStores.SuspendLayout()
        CType(Me.gridStore, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpPOPlanner.SuspendLayout()
        CType(Me.GridPO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpFinish.SuspendLayout()
        CType(Me.GridLog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dsCreateItems
        '
        Me.dsCreateItems.DataSetName = "dsCreateItems"
        Me.dsCreateItems.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'dsSummary
        '
        Me.dsSummary.DataSetName = "Summary"
        Me.dsSummary.Tables.AddRange(New System.Data.DataTable() {Me.dtSummary})
        '
        'dtSummary
        '
        Me.dtSummary.Columns.AddRange(New System.Data.DataColumn() {Me.dcSType, Me.dcSText})
        Me.dtSummary.TableName = "Summary"
        '
        'dcSType
        '
        Me.dcSType.ColumnName = "SType"
        Me.dcSType.DataType = GetType(Integer)
        '
        'dcSText
        '
        Me.dcSText.ColumnName = "SText"
        '
        'SqlSelectCommand1
        '
        Me.SqlSelectCommand1.CommandText = resources.GetString("SqlSelectCommand1.CommandText")
        Me.SqlSelectCommand1.Connection = Me.SQLCon
        Me.SqlSelectCommand1.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@Computer", System.Data.SqlDbType.NVarChar, 255, "Computer")})
        '
        'SQLCon
        '
        Me.SQLCon.ConnectionString = "Data Source=devserver.example;Initial Catalog=HQPrueba2"
        Me.SQLCon.FireInfoMessageEventOnUserErrors = False
        '
        'daCreateItems
        '
        Me.daCreateItems.DeleteCommand = Me.SqlDeleteCommand
        Me.daCreateItems.InsertCommand = Me.SqlInsertCommand
        Me.daCreateItems.SelectCommand = Me.SqlSelectCommand1
        Me.daCreateItems.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "bcNiMain", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("ID", "ID"), New System.Data.Common.DataColumnMapping("Alias", "Alias"), New System.Data.Common.DataColumnMapping("BarcodeFormat", "BarcodeFormat"), New System.Data.Common.DataColumnMapping("BinLocation", "BinLocation"), New System.Data.Common.DataColumnMapping("BuydownPrice", "BuydownPrice"), New System.Data.Common.DataColumnMapping("BuydownQuantity", "BuydownQuantity"), New System.Data.Common.DataColumnMapping("Category", "Category"), New System.Data.Common.DataColumnMapping("Cost", "Cost"), New System.Data.Common.DataColumnMapping("Department", "Department"), New System.Data.Common.DataColumnMapping("Description", "Description"), New System.Data.Common.DataColumnMapping("ExtendedDescription", "ExtendedDescription"), New System.Data.Common.DataColumnMapping("FoodStampable", "FoodStampable"), New System.Data.Common.DataColumnMapping("ItemLookupCode", "ItemLookupCode"), New System.Data.Common.DataColumnMapping("ItemNotDiscountable", "ItemNotDiscountable"), New System.Data.Common.DataColumnMapping("ItemType", "ItemType"), New System.Data.Common.DataColumnMapping("LastCost", "LastCost"), New System.Data.Common.DataColumnMapping("LastReceived", "LastReceived"), New System.Data.Common.DataColumnMapping("LastSold", "LastSold"), New System.Data.Common.DataColumnMapping("LastUpdated", "LastUpdated"), New System.Data.Common.DataColumnMapping("MPQ", "MPQ"), New System.Data.Common.DataColumnMapping("MinimumOrder", "MinimumOrder"), New System.Data.Common.DataColumnMapping("MSRP", "MSRP"), New System.Data.Common.DataColumnMapping("Notes", "Notes"), New System.Data.Common.DataColumnMapping("ParentItem", "ParentItem"), New System.Data.Common.DataColumnMapping("ParentQuantity", "ParentQuantity"), New System.Data.Common.DataColumnMapping("PictureName", "PictureName"), New System.Data.Common.DataColumnMapping("Price", "Price"), New System.Data.Common.DataColumnMapping("PriceA", "PriceA"), New System.Data.Common.DataColumnMapping("PriceB", "PriceB"), New System.Data.Common.DataColumnMapping("PriceC", "PriceC"), New System.Data.Common.DataColumnMapping("PriceLowerBound", "PriceLowerBound"), New System.Data.Common.DataColumnMapping("PriceMustBeEntered", "PriceMustBeEntered"), New System.Data.Common.DataColumnMapping("PriceUpperBound", "PriceUpperBound"), New System.Data.Common.DataColumnMapping("Quantity", "Quantity"), New System.Data.Common.DataColumnMapping("QuantityCommitted", "QuantityCommitted"), New System.Data.Common.DataColumnMapping("QuantityEntryNotAllowed", "QuantityEntryNotAllowed"), New System.Data.Common.DataColumnMapping("QuantityPOPlanner", "QuantityPOPlanner"), New System.Data.Common.DataColumnMapping("ReorderPoint", "ReorderPoint"), New System.Data.Common.DataColumnMapping("ReorderNumber", "ReorderNumber"), New System.Data.Common.DataColumnMapping("ReplacementCost", "ReplacementCost"), New System.Data.Common.DataColumnMapping("RestockLevel", "RestockLevel"), New System.Data.Common.DataColumnMapping("SaleEndDate", "SaleEndDate"), New System.Data.Common.DataColumnMapping("SalePrice", "SalePrice"), New System.Data.Common.DataColumnMapping("SaleStartDate", "SaleStartDate"), New System.Data.Common.DataColumnMapping("SubDescription1", "SubDescription1"), New System.Data.Common.DataColumnMapping("SubDescription2", "SubDescription2"), New System.Data.Common.DataColumnMapping("SubDescription3", "SubDescription3"), New System.Data.Common.DataColumnMapping("Supplier", "Supplier"), New System.Data.Common.DataColumnMapping("SupplierCost", "SupplierCost"), New System.Data.Common.DataColumnMapping("TareWeight", "TareWeight"), New System.Data.Common.DataColumnMapping("TareWeightPercent", "TareWeightPercent"), New System.Data.Common.DataColumnMapping("TaxCode", "TaxCode"), New System.Data.Common.DataColumnMapping("UnitOfMeasure", "UnitOfMeasure"), New System.Data.Common.DataColumnMapping("WebItem", "WebItem"), New System.Data.Common.DataColumnMapping("Weight", "Weight"), New System.Data.Common.DataColumnMapping("Computer", "Computer"), New System.Data.Common.DataColumnMapping("ItemStatus", "ItemStatus"), New System.Data.Common.DataColumnMapping("LogText", "LogText"), New System.Data.Common.DataColumnMapping("LogTime", "LogTime")})})
        Me.daCreateItems.UpdateCommand = Me.SqlUpdateCommand
        '
        'SqlDeleteCommand
        '
        Me.SqlDeleteCommand.CommandText = "DELETE FROM [bcNiMain] WHERE (([ID] = @Original_ID))"
        Me.SqlDeleteCommand.Connection = Me.SQLCon
        Me.SqlDeleteCommand.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@Original_ID", System.Data.SqlDbType.Int, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ID", System.Data.DataRowVersion.Original, Nothing)})
        '
        'SqlInsertCommand
        '
        Me.SqlInsertCommand.CommandText = resources.GetString("SqlInsertCommand.CommandText")
        Me.SqlInsertCommand.Connection = Me.SQLCon
        Me.SqlInsertCommand.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@Alias", System.Data.SqlDbType.NVarChar, 0, "Alias"), New System.Data.SqlClient.SqlParameter("@BarcodeFormat", System.Data.SqlDbType.SmallInt, 0, "BarcodeFormat"), New System.Data.SqlClient.SqlParameter("@BinLocation", System.Data.SqlDbType.NVarChar, 0, "BinLocation"), New System.Data.SqlClient.SqlParameter("@BuydownPrice", System.Data.SqlDbType.Money, 0, "BuydownPrice"), New System.Data.SqlClient.SqlParameter("@BuydownQuantity", System.Data.SqlDbType.Float, 0, "BuydownQuantity"), New System.Data.SqlClient.SqlParameter("@Category", System.Data.SqlDbType.NVarChar, 0, "Category"), New System.Data.SqlClient.SqlParameter("@Cost", System.Data.SqlDbType.Money, 0, "Cost"), New System.Data.SqlClient.SqlParameter("@Department", System.Data.SqlDbType.NVarChar, 0, "Department"), New System.Data.SqlClient.SqlParameter("@Description", System.Data.SqlDbType.NVarChar, 0, "Description"), New System.Data.SqlClient.SqlParameter("@ExtendedDescription", System.Data.SqlDbType.NText, 0, "ExtendedDescription"), New System.Data.SqlClient.SqlParameter("@FoodStampable", System.Data.SqlDbType.Bit, 0, "FoodStampable"), New System.Data.SqlClient.SqlParameter("@ItemLookupCode", System.Data.SqlDbType.NVarChar, 0, "ItemLookupCode"), New System.Data.SqlClient.SqlParameter("@ItemNotDiscountable", System.Data.SqlDbType.Bit, 0, "ItemNotDiscountable"), New System.Data.SqlClient.SqlParameter("@ItemType", System.Data.SqlDbType.SmallInt, 0, "ItemType"), New System.Data.SqlClient.SqlParameter("@LastCost", System.Data.SqlDbType.Money, 0, "LastCost"), New System.Data.SqlClient.SqlParameter("@LastReceived", System.Data.SqlDbType.DateTime, 0, "LastReceived"), New System.Data.SqlClient.SqlParameter("@LastSold", System.Data.SqlDbType.DateTime, 0, "LastSold"), New System.Data.SqlClient.SqlParameter("@LastUpdated", System.Data.SqlDbType.DateTime, 0, "LastUpdated"), New System.Data.SqlClient.SqlParameter("@MPQ", System.Data.SqlDbType.Int, 0, "MPQ"), New System.Data.SqlClient.SqlParameter("@MinimumOrder", System.Data.SqlDbType.Float, 0, "MinimumOrder"), New System.Data.SqlClient.SqlParameter("@MSRP", System.Data.SqlDbType.Money, 0, "MSRP"), New System.Data.SqlClient.SqlParameter("@Notes", System.Data.SqlDbType.NText, 0, "Notes"), New System.Data.SqlClient.SqlParameter("@ParentItem", System.Data.SqlDbType.NVarChar, 0, "ParentItem"), New System.Data.SqlClient.SqlParameter("@ParentQuantity", System.Data.SqlDbType.Float, 0, "ParentQuantity"), New System.Data.SqlClient.SqlParameter("@PictureName", System.Data.SqlDbType.NVarChar, 0, "PictureName"), New System.Data.SqlClient.SqlParameter("@Price", System.Data.SqlDbType.Money, 0, "Price"), New System.Data.SqlClient.SqlParameter("@PriceA", System.Data.SqlDbType.Money, 0, "PriceA"), New System.Data.SqlClient.SqlParameter("@PriceB", System.Data.SqlDbType.Money, 0, "PriceB"), New System.Data.SqlClient.SqlParameter("@PriceC", System.Data.SqlDbType.Money, 0, "PriceC"), New System.Data.SqlClient.SqlParameter("@PriceLowerBound", System.Data.SqlDbType.Money, 0, "PriceLowerBound"), New System.Data.SqlClient.SqlParameter("@PriceMustBeEntered", System.Data.SqlDbType.Bit, 0, "PriceMustBeEntered"), New System.Data.SqlClient.SqlParameter("@PriceUpperBound", System.Data.SqlDbType.Money, 0, "PriceUpperBound"), New System.Data.SqlClient.SqlParameter("@Quantity", System.Data.SqlDbType.Float, 0, "Quantity"), New System.Data.SqlClient.SqlParameter("@QuantityCommitted", System.Data.SqlDbType.Float, 0, "QuantityCommitted"), New System.Data.SqlClient.SqlParameter("@QuantityEntryNotAllowed", System.Data.SqlDbType.Bit, 0, "QuantityEntryNotAllowed"), New System.Data.SqlClient.SqlParameter("@QuantityPOPlanner", System.Data.SqlDbType.Float, 0, "QuantityPOPlanner"), New System.Data.SqlClient.SqlParameter("@ReorderPoint", System.Data.SqlDbType.Float, 0, "ReorderPoint"), New System.Data.SqlClient.SqlParameter("@ReorderNumber", System.Data.SqlDbType.NVarChar, 0, "ReorderNumber"), New System.Data.SqlClient.SqlParameter("@ReplacementCost", System.Data.SqlDbType.Money, 0, "ReplacementCost"), New System.Data.SqlClient.SqlParameter("@RestockLevel", System.Data.SqlDbType.Float, 0, "RestockLevel"), New System.Data.SqlClient.SqlParameter("@SaleEndDate", System.Data.SqlDbType.DateTime, 0, "SaleEndDate"), New System.Data.SqlClient.SqlParameter("@SalePrice", System.Data.SqlDbType.Money, 0, "SalePrice"), New System.Data.SqlClient.SqlParameter("@SaleStartDate", System.Data.SqlDbType.DateTime, 0, "SaleStartDate"), New System.Data.SqlClient.SqlParameter("@SubDescription1", System.Data.SqlDbType.NVarChar, 0, "SubDescription1"), New System.Data.SqlClient.SqlParameter("@SubDescription2", System.Data.SqlDbType.NVarChar, 0, "SubDescription2"), New System.Data.SqlClient.SqlParameter("@SubDescription3", System.Data.SqlDbType.NVarChar, 0, "SubDescription3"), New System.Data.SqlClient.SqlParameter("@Supplier", System.Data.SqlDbType.NVarChar, 0, "Supplier"), New System.Data.SqlClient.SqlParameter("@SupplierCost", System.Data.SqlDbType.Money, 0, "SupplierCost"), New System.Data.SqlClient.SqlParameter("@TareWeight", System.Data.SqlDbType.Float, 0, "TareWeight"), New System.Data.SqlClient.SqlParameter("@TareWeightPercent", System.Data.SqlDbType.Float, 0, "TareWeightPercent"), New System.Data.SqlClient.SqlParameter("@TaxCode", System.Data.SqlDbType.NVarChar, 0, "TaxCode"), New System.Data.SqlClient.SqlParameter("@UnitOfMeasure", System.Data.SqlDbType.NVarChar, 0, "UnitOfMeasure"), New System.Data.SqlClient.SqlParameter("@WebItem", System.Data.SqlDbType.Bit, 0, "WebItem"), New System.Data.SqlClient.SqlParameter("@Weight", System.Data.SqlDbType.Float, 0, "Weight"), New System.Data.SqlClient.SqlParameter("@Computer", System.Data.SqlDbType.NVarChar, 0, "Computer"), New System.Data.SqlClient.SqlParameter("@ItemStatus", System.Data.SqlDbType.TinyInt, 0, "ItemStatus"), New System.Data.SqlClient.SqlParameter("@LogText", System.Data.SqlDbType.NVarChar, 0, "LogText"), New System.Data.SqlClient.SqlParameter("@LogTime", System.Data.SqlDbType.DateTime, 0, "LogTime")})
        '
        'SqlUpdateCommand
        '
        Me.SqlUpdateCommand.CommandText = resources.GetString("SqlUpdateCommand.CommandText")
        Me.SqlUpdateCommand.Connection = Me.SQLCon
        Me.SqlUpdateCommand.Parameters.AddRange(New System.Data.SqlClient.SqlParameter() {New System.Data.SqlClient.SqlParameter("@Alias", System.Data.SqlDbType.NVarChar, 0, "Alias"), New System.Data.SqlClient.SqlParameter("@BarcodeFormat", System.Data.SqlDbType.SmallInt, 0, "BarcodeFormat"), New System.Data.SqlClient.SqlParameter("@BinLocation", System.Data.SqlDbType.NVarChar, 0, "BinLocation"), New System.Data.SqlClient.SqlParameter("@BuydownPrice", System.Data.SqlDbType.Money, 0, "BuydownPrice"), New System.Data.SqlClient.SqlParameter("@BuydownQuantity", System.Data.SqlDbType.Float, 0, "BuydownQuantity"), New System.Data.SqlClient.SqlParameter("@Category", System.Data.SqlDbType.NVarChar, 0, "Category"), New System.Data.SqlClient.SqlParameter("@Cost", System.Data.SqlDbType.Money, 0, "Cost"), New System.Data.SqlClient.SqlParameter("@Department", System.Data.SqlDbType.NVarChar, 0, "Department"), New System.Data.SqlClient.SqlParameter("@Description", System.Data.SqlDbType.NVarChar, 0, "Description"), New System.Data.SqlClient.SqlParameter("@ExtendedDescription", System.Data.SqlDbType.NText, 0, "ExtendedDescription"), New System.Data.SqlClient.SqlParameter("@FoodStampable", System.Data.SqlDbType.Bit, 0, "FoodStampable"), New System.Data.SqlClient.SqlParameter("@ItemLookupCode", System.Data.SqlDbType.NVarChar, 0, "ItemLookupCode"), New System.Data.SqlClient.SqlParameter("@ItemNotDiscountable", System.Data.SqlDbType.Bit, 0, "ItemNotDiscountable"), New System.Data.SqlClient.SqlParameter("@ItemType", System.Data.SqlDbType.SmallInt, 0, "ItemType"), New System.Data.SqlClient.SqlParameter("@LastCost", System.Data.SqlDbType.Money, 0, "LastCost"), New System.Data.SqlClient.SqlParameter("@LastReceived", System.Data.SqlDbType.DateTime, 0, "LastReceived"), New System.Data.SqlClient.SqlParameter("@LastSold", System.Data.SqlDbType.DateTime, 0, "LastSold"), New System.Data.SqlClient.SqlParameter("@LastUpdated", System.Data.SqlDbType.DateTime, 0, "LastUpdated"), New System.Data.SqlClient.SqlParameter("@MPQ", System.Data.SqlDbType.Int, 0, "MPQ"), New System.Data.SqlClient.SqlParameter("@MinimumOrder", System.Data.SqlDbType.Float, 0, "MinimumOrder"), New System.Data.SqlClient.SqlParameter("@MSRP", System.Data.SqlDbType.Money, 0, "MSRP"), New System.Data.SqlClient.SqlParameter("@Notes", System.Data.SqlDbType.NText, 0, "Notes"), New System.Data.SqlClient.SqlParameter("@ParentItem", System.Data.SqlDbType.NVarChar, 0, "ParentItem"), New System.Data.SqlClient.SqlParameter("@ParentQuantity", System.Data.SqlDbType.Float, 0, "ParentQuantity"), New System.Data.SqlClient.SqlParameter("@PictureName", System.Data.SqlDbType.NVarChar, 0, "PictureName"), New System.Data.SqlClient.SqlParameter("@Price", System.Data.SqlDbType.Money, 0, "Price"), New System.Data.SqlClient.SqlParameter("@PriceA", System.Data.SqlDbType.Money, 0, "PriceA"), New System.Data.SqlClient.SqlParameter("@PriceB", System.Data.SqlDbType.Money, 0, "PriceB"), New System.Data.SqlClient.SqlParameter("@PriceC", System.Data.SqlDbType.Money, 0, "PriceC"), New System.Data.SqlClient.SqlParameter("@PriceLowerBound", System.Data.SqlDbType.Money, 0, "PriceLowerBound"), New System.Data.SqlClient.SqlParameter("@PriceMustBeEntered", System.Data.SqlDbType.Bit, 0, "PriceMustBeEntered"), New System.Data.SqlClient.SqlParameter("@PriceUpperBound", System.Data.SqlDbType.Money, 0, "PriceUpperBound"), New System.Data.SqlClient.SqlParameter("@Quantity", System.Data.SqlDbType.Float, 0, "Quantity"), New System.Data.SqlClient.SqlParameter("@QuantityCommitted", System.Data.SqlDbType.Float, 0, "QuantityCommitted"), New System.Data.SqlClient.SqlParameter("@QuantityEntryNotAllowed", System.Data.SqlDbType.Bit, 0, "QuantityEntryNotAllowed"), New System.Data.SqlClient.SqlParameter("@QuantityPOPlanner", System.Data.SqlDbType.Float, 0, "QuantityPOPlanner"), New System.Data.SqlClient.SqlParameter("@ReorderPoint", System.Data.SqlDbType.Float, 0, "ReorderPoint"), New System.Data.SqlClient.SqlParameter("@ReorderNumber", System.Data.SqlDbType.NVarChar, 0, "ReorderNumber"), New System.Data.SqlClient.SqlParameter("@ReplacementCost", System.Data.SqlDbType.Money, 0, "ReplacementCost"), New System.Data.SqlClient.SqlParameter("@RestockLevel", System.Data.SqlDbType.Float, 0, "RestockLevel"), New System.Data.SqlClient.SqlParameter("@SaleEndDate", System.Data.SqlDbType.DateTime, 0, "SaleEndDate"), New System.Data.SqlClient.SqlParameter("@SalePrice", System.Data.SqlDbType.Money, 0, "SalePrice"), New System.Data.SqlClient.SqlParameter("@SaleStartDate", System.Data.SqlDbType.DateTime, 0, "SaleStartDate"), New System.Data.SqlClient.SqlParameter("@SubDescription1", System.Data.SqlDbType.NVarChar, 0, "SubDescription1"), New System.Data.SqlClient.SqlParameter("@SubDescription2", System.Data.SqlDbType.NVarChar, 0, "SubDescription2"), New System.Data.SqlClient.SqlParameter("@SubDescription3", System.Data.SqlDbType.NVarChar, 0, "SubDescription3"), New System.Data.SqlClient.SqlParameter("@Supplier", System.Data.SqlDbType.NVarChar, 0, "Supplier"), New System.Data.SqlClient.SqlParameter("@SupplierCost", System.Data.SqlDbType.Money, 0, "SupplierCost"), New System.Data.SqlClient.SqlParameter("@TareWeight", System.Data.SqlDbType.Float, 0, "TareWeight"), New System.Data.SqlClient.SqlParameter("@TareWeightPercent", System.Data.SqlDbType.Float, 0, "TareWeightPercent"), New System.Data.SqlClient.SqlParameter("@TaxCode", System.Data.SqlDbType.NVarChar, 0, "TaxCode"), New System.Data.SqlClient.SqlParameter("@UnitOfMeasure", System.Data.SqlDbType.NVarChar, 0, "UnitOfMeasure"), New System.Data.SqlClient.SqlParameter("@WebItem", System.Data.SqlDbType.Bit, 0, "WebItem"), New System.Data.SqlClient.SqlParameter("@Weight", System.Data.SqlDbType.Float, 0, "Weight"), New System.Data.SqlClient.SqlParameter("@Computer", System.Data.SqlDbType.NVarChar, 0, "Computer"), New System.Data.SqlClient.SqlParameter("@ItemStatus", System.Data.SqlDbType.TinyInt, 0, "ItemStatus"), New System.Data.SqlClient.SqlParameter("@LogText", System.Data.SqlDbType.NVarChar, 0, "LogText"), New System.Data.SqlClient.SqlParameter("@LogTime", System.Data.SqlDbType.DateTime, 0, "LogTime"), New System.Data.SqlClient.SqlParameter("@Original_ID", System.Data.SqlDbType.Int, 0, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ID", System.Data.DataRowVersion.Original, Nothing), New System.Data.SqlClient.SqlParameter("@ID", System.Data.SqlDbType.Int, 4, "ID")})
        '
        'cmGrid
        '
        Me.cmGrid.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miHideUnhide, Me.miResetGridColumns, Me.miExportToExcel})
        Me.cmGrid.Name = "cmGrid"
        Me.cmGrid.Size = New System.Drawing.Size(194, 70)
        '
        'miHideUnhide
        '
        Me.miHideUnhide.Name = "miHideUnhide"
        Me.miHideUnhide.Size = New System.Drawing.Size(193, 22)
        Me.miHideUnhide.Text = "Hide/Unhide Columns"
        '
        'miResetGridColumns
        '
        Me.miResetGridColumns.Name = "miResetGridColumns"
        Me.miResetGridColumns.Size = New System.Drawing.Size(193, 22)
        Me.miResetGridColumns.Text = "Reset grid columns"
        '
        'miExportToExcel
        '
        Me.miExportToExcel.Name = "miExportToExcel"
        Me.miExportToExcel.Size = New System.Drawing.Size(193, 22)
        Me.miExportToExcel.Text = "Export to Excel"
        '
        'btnExit
        '
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExit.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.ImageHorizontalAlignment = Janus.Windows.EditControls.ImageHorizontalAlignment.Far
        Me.btnExit.Location = New System.Drawing.Point(602, 484)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(88, 23)
        Me.btnExit.TabIndex = 2
        Me.btnExit.Text = "Exit"
        Me.btnExit.VisualStyle = Janus.Windows.UI.VisualStyle.OfficeXP
        '
        'btnRemove
        '
        Me.btnRemove.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnRemove.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRemove.ImageHorizontalAlignment = Janus.Windows.EditControls.ImageHorizontalAlignment.Far
        Me.btnRemove.Location = New System.Drawing.Point(114, 391)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(88, 23)
        Me.btnRemove.TabIndex = 4
        Me.btnRemove.Text = "&Remove"
        Me.btnRemove.VisualStyle = Janus.Windows.UI.VisualStyle.OfficeXP
        '
        'btnImport
        '
        Me.btnImport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnImport.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnImport.ImageHorizontalAlignment = Janus.Windows.EditControls.ImageHorizontalAlignment.Far
        Me.btnImport.Location = New System.Drawing.Point(208, 391)
        Me.btnImport.Name = "btnImport"
        Me.btnImport.Size = New System.Drawing.Size(88, 23)
        Me.btnImport.TabIndex = 5
        Me.btnImport.Text = "&Import"
        Me.btnImport.VisualStyle = Janus.Windows.UI.VisualStyle.OfficeXP
        '
        'sBar
        '
        Me.sBar.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sBar.Location = New System.Drawing.Point(0, 523)
        Me.sBar.Name = "sBar"
        UiStatusBarPanel1.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        UiStatusBarPanel1.BorderColor = System.Drawing.Color.Empty
        UiStatusBarPanel1.Icon = CType(resources.GetObject("UiStatusBarPanel1.Icon"), System.Drawing.Icon)
        UiStatusBarPanel1.Key = "cComputer"
        UiStatusBarPanel1.ProgressBarValue = 0
        UiStatusBarPanel1.ToolTipText = "Computer"
        UiStatusBarPanel1.Width = 20
        UiStatusBarPanel2.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        UiStatusBarPanel2.BorderColor = System.Drawing.Color.Empty
        UiStatusBarPanel2.Icon = CType(resources.GetObject("UiStatusBarPanel2.Icon"), System.Drawing.Icon)
        UiStatusBarPanel2.Key = "cServerDatabase"
        UiStatusBarPanel2.ProgressBarValue = 0
        UiStatusBarPanel2.ToolTipText = "Server-Database"
        UiStatusBarPanel2.Width = 603
        UiStatusBarPanel3.Alignment = System.Windows.Forms.HorizontalAlignment.Center
        UiStatusBarPanel3.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        UiStatusBarPanel3.BorderColor = System.Drawing.Color.Empty
        UiStatusBarPanel3.Key = "cAbout"
        UiStatusBarPanel3.ProgressBarValue = 0
        UiStatusBarPanel3.Text = "About"
        UiStatusBarPanel3.ToolTipText = "Click here"
        UiStatusBarPanel3.Width = 44
        Me.sBar.Panels.AddRange(New Janus.Windows.UI.StatusBar.UIStatusBarPanel() {UiStatusBarPanel1, UiStatusBarPanel2, UiStatusBarPanel3})
        Me.sBar.PanelsBorderColor = System.Drawing.SystemColors.ControlDark
        Me.sBar.Size = New System.Drawing.Size(692, 23)
        Me.sBar.TabIndex = 28
        Me.sBar.TabStop = False
        Me.sBar.VisualStyle = Janus.Windows.UI.VisualStyle.OfficeXP
        '
        'btnValidate
        '
        Me.btnValidate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnValidate.ImageHorizontalAlignment = Janus.Windows.EditControls.ImageHorizontalAlignment.Far
        Me.btnValidate.Location = New System.Drawing.Point(585, 391)
        Me.btnValidate.Name = "btnValidate"
        Me.btnValidate.Size = New System.Drawing.Size(88, 23)
        Me.btnValidate.TabIndex = 7
        Me.btnValidate.Text = "Validate"
        Me.btnValidate.VisualStyle = Janus.Windows.UI.VisualStyle.OfficeXP
        '
        'GridItems
        '
        Me.GridItems.AllowDelete = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridItems.AllowDrop = True
        Me.GridItems.AllowRemoveColumns = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridItems.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridItems.CellSelectionMode = Janus.Windows.GridEX.CellSelectionMode.SingleCell
        Me.GridItems.ColumnAutoSizeMode = Janus.Windows.GridEX.ColumnAutoSizeMode.DataCellsAndHeaders
        Me.GridItems.ContextMenuStrip = Me.cmGrid
        Me.GridItems.DataMember = "bcNiMain"
        Me.GridItems.DataSource = Me.dsCreateItems
        Me.GridItems.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.GridItems.GroupByBoxVisible = False
        Me.GridItems.HeaderFormatStyle.FontBold = Janus.Windows.GridEX.TriState.[True]
        Me.GridItems.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
        bcNiMain_Layout_0.DataMember = "bcNiMain"
        bcNiMain_Layout_0.DataSource = Me.dsCreateItems
        bcNiMain_Layout_0.IsCurrentLayout = True
        bcNiMain_Layout_0.Key = "GridLayoutItems"
        bcNiMain_Layout_0.LayoutString = resources.GetString("GridItems_Layout_0.LayoutString")
        Me.GridItems.Layouts.AddRange(New Janus.Windows.GridEX.GridEXLayout() {bcNiMain_Layout_0})
        Me.GridItems.Location = New System.Drawing.Point(20, 85)
        Me.GridItems.Name = "GridItems"
        Me.GridItems.OfficeCustomColor = System.Drawing.Color.White
        Me.GridItems.RecordNavigator = True
        Me.GridItems.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridItems.SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection
        Me.GridItems.Size = New System.Drawing.Size(653, 300)
        Me.GridItems.TabIndex = 2
        Me.GridItems.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.ControlNavigation
        Me.GridItems.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2010
        '
        'tabWizard
        '
        Me.tabWizard.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabWizard.BackColor = System.Drawing.Color.Transparent
        Me.tabWizard.Location = New System.Drawing.Point(0, 0)
        Me.tabWizard.Name = "tabWizard"
        Me.tabWizard.Size = New System.Drawing.Size(691, 478)
        Me.tabWizard.TabIndex = 4
        Me.tabWizard.TabPages.AddRange(New Janus.Windows.UI.Tab.UITabPage() {Me.tpWelcome, Me.tpItems, Me.tpStores, Me.tpPOPlanner, Me.tpFinish})
        Me.tabWizard.TabStop = False
        Me.tabWizard.VisualStyle = Janus.Windows.UI.Tab.TabVisualStyle.Office2010
        '
        'tpWelcome
        '
        Me.tpWelcome.Controls.Add(Me.lblWelcomeDetail)
        Me.tpWelcome.Controls.Add(Me.txtWelcome)
        Me.tpWelcome.Key = "Welcome"
        Me.tpWelcome.Location = New System.Drawing.Point(1, 22)
        Me.tpWelcome.Name = "tpWelcome"
        Me.tpWelcome.Size = New System.Drawing.Size(689, 455)
        Me.tpWelcome.TabStop = True
        Me.tpWelcome.Text = "Welcome"
        '
        'lblWelcomeDetail
        '
        Me.lblWelcomeDetail.BackColor = System.Drawing.Color.Transparent
        Me.lblWelcomeDetail.Location = New System.Drawing.Point(50, 68)
        Me.lblWelcomeDetail.Name = "lblWelcomeDetail"
        Me.lblWelcomeDetail.Size = New System.Drawing.Size(617, 242)
        Me.lblWelcomeDetail.TabIndex = 2
        Me.lblWelcomeDetail.Text = "Welcome Message set by code"
        '
        'txtWelcome
        '
        Me.txtWelcome.BorderStyle = Janus.Windows.GridEX.BorderStyle.None
        Me.txtWelcome.ButtonEnabled = False
        Me.txtWelcome.Dock = System.Windows.Forms.DockStyle.Top
        Me.txtWelcome.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtWelcome.Image = CType(resources.GetObject("txtWelcome.Image"), System.Drawing.Image)
        Me.txtWelcome.Location = New System.Drawing.Point(0, 0)
        Me.txtWelcome.Name = "txtWelcome"
        Me.txtWelcome.ReadOnly = True
        Me.txtWelcome.Size = New System.Drawing.Size(689, 49)
        Me.txtWelcome.TabIndex = 0
        Me.txtWelcome.TabStop = False
        Me.txtWelcome.Text = " Welcome"
        Me.txtWelcome.TextAlignment = Janus.Windows.GridEX.TextAlignment.Near
        Me.txtWelcome.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'tpItems
        '
        Me.tpItems.Controls.Add(Me.lblNavItems)
        Me.tpItems.Controls.Add(Me.btnClear)
        Me.tpItems.Controls.Add(Me.lblItems)
        Me.tpItems.Controls.Add(Me.txtItems)
        Me.tpItems.Controls.Add(Me.btnAdd)
        Me.tpItems.Controls.Add(Me.btnValidate)
        Me.tpItems.Controls.Add(Me.GridItems)
        Me.tpItems.Controls.Add(Me.btnImport)
        Me.tpItems.Controls.Add(Me.btnRemove)
        Me.tpItems.Key = "Items"
        Me.tpItems.Location = New System.Drawing.Point(1, 22)
        Me.tpItems.Name = "tpItems"
        Me.tpItems.Size = New System.Drawing.Size(689, 455)
        Me.tpItems.TabStop = True
        Me.tpItems.Text = "Items"
        '
        'lblNavItems
        '
        Me.lblNavItems.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblNavItems.BackColor = System.Drawing.Color.Transparent
        Me.lblNavItems.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNavItems.Location = New System.Drawing.Point(3, 432)
        Me.lblNavItems.Name = "lblNavItems"
        Me.lblNavItems.Size = New System.Drawing.Size(328, 23)
        Me.lblNavItems.TabIndex = 8
        Me.lblNavItems.Text = "Welcome • Item"
        Me.lblNavItems.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnClear
        '
        Me.btnClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnClear.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClear.ImageHorizontalAlignment = Janus.Windows.EditControls.ImageHorizontalAlignment.Far
        Me.btnClear.Location = New System.Drawing.Point(302, 391)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(88, 23)
        Me.btnClear.TabIndex = 6
        Me.btnClear.Text = "C&lear"
        Me.btnClear.VisualStyle = Janus.Windows.UI.VisualStyle.OfficeXP
        '
        'lblItems
        '
        Me.lblItems.AutoSize = True
        Me.lblItems.BackColor = System.Drawing.Color.Transparent
        Me.lblItems.Location = New System.Drawing.Point(17, 58)
        Me.lblItems.Name = "lblItems"
        Me.lblItems.Size = New System.Drawing.Size(455, 14)
        Me.lblItems.TabIndex = 1
        Me.lblItems.Text = "Add or import new items. Then, click Validate to confirm the data entry is correc" & _
            "t."
        '
        'txtItems
        '
        Me.txtItems.BorderStyle = Janus.Windows.GridEX.BorderStyle.None
        Me.txtItems.ButtonEnabled = False
        Me.txtItems.Dock = System.Windows.Forms.DockStyle.Top
        Me.txtItems.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtItems.Image = CType(resources.GetObject("txtItems.Image"), System.Drawing.Image)
        Me.txtItems.Location = New System.Drawing.Point(0, 0)
        Me.txtItems.Name = "txtItems"
        Me.txtItems.ReadOnly = True
        Me.txtItems.Size = New System.Drawing.Size(689, 38)
        Me.txtItems.TabIndex = 0
        Me.txtItems.TabStop = False
        Me.txtItems.Text = " New Items"
        Me.txtItems.TextAlignment = Janus.Windows.GridEX.TextAlignment.Near
        Me.txtItems.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'btnAdd
        '
        Me.btnAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnAdd.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAdd.ImageHorizontalAlignment = Janus.Windows.EditControls.ImageHorizontalAlignment.Far
        Me.btnAdd.Location = New System.Drawing.Point(20, 391)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(88, 23)
        Me.btnAdd.TabIndex = 3
        Me.btnAdd.Text = "&Add"
        Me.btnAdd.VisualStyle = Janus.Windows.UI.VisualStyle.OfficeXP
        '
        'tpStores
        '
        Me.tpStores.Controls.Add(Me.lblNavStore)
        Me.tpStores.Controls.Add(Me.txtStores)
        Me.tpStores.Controls.Add(Me.gridStore)
        Me.tpStores.Controls.Add(Me.lblStores)
        Me.tpStores.Key = "Stores"
        Me.tpStores.Location = New System.Drawing.Point(1, 22)
        Me.tpStores.Name = "tpStores"
        Me.tpStores.Size = New System.Drawing.Size(689, 455)
        Me.tpStores.TabStop = True
        Me.tpStores.Text = "Stores"
        '
        'lblNavStore
        '
        Me.lblNavStore.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblNavStore.BackColor = System.Drawing.Color.Transparent
        Me.lblNavStore.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNavStore.Location = New System.Drawing.Point(3, 432)
        Me.lblNavStore.Name = "lblNavStore"
        Me.lblNavStore.Size = New System.Drawing.Size(328, 23)
        Me.lblNavStore.TabIndex = 9
        Me.lblNavStore.Text = "Welcome • Item • Stores"
        Me.lblNavStore.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtStores
        '
        Me.txtStores.BorderStyle = Janus.Windows.GridEX.BorderStyle.None
        Me.txtStores.ButtonEnabled = False
        Me.txtStores.Dock = System.Windows.Forms.DockStyle.Top
        Me.txtStores.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStores.Image = CType(resources.GetObject("txtStores.Image"), System.Drawing.Image)
        Me.txtStores.Location = New System.Drawing.Point(0, 0)
        Me.txtStores.Name = "txtStores"
        Me.txtStores.ReadOnly = True
        Me.txtStores.Size = New System.Drawing.Size(689, 38)
        Me.txtStores.TabIndex = 0
        Me.txtStores.TabStop = False
        Me.txtStores.Text = " Stores"
        Me.txtStores.TextAlignment = Janus.Windows.GridEX.TextAlignment.Near
        Me.txtStores.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'gridStore
        '
        Me.gridStore.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.gridStore.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gridStore.ColumnAutoResize = True
        Me.gridStore.ColumnAutoSizeMode = Janus.Windows.GridEX.ColumnAutoSizeMode.DataCellsAndHeaders
        Me.gridStore.DataMember = "Store"
        Me.gridStore.DataSource = Me.dsCreateItems
        Me.gridStore.EmptyRows = True
        Me.gridStore.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.gridStore.GroupByBoxVisible = False
        Me.gridStore.HeaderFormatStyle.FontBold = Janus.Windows.GridEX.TriState.[True]
        Me.gridStore.HideSelection = Janus.Windows.GridEX.HideSelection.HighlightInactive
        Store_Layout_0.DataMember = "Store"
        Store_Layout_0.DataSource = Me.dsCreateItems
        Store_Layout_0.IsCurrentLayout = True
        Store_Layout_0.Key = "GridLayoutStores"
        Store_Layout_0.LayoutString = resources.GetString("gridStore_Layout_0.LayoutString")
        Me.gridStore.Layouts.AddRange(New Janus.Windows.GridEX.GridEXLayout() {Store_Layout_0})
        Me.gridStore.Location = New System.Drawing.Point(17, 81)
        Me.gridStore.Name = "gridStore"
        Me.gridStore.RecordNavigator = True
        Me.gridStore.Size = New System.Drawing.Size(392, 212)
        Me.gridStore.TabIndex = 2
        Me.gridStore.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.ControlNavigation
        Me.gridStore.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2010
        '
        'lblStores
        '
        Me.lblStores.AutoSize = True
        Me.lblStores.BackColor = System.Drawing.Color.Transparent
        Me.lblStores.Location = New System.Drawing.Point(17, 58)
        Me.lblStores.Name = "lblStores"
        Me.lblStores.Size = New System.Drawing.Size(287, 14)
        Me.lblStores.TabIndex = 1
        Me.lblStores.Text = "Select the stores where the items will be created :"
        '
        'tpPOPlanner
        '
        Me.tpPOPlanner.Controls.Add(Me.lblNavPO)
        Me.tpPOPlanner.Controls.Add(Me.cbWarehouse)
        Me.tpPOPlanner.Controls.Add(Me.lblWarehouse)
        Me.tpPOPlanner.Controls.Add(Me.lblPOQuantities)
        Me.tpPOPlanner.Controls.Add(Me.GridPO)
        Me.tpPOPlanner.Controls.Add(Me.txtPOPlanner)
        Me.tpPOPlanner.Key = "POPlanner"
        Me.tpPOPlanner.Location = New System.Drawing.Point(1, 22)
        Me.tpPOPlanner.Name = "tpPOPlanner"
        Me.tpPOPlanner.Size = New System.Drawing.Size(689, 455)
        Me.tpPOPlanner.TabStop = True
        Me.tpPOPlanner.Text = "PO Planner"
        '
        'lblNavPO
        '
        Me.lblNavPO.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblNavPO.BackColor = System.Drawing.Color.Transparent
        Me.lblNavPO.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNavPO.Location = New System.Drawing.Point(3, 432)
        Me.lblNavPO.Name = "lblNavPO"
        Me.lblNavPO.Size = New System.Drawing.Size(328, 23)
        Me.lblNavPO.TabIndex = 9
        Me.lblNavPO.Text = "Welcome • Item • Stores • PO Planner"
        Me.lblNavPO.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cbWarehouse
        '
        Me.cbWarehouse.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbWarehouse.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        Me.cbWarehouse.DataMember = "Store"
        Me.cbWarehouse.DataSource = Me.dsCreateItems
        Me.cbWarehouse.DisplayMember = "Name"
        Me.cbWarehouse.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbWarehouse.Location = New System.Drawing.Point(17, 75)
        Me.cbWarehouse.Name = "cbWarehouse"
        Me.cbWarehouse.Size = New System.Drawing.Size(189, 20)
        Me.cbWarehouse.TabIndex = 2
        Me.cbWarehouse.ValueMember = "ID"
        Me.cbWarehouse.VisualStyle = Janus.Windows.UI.VisualStyle.OfficeXP
        '
        'lblWarehouse
        '
        Me.lblWarehouse.AutoSize = True
        Me.lblWarehouse.BackColor = System.Drawing.Color.Transparent
        Me.lblWarehouse.Location = New System.Drawing.Point(17, 58)
        Me.lblWarehouse.Name = "lblWarehouse"
        Me.lblWarehouse.Size = New System.Drawing.Size(134, 14)
        Me.lblWarehouse.TabIndex = 1
        Me.lblWarehouse.Text = "Select the Warehouse :"
        '
        'lblPOQuantities
        '
        Me.lblPOQuantities.AutoSize = True
        Me.lblPOQuantities.BackColor = System.Drawing.Color.Transparent
        Me.lblPOQuantities.Location = New System.Drawing.Point(17, 113)
        Me.lblPOQuantities.Name = "lblPOQuantities"
        Me.lblPOQuantities.Size = New System.Drawing.Size(215, 14)
        Me.lblPOQuantities.TabIndex = 3
        Me.lblPOQuantities.Text = "Enter the quantites for the PO Planner"
        '
        'GridPO
        '
        Me.GridPO.AllowCardSizing = False
        Me.GridPO.AllowColumnDrag = False
        Me.GridPO.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridPO.ColumnAutoResize = True
        Me.GridPO.ColumnAutoSizeMode = Janus.Windows.GridEX.ColumnAutoSizeMode.DataCellsAndHeaders
        Me.GridPO.DataMember = "bcNiMain"
        Me.GridPO.DataSource = Me.dsCreateItems
        Me.GridPO.EmptyRows = True
        Me.GridPO.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.GridPO.GroupByBoxVisible = False
        Me.GridPO.HeaderFormatStyle.FontBold = Janus.Windows.GridEX.TriState.[True]
        Me.GridPO.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
        bcNiMain_Layout_1.DataMember = "bcNiMain"
        bcNiMain_Layout_1.DataSource = Me.dsCreateItems
        bcNiMain_Layout_1.IsCurrentLayout = True
        bcNiMain_Layout_1.Key = "GridLayoutPO"
        bcNiMain_Layout_1.LayoutString = resources.GetString("GridPO_Layout_0.LayoutString")
        Me.GridPO.Layouts.AddRange(New Janus.Windows.GridEX.GridEXLayout() {bcNiMain_Layout_1})
        Me.GridPO.Location = New System.Drawing.Point(17, 130)
        Me.GridPO.Name = "GridPO"
        Me.GridPO.OfficeCustomColor = System.Drawing.Color.White
        Me.GridPO.RecordNavigator = True
        Me.GridPO.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridPO.SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection
        Me.GridPO.Size = New System.Drawing.Size(653, 296)
        Me.GridPO.TabIndex = 4
        Me.GridPO.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.ControlNavigation
        Me.GridPO.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2010
        '
        'txtPOPlanner
        '
        Me.txtPOPlanner.BorderStyle = Janus.Windows.GridEX.BorderStyle.None
        Me.txtPOPlanner.ButtonEnabled = False
        Me.txtPOPlanner.Dock = System.Windows.Forms.DockStyle.Top
        Me.txtPOPlanner.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPOPlanner.Image = CType(resources.GetObject("txtPOPlanner.Image"), System.Drawing.Image)
        Me.txtPOPlanner.Location = New System.Drawing.Point(0, 0)
        Me.txtPOPlanner.Name = "txtPOPlanner"
        Me.txtPOPlanner.ReadOnly = True
        Me.txtPOPlanner.Size = New System.Drawing.Size(689, 38)
        Me.txtPOPlanner.TabIndex = 0
        Me.txtPOPlanner.TabStop = False
        Me.txtPOPlanner.Text = " PO Planner Quantites"
        Me.txtPOPlanner.TextAlignment = Janus.Windows.GridEX.TextAlignment.Near
        Me.txtPOPlanner.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'tpFinish
        '
        Me.tpFinish.Controls.Add(Me.lblNavFinish)
        Me.tpFinish.Controls.Add(Me.GridLog)
        Me.tpFinish.Controls.Add(Me.lblFinishDetail)
        Me.tpFinish.Controls.Add(Me.txtFinish)
        Me.tpFinish.Key = "Finish"
        Me.tpFinish.Location = New System.Drawing.Point(1, 22)
        Me.tpFinish.Name = "tpFinish"
        Me.tpFinish.Size = New System.Drawing.Size(689, 455)
        Me.tpFinish.TabStop = True
        Me.tpFinish.Text = "Finish"
        '
        'lblNavFinish
        '
        Me.lblNavFinish.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblNavFinish.BackColor = System.Drawing.Color.Transparent
        Me.lblNavFinish.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNavFinish.Location = New System.Drawing.Point(3, 432)
        Me.lblNavFinish.Name = "lblNavFinish"
        Me.lblNavFinish.Size = New System.Drawing.Size(328, 23)
        Me.lblNavFinish.TabIndex = 9
        Me.lblNavFinish.Text = "Welcome • Item • Stores • PO Planner • Finish"
        Me.lblNavFinish.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GridLog
        '
        Me.GridLog.AllowCardSizing = False
        Me.GridLog.AllowColumnDrag = False
        Me.GridLog.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.GridLog.ColumnAutoResize = True
        Me.GridLog.ColumnAutoSizeMode = Janus.Windows.GridEX.ColumnAutoSizeMode.DataCellsAndHeaders
        Me.GridLog.ColumnHeaders = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.GridLog.DataMember = "Summary"
        Me.GridLog.DataSource = Me.dsSummary
        Me.GridLog.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.GridLog.GridLines = Janus.Windows.GridEX.GridLines.None
        Me.GridLog.GroupByBoxVisible = False
        Summary_Layout_0.DataMember = "Summary"
        Summary_Layout_0.DataSource = Me.dsSummary
        Summary_Layout_0.IsCurrentLayout = True
        Summary_Layout_0.Key = "GridLayoutSummary"
        Summary_Layout_0.LayoutString = resources.GetString("GridLog_Layout_0.LayoutString")
        Me.GridLog.Layouts.AddRange(New Janus.Windows.GridEX.GridEXLayout() {Summary_Layout_0})
        Me.GridLog.Location = New System.Drawing.Point(50, 68)
        Me.GridLog.Name = "GridLog"
        Me.GridLog.Size = New System.Drawing.Size(350, 151)
        Me.GridLog.TabIndex = 1
        Me.GridLog.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2010
        '
        'lblFinishDetail
        '
        Me.lblFinishDetail.BackColor = System.Drawing.Color.Transparent
        Me.lblFinishDetail.Location = New System.Drawing.Point(47, 222)
        Me.lblFinishDetail.Name = "lblFinishDetail"
        Me.lblFinishDetail.Size = New System.Drawing.Size(452, 78)
        Me.lblFinishDetail.TabIndex = 2
        Me.lblFinishDetail.Text = "Completing Message set by code"
        '
        'txtFinish
        '
        Me.txtFinish.BorderStyle = Janus.Windows.GridEX.BorderStyle.None
        Me.txtFinish.ButtonEnabled = False
        Me.txtFinish.Dock = System.Windows.Forms.DockStyle.Top
        Me.txtFinish.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFinish.Image = CType(resources.GetObject("txtFinish.Image"), System.Drawing.Image)
        Me.txtFinish.Location = New System.Drawing.Point(0, 0)
        Me.txtFinish.Name = "txtFinish"
        Me.txtFinish.ReadOnly = True
        Me.txtFinish.Size = New System.Drawing.Size(689, 38)
        Me.txtFinish.TabIndex = 0
        Me.txtFinish.TabStop = False
        Me.txtFinish.Text = " Completing the New Item Wizard"
        Me.txtFinish.TextAlignment = Janus.Windows.GridEX.TextAlignment.Near
        Me.txtFinish.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'btnBack
        '
        Me.btnBack.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBack.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBack.Location = New System.Drawing.Point(414, 484)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(88, 23)
        Me.btnBack.TabIndex = 1
        Me.btnBack.Text = "Bac&k"
        Me.btnBack.VisualStyle = Janus.Windows.UI.VisualStyle.OfficeXP
        '
        'btnNext
        '
        Me.btnNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNext.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNext.Location = New System.Drawing.Point(508, 484)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(88, 23)
        Me.btnNext.TabIndex = 0
        Me.btnNext.Text = "&Next"
        Me.btnNext.VisualStyle = Janus.Windows.UI.VisualStyle.OfficeXP
        '
        'daStore
        '
        Me.daStore.SelectCommand = Me.SqlCommand1
        Me.daStore.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "Store", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("ID", "ID"), New System.Data.Common.DataColumnMapping("Name", "Name"), New System.Data.Common.DataColumnMapping("StoreCode", "StoreCode")})})
        '
        'SqlCommand1
        '
        Me.SqlCommand1.CommandText = "SELECT ID, Name, StoreCode FROM Store"
        Me.SqlCommand1.Connection = Me.SQLCon
        '
        'btnConfig
        '
        Me.btnConfig.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnConfig.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnConfig.Location = New System.Drawing.Point(1, 484)
        Me.btnConfig.Name = "btnConfig"
        Me.btnConfig.Size = New System.Drawing.Size(88, 23)
        Me.btnConfig.TabIndex = 3
        Me.btnConfig.Text = "Options"
        Me.btnConfig.VisualStyle = Janus.Windows.UI.VisualStyle.OfficeXP
        '
        'CreateItemsFrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(692, 546)
        Me.Controls.Add(Me.tabWizard)
        Me.Controls.Add(Me.sBar)
        Me.Controls.Add(Me.btnConfig)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnBack)
        Me.Controls.Add(Me.btnNext)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "CreateItemsFrm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Create Items"
        CType(Me.dsCreateItems, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dsSummary, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtSummary, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmGrid.ResumeLayout(False)
        CType(Me.GridItems, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tabWizard, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabWizard.ResumeLayout(False)
        Me.tpWelcome.ResumeLayout(False)
        Me.tpWelcome.PerformLayout()
        Me.tpItems.ResumeLayout(False)
        Me.tpItems.PerformLayout()
        Me.tpStores.ResumeLayout(False)
        Me.tpStores.PerformLayout()
        CType(Me.gridStore, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpPOPlanner.ResumeLayout(False)
        Me.tpPOPlanner.PerformLayout()
        CType(Me.GridPO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpFinish.ResumeLayout(False)
        Me.tpFinish.PerformLayout()
        CType(Me.GridLog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
