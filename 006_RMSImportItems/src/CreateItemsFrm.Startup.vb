' Sets up the item-creation wizard form when it loads: localization, a per-user settings folder,
' the database connection and a license check, then the item grid, store and order grids and the
' wizard tabs. The item grid's layout persists across runs as a file in that folder. Load first
' copies the designer layout to GridDesignLayoutStream and then applies the saved file. On close
' the layout is written back after data, formatting, grouping and value-list entries are stripped.
' InitGridItems rebuilds those on each Load.
#Region " Imports "

Imports draleRex
Imports System.Globalization
Imports Janus.Windows.GridEX
Imports Janus.Windows.UI.Tab
Imports Janus.Windows.GridEX.EditControls
#End Region

Partial Public Class CreateItemsFrm
   Inherits System.Windows.Forms.Form

#Region " Controls "

#End Region

#Region " Methods "

   ''' <summary>
   ''' Order matters here. The steps that can close the form early (connection, license) run before
   ''' any grid work. Formatting, value lists and grouping are added only after the saved layout is
   ''' applied, because saved layouts are stored without them.
   ''' </summary>
   Private Sub CreateItemsFrm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
      Activate()

      Localize = New LocalizeCls(CultureInfo.CurrentUICulture, My.Resources.Strings.ResourceManager)

      Dim AppTitle As String = My.Application.Info.Title
      ' The folder is ApplicationData\CompanyName\Title. CreateDirectory does nothing if the
      ' folder already exists, and it guarantees a place for the layout file written on close.
      AppCommonPath = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), My.Application.Info.CompanyName)
      AppCommonPath = System.IO.Path.Combine(AppCommonPath, AppTitle)
      System.IO.Directory.CreateDirectory(AppCommonPath)

      GridLayoutPath = IO.Path.Combine(AppCommonPath, GridLayoutFileName)

      lorriLor.Initialize(My.Application.Info.Title, My.Application.Info.Version.ToString, lorriLor.ProgramTypeEnum.Menu)

      ' Closing here leaves GridDesignLayoutStream empty, which FormClosed relies on to skip
      ' saving.
      If lorriLor.DB.SQLConnection Is Nothing Then
         MessageBox.Show(My.Resources.Strings.Msg_Error_InvalidConnection,
         lorriLor.PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
         Close()
         Exit Sub
      End If

      Dim aRegistrationClass As RegistrationClass
      Dim S As String = "YNNVUj0bgeBwqNe4ium14JAqXOJugp9gw8qekKamKT3SoEIdrt2avQ=="
      aRegistrationClass = New RegistrationClass(S)
      ' Exit Sub is still needed after Close, or the rest of Load would keep running on a closing
      ' form.
      If aRegistrationClass.IsLicenseValid() = False Then Close() : Exit Sub
      aRegistrationClass = Nothing

      SQLCon.ConnectionString = lorriLor.DB.SQLConnectionString

      ' Labels
      RefreshPanel(True)

      MainModule.bcVars = New bcVarsCls
      bcFieldCaption = New bcFieldCaptionClass
      MyColumns = New ColumnTypeClass

      SetLabels()

      'grid layout
      GridItems.SaveLayoutFile(GridDesignLayoutStream)
      ' The designer layout has already been copied to GridDesignLayoutStream, so replacing the
      ' grid's layout from the file leaves that copy intact.
      GridLayoutLoad()

      ' Validate Items
      InitGridItems()
      ValidateItems()

      ' Load grid
      RefreshGrid(False)
      RefreshStores()

      GridPO.AutoSizeColumns()

      ' Initialize tab wizard
      InitTabWizard()

      ' Add formatting conditions
      SummaryAddFormatConditions()

   End Sub

   Private Sub CreateItemsFrm_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
      If e.KeyCode = Keys.Escape Then btnExit.PerformClick()
   End Sub

   Private Sub CreateItemsFrm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
      ' A Load that closed early set up no layout, so the user's saved one is left as it is.
      If GridDesignLayoutStream.Length > 0 Then GridLayoutSave()
   End Sub

   ' Create items
   Private Sub InitGridItems()
      ' localize columns
      LocalizeForm()

      ' These run after GridLayoutLoad because the saved layout carries no format conditions,
      ' groups or value-list entries.
      GridItemsAddCellFormat(False)

      ' Add formatting conditions
      GridItemsAddFormatConditions()

      ' Load ValueLists
      FillValueListBarCodeFormat()
      FillValueListItemType()
      FillValueListSupplier()
      FillValueListDepartment()
      FillValueListCategory()

      ' Set grouping items
      GroupItems()

   End Sub

   Private Sub LocalizeForm()
      ' Localize Item columns
      Localize.ThisByRef(GridItems)
   End Sub

   Private Sub RefreshPanel(ByVal ShowServer As Boolean)
      Try
         ' Space(1) pads each panel's text with one leading space.
         sBar.Panels("cComputer").Text = String.Format("{0}{1}", Space(1), lorriLor.MyComputerName)
         sBar.Panels("cComputer").ToolTipText = My.Resources.Strings.Caption_Computer

         sBar.Panels("cServerDatabase").Text = Space(1)
         ' Without a DB object the server panel stays blank and its visibility is left unchanged.
         If lorriLor.DB IsNot Nothing Then
            sBar.Panels("cServerDatabase").Text = String.Format("{0}{1} - {2}", Space(1), lorriLor.DB.SQLObject.Server, lorriLor.DB.SQLObject.Database)
            sBar.Panels("cServerDatabase").ToolTipText = My.Resources.Strings.Caption_ServerDatabase
            sBar.Panels("cServerDatabase").Visible = ShowServer
         End If
      Catch ex As Exception
         HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name)
      End Try
   End Sub

   Private Sub SetLabels()
      Try
         ' Set document
         lblWelcomeDetail.Text = My.Resources.Strings.Msg_WizardWelcome
         lblFinishDetail.Text = My.Resources.Strings.Msg_WizardFinish

         txtWelcome.AutoSize = False
         txtItems.AutoSize = False
         txtStores.AutoSize = False
         txtPOPlanner.AutoSize = False
         txtFinish.AutoSize = False
         ' The fixed 685×50 size only sticks because AutoSize was turned off just above.
         txtWelcome.Size = New Size(685, 50)
         txtItems.Size = New Size(685, 50)
         txtStores.Size = New Size(685, 50)
         txtPOPlanner.Size = New Size(685, 50)
         txtFinish.Size = New Size(685, 50)
      Catch ex As Exception
         HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name)
      End Try
   End Sub

   Private Sub GridLayoutLoad()
      ' new grid file import Item
      Dim FI As New IO.FileInfo(GridLayoutPath)

      ' With no saved file, the grid keeps its designer layout and no binding is set here.
      If FI.Exists Then
         Try
            Me.Cursor = Cursors.WaitCursor
            ' The Using block closes the file even if LoadLayoutFile throws, so the catch below
            ' never leaves it locked.
            Using GridItemsLayoutStream As New IO.FileStream(FI.FullName, IO.FileMode.Open)
               GridItems.LoadLayoutFile(GridItemsLayoutStream)
            End Using
            ' Binds the grid to the bcNiMain table by its name after the loaded layout has been
            ' applied.
            GridItems.SetDataBinding(dsCreateItems, dsCreateItems.bcNiMain.ToString)
         Catch ex As Exception
            HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name)
         Finally
            Me.Cursor = Cursors.Default
         End Try
      End If
   End Sub

   ''' <summary>
   ''' Clears rows, format conditions, styles, groups, group totals and value-list entries so that
   ''' the file holds only column layout. InitGridItems recreates the rest on the next Load.
   ''' </summary>
   Private Sub GridLayoutSave()
      Try
         ' Clean dataset for importing items
         dsCreateItems.bcNiMain.Clear()

         ' Remove format conditions and ValueLists
         GridItems.RootTable.FormatConditions.Clear()
         GridItems.FormatStyles.Clear()
         GridItems.RootTable.Groups.Clear()
         GridItems.RootTable.GroupHeaderTotals.Clear()

         Dim C As Janus.Windows.GridEX.GridEXColumn
         For Each C In GridItems.RootTable.Columns
            If C.HasValueList Then
               C.ValueList.Clear()
            End If
         Next

         ' FileMode.Create truncates any earlier layout file before the new one is written.
         Dim GridItemsLayoutStream As New IO.FileStream(GridLayoutPath, IO.FileMode.Create)
         GridItems.SaveLayoutFile(GridItemsLayoutStream)
         GridItemsLayoutStream.Close()

      Catch ex As Exception
         HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name)
      End Try
   End Sub

#End Region

End Class
