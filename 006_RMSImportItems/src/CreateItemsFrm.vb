' Declares a Windows Forms window built as a tabbed wizard, with five tab pages, several Janus
' grids, navigation buttons and SQL data adapters for loading and saving item and store data. The
' controls and data objects live in WithEvents fields, so event handlers bind to them by name. The
' constructor builds the layout through the designer's InitializeComponent. Dispose releases the
' component container before the base form is torn down.
Imports System.Data.SqlClient
Imports Janus.Windows.GridEX
Imports System.Drawing.Graphics
Imports System.Windows.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class CreateItemsFrm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose, where disposing is True.
        ' The container stays Nothing when no designer component needs one, so it is checked
        ' first.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' This runs on both the explicit and the finalizer path, so the base form always frees its
        ' own window handle and controls.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods declared with Handles attach to these objects; assigning a new
    ''' object to a field moves those handlers to it.
    ''' </summary>
    Friend WithEvents GridItems As Janus.Windows.GridEX.GridEX
    Friend WithEvents SqlSelectCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SQLCon As System.Data.SqlClient.SqlConnection
    Friend WithEvents daCreateItems As System.Data.SqlClient.SqlDataAdapter
    ''' <summary>
    ''' The field has the same name as its typed dataset class.
    ''' </summary>
    Friend WithEvents dsCreateItems As RMSImportItems.dsCreateItems
    Friend WithEvents btnExit As Janus.Windows.EditControls.UIButton
    Friend WithEvents btnRemove As Janus.Windows.EditControls.UIButton
    Friend WithEvents cmGrid As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents miHideUnhide As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miExportToExcel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnImport As Janus.Windows.EditControls.UIButton
    Friend WithEvents sBar As Janus.Windows.UI.StatusBar.UIStatusBar
    Friend WithEvents btnValidate As Janus.Windows.EditControls.UIButton
    Friend WithEvents tabWizard As Janus.Windows.UI.Tab.UITab
    Friend WithEvents tpWelcome As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents tpItems As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents tpFinish As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents btnAdd As Janus.Windows.EditControls.UIButton
    Friend WithEvents txtWelcome As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents btnBack As Janus.Windows.EditControls.UIButton
    Friend WithEvents btnNext As Janus.Windows.EditControls.UIButton
    Friend WithEvents txtFinish As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents lblFinishDetail As System.Windows.Forms.Label
    Friend WithEvents txtItems As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents lblItems As System.Windows.Forms.Label
    Friend WithEvents btnClear As Janus.Windows.EditControls.UIButton
    Friend WithEvents tpStores As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents lblStores As System.Windows.Forms.Label
    Friend WithEvents gridStore As Janus.Windows.GridEX.GridEX
    Friend WithEvents txtStores As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents daStore As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents SqlCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents GridLog As Janus.Windows.GridEX.GridEX
    Friend WithEvents tpPOPlanner As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents lblPOQuantities As System.Windows.Forms.Label
    Friend WithEvents GridPO As Janus.Windows.GridEX.GridEX
    Friend WithEvents txtPOPlanner As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents cbWarehouse As Janus.Windows.EditControls.UIComboBox
    Friend WithEvents lblWarehouse As System.Windows.Forms.Label
    Friend WithEvents lblWelcomeDetail As System.Windows.Forms.Label
    Friend WithEvents btnConfig As Janus.Windows.EditControls.UIButton
    ''' <summary>
    ''' A plain DataSet holding one table with two columns.
    ''' </summary>
    Friend WithEvents dsSummary As System.Data.DataSet
    Friend WithEvents dtSummary As System.Data.DataTable
    Friend WithEvents dcSType As System.Data.DataColumn
    Friend WithEvents dcSText As System.Data.DataColumn
    Friend WithEvents lblNavItems As System.Windows.Forms.Label
    Friend WithEvents lblNavStore As System.Windows.Forms.Label
    Friend WithEvents lblNavPO As System.Windows.Forms.Label
    Friend WithEvents lblNavFinish As System.Windows.Forms.Label
    ''' <summary>
    ''' The adapters run these delete, update and insert commands when changes are written back to
    ''' the database.
    ''' </summary>
    Friend WithEvents SqlDeleteCommand As SqlClient.SqlCommand
    Friend WithEvents SqlUpdateCommand As SqlClient.SqlCommand
    Friend WithEvents miResetGridColumns As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SqlInsertCommand As SqlClient.SqlCommand

    ''' <summary>
    ''' Both paths stay empty until code assigns them. Until then, combining a path with
    ''' GridLayoutFileName yields only the bare file name.
    ''' </summary>
    Dim AppCommonPath As String = String.Empty
    Dim GridLayoutPath As String = String.Empty
    Dim GridLayoutFileName As String = "GridLayoutItems.gxl"
    ''' <summary>
    ''' Each form gets its own in-memory stream. It is not added to the components container, so the
    ''' Dispose above does not close it.
    ''' </summary>
    Dim GridDesignLayoutStream As New IO.MemoryStream

    ''' <summary>
    ''' Starts True, so any check of this flag sees a tab change in progress from construction until
    ''' code resets it.
    ''' </summary>
    Dim ChangingTab As Boolean = True

    ''' <summary>
    ''' Controls exist only after InitializeComponent returns, so code that touches them belongs
    ''' after this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
