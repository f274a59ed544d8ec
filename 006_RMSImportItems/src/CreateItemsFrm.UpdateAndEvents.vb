' Drives the two-stage update of the Item table and handles the wizard form's grid, menu and
' button events, with items staged in bcNiMain. UpdateItems builds a T-SQL batch from three column
' fragments and runs it as part 1. Only if part 1 succeeds does it call stored procedure
' bcNiUpdateItemPart2, with one flag per price field taken from the grid columns that are visible.
' Several handlers first save pending dsCreateItems changes through daCreateItems.Update, and the
' import, add and reset actions rerun validation through btnValidate.PerformClick. The tab helpers
' hold ChangingTab at True while they change tabs in code.
Imports System.IO

Imports draleRex.evvaRoModule
Imports System.Data.SqlClient
Imports draleRex.lorriLor

Imports RMSImportItems.MainModule
Imports RMSImportItems.My.Resources

Partial Public Class CreateItemsFrm
    Inherits System.Windows.Forms.Form

    Private Function GetSqlSrcForUpdate(ByVal ColumnsSelect As String, ByVal ColumnsUpdateSet As String, ByVal ColumnsWhereCriteria As String) As String
        GetSqlSrcForUpdate = String.Empty

        Dim strSrc As New System.Text.StringBuilder
        Try
            With strSrc
                .AppendLine("   DECLARE @IsHQ bit")
                .AppendLine()
                .AppendLine("   --> Check for HQ")
                ' @IsHQ becomes 1 when a user table named ItemDynamic exists in the current
                ' database, otherwise 0.
                .AppendLine("   IF exists(SELECT name from dbo.sysobjects where id = object_id(N'ItemDynamic') and OBJECTPROPERTY(id, N'IsUserTable') = 1)")
                .AppendLine("       SET @IsHQ = 1")
                .AppendLine("   ELSE")
                .AppendLine("       SET @IsHQ = 0")
                .AppendLine()
                ' Row-count messages are suppressed for the whole batch and restored by the
                ' matching SET NOCOUNT OFF at the end.
                .AppendLine("   SET NOCOUNT ON")
                .AppendLine()
                .AppendLine("   --// GET ITEMS")
                .AppendLine("   --   1. Insert only one record to create table structure ")
                ' SELECT TOP 1 ... INTO creates #tmpUpdateItem with an identity ID, ItemID and the
                ' column types of the selected fragment. The one row is there only to shape the
                ' table, and the TRUNCATE below removes it. The same fragment is reused as the
                ' INSERT column list in step 5, so each entry must work both as a select
                ' expression and as a target column name, and it must include ItemLookupCode for
                ' the index and the join.
                .AppendLine("   SELECT TOP 1 IDENTITY(int,1,1) ID, cast(Item.ID as int) ItemID, @ColumnsSelect")
                .AppendLine("       INTO #tmpUpdateItem")
                .AppendLine("       FROM bcNiMain INNER JOIN Item ON bcNiMain.ItemLookupCode = Item.ItemLookupCode")
                .AppendLine()
                .AppendLine("   --   2. Clean table ")
                ' TRUNCATE also resets the identity seed, so the IDs inserted in step 5 start
                ' again at 1.
                .AppendLine("   TRUNCATE TABLE #tmpUpdateItem ")
                .AppendLine()
                .AppendLine("   --   3. Create primary key ")
                .AppendLine("   ALTER TABLE #tmpUpdateItem ADD CONSTRAINT [PK_tmpUpdateItem] PRIMARY KEY CLUSTERED ")
                .AppendLine("   ( ")
                .AppendLine("   [ID] ASC ")
                .AppendLine("   ) ON [PRIMARY] ")
                .AppendLine()
                .AppendLine("   --   4. Create index ")
                ' The ItemLookupCode index supports the join between Item and #tmpUpdateItem in
                ' the UPDATE below.
                .AppendLine("   CREATE NONCLUSTERED INDEX [IX_tmpUpdateItem_ItemLookupCode] ON #tmpUpdateItem ")
                .AppendLine("   ( ")
                .AppendLine("       [ItemLookupCode] ASC ")
                .AppendLine("   ) ON [PRIMARY] ")
                .AppendLine()
                .AppendLine("   --   5. Now, get all the items ")
                .AppendLine("   INSERT INTO #tmpUpdateItem(ItemID, @ColumnsSelect) ")
                .AppendLine("   SELECT cast(Item.ID as int) ItemID, @ColumnsSelect")
                .AppendLine("       FROM bcNiMain INNER JOIN Item ON bcNiMain.ItemLookupCode = Item.ItemLookupCode")
                ' Only rows staged by this computer with the given status qualify. The extra
                ' criteria are wrapped in parentheses so that an OR inside the fragment cannot
                ' override the two AND conditions, and the fragment must be a boolean condition.
                .AppendLine("       WHERE bcNiMain.Computer = @Computer AND bcNiMain.ItemStatus = @ItemStatus AND (@ColumnsWhereCriteria)")
                .AppendLine()
                .AppendLine("   --// UPDATE ITEMS")
                ' The transaction and UPDATE run only when step 5 collected at least one row, and
                ' the transaction wraps just the UPDATE.
                .AppendLine("   IF (SELECT Count(*) FROM #tmpUpdateItem) > 0")
                .AppendLine("   Begin")
                .AppendLine("       BEGIN TRANSACTION")
                .AppendLine()
                .AppendLine("       UPDATE Item")
                ' ColumnsUpdateSet opens the SET list, so it must be comma-separated assignments.
                ' Every matched Item row also gets LastUpdated set to the server's current time.
                .AppendLine("           SET @ColumnsUpdateSet, Item.LastUpdated = getdate()")
                .AppendLine("           FROM Item INNER JOIN #tmpUpdateItem ON Item.ItemLookupCode = #tmpUpdateItem.ItemLookupCode")
                .AppendLine()
                .AppendLine("       COMMIT TRANSACTION ")
                .AppendLine("   End")
                .AppendLine()
                .AppendLine("   DROP TABLE #tmpUpdateItem")
                .AppendLine()
                .AppendLine("   SET NOCOUNT OFF")

                ' StringBuilder.Replace swaps every occurrence, so @ColumnsSelect is filled in at
                ' all three places it appears. No placeholder name is a prefix of another, so the
                ' order of these replacements does not change the result.
                .Replace("@ColumnsSelect", ColumnsSelect)
                .Replace("@ColumnsWhereCriteria", ColumnsWhereCriteria)
                .Replace("@ColumnsUpdateSet", ColumnsUpdateSet)

                GetSqlSrcForUpdate = .ToString
            End With
        Catch ex As Exception
            HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name)
        Finally
            strSrc = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Runs the generated batch as one text command on the shared SQLCon and returns True only when
    ''' ExecuteNonQuery completes. Any exception goes to HandleError and leaves the initial Nothing,
    ''' which for a Boolean is False. The Finally restores the cursor, closes the connection and
    ''' disposes the command on every path.
    ''' </summary>
    Private Function ExecUpdateItemPart1(ByVal _SQLSrc As String, ByVal _ComputerName As String, ByVal _ItemStatus As Byte, ByVal _StoresIDList As String) As Boolean
        ExecUpdateItemPart1 = Nothing

        Dim _Command As New System.Data.SqlClient.SqlCommand

        Try
            Cursor = Cursors.WaitCursor
            DB.Open(SQLCon)

            With _Command
                .Connection = SQLCon
                ' The command timeout is never below 3600 seconds, and a larger connection timeout
                ' is reused. For example, ConnectionTimeout 15 gives 3600, while 7200 gives 7200.
                If SQLCon.ConnectionTimeout < 3600 Then
                    .CommandTimeout = 3600
                Else
                    .CommandTimeout = SQLCon.ConnectionTimeout
                End If
                .CommandType = CommandType.Text
                .CommandText = _SQLSrc

                .Parameters.Clear()
                ' These values fill the @Computer and @ItemStatus references that
                ' GetSqlSrcForUpdate leaves in the batch text.
                .Parameters.AddWithValue("@Computer", _ComputerName)
                .Parameters.AddWithValue("@ItemStatus", _ItemStatus)
                .Parameters.AddWithValue("@StoresID", _StoresIDList)

                .ExecuteNonQuery()
            End With

            ExecUpdateItemPart1 = True
        Catch ex As Exception
            Call HandleError(ex, Reflection.MethodBase.GetCurrentMethod.Name)
        Finally
            Cursor = Cursors.Default
            DB.Close(SQLCon)
            _Command.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Calls stored procedure bcNiUpdateItemPart2 with the computer name, the store ID list and one
    ''' Boolean per field it may update. It has the same timeout rule, error path and cleanup as
    ''' ExecUpdateItemPart1, and returns True only when the procedure finishes without an exception.
    ''' </summary>
    Private Function ExecUpdateItemPart2(ByVal _Computer As String, ByVal _StoresIDList As String, ByVal _UseStoreConfig As Boolean, ByVal _DeletePreviousAlias As Boolean, ByVal _UpdatePrice As Boolean, ByVal _UpdateCost As Boolean, ByVal _UpdatePriceLevelA As Boolean, ByVal _UpdatePriceLevelB As Boolean, ByVal _UpdatePriceLevelC As Boolean, ByVal _UpdatePriceLowerBound As Boolean, ByVal _UpdatePriceUpperBound As Boolean, ByVal _UpdateSalePrice As Boolean, ByVal _UpdateSalePriceStartDate As Boolean, ByVal _UpdateSalePriceEndDate As Boolean) As Boolean
        ExecUpdateItemPart2 = False

        Dim _Command As New System.Data.SqlClient.SqlCommand

        Try
            Cursor = Cursors.WaitCursor
            DB.Open(SQLCon)

            With _Command
                .Connection = SQLCon
                If SQLCon.ConnectionTimeout < 3600 Then
                    .CommandTimeout = 3600
                Else
                    .CommandTimeout = SQLCon.ConnectionTimeout
                End If
                .CommandType = CommandType.StoredProcedure
                .CommandText = "bcNiUpdateItemPart2"

                .Parameters.Clear()
                .Parameters.AddWithValue("@Computer", _Computer)
                .Parameters.AddWithValue("@StoresID", _StoresIDList)

                .Parameters.AddWithValue("@UseStoreConfig", _UseStoreConfig)
                .Parameters.AddWithValue("@DeletePreviousAlias", _DeletePreviousAlias)

                .Parameters.AddWithValue("@UpdatePrice", _UpdatePrice)
                .Parameters.AddWithValue("@UpdateCost", _UpdateCost)
                .Parameters.AddWithValue("@UpdatePriceLevelA", _UpdatePriceLevelA)
                .Parameters.AddWithValue("@UpdatePriceLevelB", _UpdatePriceLevelB)
                .Parameters.AddWithValue("@UpdatePriceLevelC", _UpdatePriceLevelC)
                .Parameters.AddWithValue("@UpdatePriceLowerBound", _UpdatePriceLowerBound)
                .Parameters.AddWithValue("@UpdatePriceUpperBound", _UpdatePriceUpperBound)
                .Parameters.AddWithValue("@UpdateSalePrice", _UpdateSalePrice)
                .Parameters.AddWithValue("@UpdateSalePriceStartDate", _UpdateSalePriceStartDate)
                .Parameters.AddWithValue("@UpdateSalePriceEndDate", _UpdateSalePriceEndDate)

                .ExecuteNonQuery()
            End With

            ExecUpdateItemPart2 = True
        Catch ex As Exception
            Call HandleError(ex, Reflection.MethodBase.GetCurrentMethod.Name)
        Finally
            Cursor = Cursors.Default
            DB.Close(SQLCon)
            _Command.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Runs part 1 and then part 2. If either part fails, its own message box is shown and the
    ''' method returns False at once, so a True result means both parts succeeded and part 2 never
    ''' runs after a failed part 1.
    ''' </summary>
    Private Function UpdateItems() As Boolean
        Dim strStoresIDList As String = "0"
        Dim ColumnsSelect As String = String.Empty
        Dim ColumnsUpdateSet As String = String.Empty
        Dim ColumnsWhereCriteria As String = String.Empty
        Dim SQLSrc As String = String.Empty
        Dim Ret As Boolean = False

        Cursor = Cursors.WaitCursor
        ' The result of GetFieldDataWithComma replaces the initial "0", building the list from the
        ' ID column of gridStore.
        strStoresIDList = GetFieldDataWithComma(gridStore, "ID", True)
        ' Each call sets exactly one of the three flags and yields, in order, the select list, the
        ' SET list and the where fragment that fill the placeholders in GetSqlSrcForUpdate.
        ColumnsSelect = GetColumnsToUpdate(True, False, False)
        ColumnsUpdateSet = GetColumnsToUpdate(False, True, False)
        ColumnsWhereCriteria = GetColumnsToUpdate(False, False, True)
        SQLSrc = GetSqlSrcForUpdate(ColumnsSelect, ColumnsUpdateSet, ColumnsWhereCriteria)
        ' The cursor is reset here because ExecUpdateItemPart1 sets and clears its own wait
        ' cursor.
        Cursor = Cursors.Default
        ' Part 1 touches only rows staged by this machine whose status is isEdit.
        Ret = ExecUpdateItemPart1(SQLSrc, My.Computer.Name, CByte(enumItemStatus.isEdit), strStoresIDList)

        If Not Ret Then
            MessageBox.Show(Strings.Msg_ErrorUpdatePart1, PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Else
            Dim PriceStoresIDList As String = "0"
            Dim Ret2 As Boolean = False

            Dim UpdatePrice As Boolean = False
            Dim UpdateCost As Boolean = False
            Dim UpdatePriceLevelA As Boolean = False
            Dim UpdatePriceLevelB As Boolean = False
            Dim UpdatePriceLevelC As Boolean = False
            Dim UpdatePriceLowerBound As Boolean = False
            Dim UpdatePriceUpperBound As Boolean = False
            Dim UpdateSalePrice As Boolean = False
            Dim UpdateSalePriceEndDate As Boolean = False
            Dim UpdateSalePriceStartDate As Boolean = False

            Cursor = Cursors.WaitCursor
            PriceStoresIDList = GetFieldDataWithComma(gridStore, "ID", True)

            ' Each flag becomes True only when the grid has a column with that key and the column
            ' is visible, and it stays False otherwise. For example, if the user hid Cost, the
            ' procedure receives @UpdateCost = False. Hiding columns through import or the field
            ' chooser therefore also decides which price fields part 2 updates.
            If GridItems.RootTable.Columns.Contains("Price") Then UpdatePrice = GridItems.RootTable.Columns("Price").Visible
            If GridItems.RootTable.Columns.Contains("Cost") Then UpdateCost = GridItems.RootTable.Columns("Cost").Visible
            If GridItems.RootTable.Columns.Contains("PriceA") Then UpdatePriceLevelA = GridItems.RootTable.Columns("PriceA").Visible
            If GridItems.RootTable.Columns.Contains("PriceB") Then UpdatePriceLevelB = GridItems.RootTable.Columns("PriceB").Visible
            If GridItems.RootTable.Columns.Contains("PriceC") Then UpdatePriceLevelC = GridItems.RootTable.Columns("PriceC").Visible
            If GridItems.RootTable.Columns.Contains("PriceLowerBound") Then UpdatePriceLowerBound = GridItems.RootTable.Columns("PriceLowerBound").Visible
            If GridItems.RootTable.Columns.Contains("PriceUpperBound") Then UpdatePriceUpperBound = GridItems.RootTable.Columns("PriceUpperBound").Visible
            If GridItems.RootTable.Columns.Contains("SalePrice") Then UpdateSalePrice = GridItems.RootTable.Columns("SalePrice").Visible
            If GridItems.RootTable.Columns.Contains("SaleStartDate") Then UpdateSalePriceStartDate = GridItems.RootTable.Columns("SaleStartDate").Visible
            If GridItems.RootTable.Columns.Contains("SaleEndDate") Then UpdateSalePriceEndDate = GridItems.RootTable.Columns("SaleEndDate").Visible

            Cursor = Cursors.Default
            ' The setting bcVars.UseStoreTax is sent as the procedure's @UseStoreConfig parameter.
            Ret2 = ExecUpdateItemPart2(My.Computer.Name, PriceStoresIDList, bcVars.UseStoreTax, bcVars.DeletePreviousAlias, UpdatePrice, UpdateCost, UpdatePriceLevelA, UpdatePriceLevelB, UpdatePriceLevelC, UpdatePriceLowerBound, UpdatePriceUpperBound, UpdateSalePrice, UpdateSalePriceStartDate, UpdateSalePriceEndDate)
            If Not Ret2 Then
                MessageBox.Show(Strings.Msg_ErrorUpdatePart2, PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' For record rows whose status is isError, the full LogText is shown as the cell tooltip. For
    ''' group header rows, the caption becomes the status caption followed by the group's row count
    ''' in parentheses, so an edit group of 12 rows reads Caption_Group_Edit plus " (12)".
    ''' </summary>
    Private Sub GridItems_FormattingRow(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowLoadEventArgs) Handles GridItems.FormattingRow
        Try
            If e.Row.RowType = Janus.Windows.GridEX.RowType.Record Then

                If CInt(e.Row.Cells("ItemStatus").Value) = enumItemStatus.isError Then
                    e.Row.Cells("LogText").ToolTipText = DirectCast(e.Row.Cells("LogText").Value, String)
                End If

            ElseIf e.Row.RowType = Janus.Windows.GridEX.RowType.GroupHeader Then
                '// Group name caption
                Select Case CByte(e.Row.GroupValue)
                    ' GroupValue is converted with CByte, and any value other than the three
                    ' listed keeps the grid's default caption.
                    Case enumItemStatus.isAdd
                        e.Row.GroupCaption = String.Format("{0} ({1})", Strings.Caption_Group_Add, e.Row.GetSubTotal(e.Row.Group.Column, Janus.Windows.GridEX.AggregateFunction.Count).ToString)
                    Case enumItemStatus.isEdit
                        e.Row.GroupCaption = String.Format("{0} ({1})", Strings.Caption_Group_Edit, e.Row.GetSubTotal(e.Row.Group.Column, Janus.Windows.GridEX.AggregateFunction.Count).ToString)
                    Case enumItemStatus.isError
                        e.Row.GroupCaption = String.Format("{0} ({1})", Strings.Caption_Group_Error, e.Row.GetSubTotal(e.Row.Group.Column, Janus.Windows.GridEX.AggregateFunction.Count).ToString)
                End Select
            End If
        Catch ex As Exception
            HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Pressing F2 while the current column is LogText opens the full text in a read-only remarks
    ''' dialog, but only when the text is not empty. e.Handled is set whenever the column is
    ''' LogText, even when it is empty, so the grid does not process that F2 itself.
    ''' </summary>
    Private Sub GridItems_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridItems.KeyDown
        Try
            If e.KeyCode = Keys.F2 Then
                ' GridItems.Col is compared with the Position of the LogText column, so the check
                ' follows the column if it was moved.
                If GridItems.Col = GridItems.RootTable.Columns("LogText").Position Then
                    If draleRex.evvaRoModule.CNull(GridItems.GetRow.Cells("LOGTEXT").Value) <> String.Empty Then
                        With New getRemarksFrm(False)
                            .Remarks = draleRex.evvaRoModule.CNull(GridItems.GetRow.Cells("LOGTEXT").Value)
                            .txtRemarks.ReadOnly = True
                            .ShowDialog()
                            .Dispose()
                        End With
                    End If
                    e.Handled = True
                End If
            End If
        Catch ex As Exception
            HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Gives the LogText column button the same read-only remarks view as F2. The key is compared
    ''' in upper case, so the column key's casing does not matter.
    ''' </summary>
    Private Sub GridItems_ColumnButtonClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridItems.ColumnButtonClick
        Try
            '// LogText
            If e.Column.Key.ToUpper = "LOGTEXT" Then
                If draleRex.evvaRoModule.CNull(GridItems.GetRow.Cells("LOGTEXT").Value) <> String.Empty Then
                    With New getRemarksFrm(False)
                        .Remarks = draleRex.evvaRoModule.CNull(GridItems.GetRow.Cells("LOGTEXT").Value)
                        .txtRemarks.ReadOnly = True
                        .ShowDialog()
                        .Dispose()
                    End With
                End If
            End If
        Catch ex As Exception
            HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub GridItems_DeletingRecords(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles GridItems.DeletingRecords
        ' Any grid deletion asks for confirmation first, and answering No cancels the whole
        ' deletion.
        If MessageBox.Show(Strings.Msg_AskDeleteSelectedItems, PName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then e.Cancel = True
    End Sub

    ''' <summary>
    ''' The field chooser is disposed whether or not it returned OK. After OK, if LogTime is
    ''' visible, LogTime and LogText are moved to the first two positions.
    ''' </summary>
    Private Sub miHideUnhide_Click(ByVal sender As Object, ByVal e As EventArgs) Handles miHideUnhide.Click
        Try
            With New ShowFieldsFrm
                If .ShowDialog(GridItems, Me.ParentForm) = Windows.Forms.DialogResult.OK Then
                    If GridItems.RootTable.Columns("LogTime").Visible = True Then
                        With GridItems.RootTable
                            .Columns("LogTime").Position = 0
                            .Columns("LogText").Position = 1
                        End With
                    End If
                End If
                .Dispose()
            End With
        Catch ex As Exception
            HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' After confirmation, deletes the saved layout file, rebuilds the columns from the data
    ''' source, reapplies the design layout stream and reinitialises the grid. Validation reruns
    ''' only when rows exist, and errors are shown directly in a message box instead of going
    ''' through HandleError.
    ''' </summary>
    Private Sub miResetGridColumns_Click(ByVal sender As Object, ByVal e As EventArgs) Handles miResetGridColumns.Click
        Try
            If MessageBox.Show("Reset grid columns to their default layout?", PName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                If File.Exists(GridLayoutPath) Then File.Delete(GridLayoutPath)

                GridItems.RetrieveStructure()
                If (GridDesignLayoutStream IsNot Nothing) Then
                    GridDesignLayoutStream.Position = 0 '// the stream must be read from the start
                    GridItems.LoadLayoutFile(GridDesignLayoutStream)
                End If

                InitGridItems()

                If GridItems.RowCount > 0 Then
                    btnValidate.PerformClick()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub miExportToExcel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles miExportToExcel.Click
        ' Nothing is exported from an empty grid. Cell formatting is switched on just for the
        ' export and switched off right after it.
        If GridItems.RecordCount <= 0 Then Exit Sub

        GridItemsAddCellFormat(True)
        ExportToExcel(GridItems, Nothing, False, Janus.Windows.GridEX.ExportMode.AllRows, Strings.Excel_ExportSheetName, True, True)
        GridItemsAddCellFormat(False)
    End Sub

    Private Sub sBar_PanelClick(ByVal sender As System.Object, ByVal e As Janus.Windows.UI.StatusBar.StatusBarEventArgs) Handles sBar.PanelClick
        Try
            ' Only the panel keyed cAbout opens the splash dialog, and errors here are passed with
            ' HandleType.LogOnly.
            If e.Panel.Key = "cAbout" Then
                With New SplashFrm(True)
                    .ShowDialog()
                    .Dispose()
                End With
            End If
        Catch ex As Exception
            HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, HandleType.LogOnly)
        End Try
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Try
            ' The new-item dialog works directly on dsCreateItems. If it left pending changes,
            ' btnValidate saves and validates them.
            With New NewItemFrm(CType(Me.dsCreateItems, DataSet))
                .ShowDialog(Me)
                .Dispose()
            End With

            If Me.dsCreateItems.HasChanges Then
                btnValidate.PerformClick()
            End If
        Catch ex As Exception
            HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        Try
            If GridItems.RowCount > 0 Then GridItems.Delete()
        Catch ex As Exception
            HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub


    ''' <summary>
    ''' After a successful import, the user can choose to show only the imported fields. Every
    ''' column outside the five fixed bookkeeping keys is then made visible exactly when
    ''' FieldsImported contains its key, while those five keep their current visibility. For
    ''' example, importing ItemLookupCode and Price hides Cost, so part 2 later skips the cost
    ''' update.
    ''' </summary>
    Private Sub btnImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImport.Click
        With New ImportFrm
            If .ShowDialog = System.Windows.Forms.DialogResult.OK Then
                If MessageBox.Show("Display only the columns being imported?", My.Application.Info.Title, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                    Dim ColsNotHide As New List(Of String)(New String() {"ID", "LogTime", "LogText", "Computer", "ItemStatus"})
                    Dim lstFieldsImported As List(Of String) = .FieldsImported
                    For Each Column As Janus.Windows.GridEX.GridEXColumn In GridItems.RootTable.Columns
                        If Not ColsNotHide.Contains(Column.Key) Then
                            Column.Visible = lstFieldsImported.Contains(Column.Key)
                        End If
                    Next
                End If

                Me.Refresh()
                tabWizard.Refresh()

                ' Focus moves to btnValidate for its click and then returns to btnImport, and
                ' validation runs whether or not columns were hidden.
                btnValidate.Focus()
                btnValidate.PerformClick()
                btnImport.Focus()

                Me.Refresh()
            End If
            .Dispose()
        End With
    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        Try
            If MessageBox.Show(Strings.Msg_AskClearGrid, PName, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.Yes Then
                ' RefreshGrid is called with True only after the user confirms clearing.
                RefreshGrid(True)
            End If
        Catch ex As Exception
            HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Pending rows are written to bcNiMain before validating. ValidateItems, HasErrors and
    ''' RefreshGrid(False) sit outside the Try, so they run even when the save failed.
    ''' </summary>
    Private Sub btnValidate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnValidate.Click
        Try
            Cursor = Cursors.WaitCursor
            If dsCreateItems.HasChanges() Then
                daCreateItems.Update(dsCreateItems.bcNiMain)
            End If
        Catch ex As Exception
            HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name)
        Finally
            Cursor = Cursors.Default
        End Try
        ValidateItems()
        HasErrors()
        RefreshGrid(False)
    End Sub

    Private Sub btnConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConfig.Click
        With New ConfigFrm
            .ShowDialog()
            .Dispose()
        End With
        ' Reloading makes the form read the settings that ConfigFrm may have changed, instead of
        ' cached values.
        My.Settings.Reload()
    End Sub

    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        GoToPrevTab()
    End Sub

    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        Try
            ' The Next button also serves as Finish: while its text equals Caption_Button_Next it
            ' advances a tab, and any other text calls GoToFinish.
            If btnNext.Text = Strings.Caption_Button_Next Then
                GoToNextTab()
            Else
                GoToFinish()
            End If
        Catch ex As Exception
            HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnExit.Click

        If MessageBox.Show(Strings.Msg_AskExitProgram, PName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            Try
                Cursor = Cursors.WaitCursor
                ' Unsaved rows are written before closing. A save error is reported, and the form
                ' still closes.
                If dsCreateItems.HasChanges() Then
                    daCreateItems.Update(dsCreateItems.bcNiMain)
                End If
            Catch ex As Exception
                HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name)
            Finally
                Cursor = Cursors.Default
            End Try
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' ChangingTab is True while the tab index is set in code and is reset afterwards. The wizard
    ''' starts on the welcome page (index 0) only when DisplayTabWelcome is set, otherwise on index
    ''' 1, with Back disabled and Next enabled and labelled Next.
    ''' </summary>
    Private Sub InitTabWizard()
        Try
            Cursor = Cursors.WaitCursor
            ChangingTab = True
            tabWizard.ShowTabs = False '// To remove the tab headers from the top of the tab.

            If My.Settings.DisplayTabWelcome Then
                tabWizard.SelectedIndex = 0
            Else
                tabWizard.SelectedIndex = 1
            End If

            ChangingTab = False
            btnConfig.Visible = True
            btnBack.Enabled = False
            btnNext.Enabled = True
            btnNext.Text = Strings.Caption_Button_Next

        Catch ex As Exception
            HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Hides every tab page while ChangingTab is held at True, then lowers the flag.
    ''' </summary>
    Private Sub HideTabs()
        Try
            ChangingTab = True
            For Each Tab As Janus.Windows.UI.Tab.UITabPage In tabWizard.TabPages
                Tab.Visible = False
            Next
            ChangingTab = False

        Catch ex As Exception
            HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

End Class
