Imports System.Windows.Forms
Imports Janus.Windows.GridEX

Imports draleRex.evvaRoModule
Imports draleRex.lorriLor

Partial Public Class CreateItemsFrm
    Inherits System.Windows.Forms.Form

#Region "Grid Items"

    ''' <summary>
    ''' Only read-only columns are styled. Reset puts back Color.Empty and no gradient so the grid's
    ''' normal style shows again.
    ''' </summary>
    Private Sub GridItemsAddCellFormat(ByVal Reset As Boolean)
        Dim Col As GridEXColumn

        For Each Col In GridItems.RootTable.Columns
            If Col.EditType = EditType.NoEdit Then
                If Reset = True Then
                    Col.CellStyle.BackColor = Color.Empty
                    Col.CellStyle.BackColorGradient = Color.Empty
                    Col.CellStyle.BackgroundGradientMode = BackgroundGradientMode.None
                    Col.CellStyle.Blend = 0.0!
                Else
                    Col.CellStyle.BackColor = Color.LightGray
                    Col.CellStyle.BackColorGradient = Color.White
                    Col.CellStyle.BackgroundGradientMode = BackgroundGradientMode.WindowsVista
                    Col.CellStyle.Blend = 0.5!
                End If
            End If
        Next Col

    End Sub

    Private Sub GridItemsAddFormatConditions()
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim FC As GridEXFormatCondition = Nothing

            ' Cleared first so calling this again does not stack duplicate conditions.
            GridItems.RootTable.FormatConditions.Clear()

            'Add
            FC = New GridEXFormatCondition()
            With FC
                .Key = "Add"
                ' All three conditions test the ItemStatus column, which must exist in the grid;
                ' only the fore colour differs: black, green or red.
                .Column = GridItems.RootTable.Columns("ItemStatus")
                .ConditionOperator = ConditionOperator.Equal
                .Value1 = CInt(enumItemStatus.isAdd)
                .FormatStyle.ForeColor = Color.Black
            End With
            GridItems.RootTable.FormatConditions.Add(FC)


            'Edit
            FC = New GridEXFormatCondition()
            With FC
                .Key = "Edit"
                .Column = GridItems.RootTable.Columns("ItemStatus")
                .ConditionOperator = ConditionOperator.Equal
                .Value1 = CInt(enumItemStatus.isEdit)
                .FormatStyle.ForeColor = Color.Green
            End With
            GridItems.RootTable.FormatConditions.Add(FC)

            'Error
            FC = New GridEXFormatCondition()
            With FC
                .Key = "Error"
                .Column = GridItems.RootTable.Columns("ItemStatus")
                .ConditionOperator = ConditionOperator.Equal
                .Value1 = CInt(enumItemStatus.isError)
                .FormatStyle.ForeColor = Color.Red
            End With
            GridItems.RootTable.FormatConditions.Add(FC)

        Catch ex As Exception
            HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod().Name)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub 'GridItemsAddFormatConditions

    Private Sub FillValueListBarCodeFormat()
        Dim ValueListBarcodeFormat As GridEXValueListItemCollection
        Dim BarcodeFormatCol As GridEXColumn = Nothing

        ' Stored value is the enum and the shown text is the localized name. CompareTarget Text
        ' makes sorting and grouping follow the shown text.
        BarcodeFormatCol = GridItems.RootTable.Columns("BarcodeFormat")
        BarcodeFormatCol.HasValueList = True

        ValueListBarcodeFormat = BarcodeFormatCol.ValueList

        With ValueListBarcodeFormat
            .Add(enumBarcodeFormat.None, Localize(enumBarcodeFormat.None))
            .Add(enumBarcodeFormat.TwoOf3, Localize(enumBarcodeFormat.TwoOf3))
            .Add(enumBarcodeFormat.Interleaved2of3, Localize(enumBarcodeFormat.Interleaved2of3))
            .Add(enumBarcodeFormat.ThreeOf9, Localize(enumBarcodeFormat.ThreeOf9))
            .Add(enumBarcodeFormat.ThreeOf9Extended, Localize(enumBarcodeFormat.ThreeOf9Extended))
            .Add(enumBarcodeFormat.Code128A, Localize(enumBarcodeFormat.Code128A))
            .Add(enumBarcodeFormat.Code128B, Localize(enumBarcodeFormat.Code128B))
            .Add(enumBarcodeFormat.Code128C, Localize(enumBarcodeFormat.Code128C))
            .Add(enumBarcodeFormat.UPCA, Localize(enumBarcodeFormat.UPCA))
            .Add(enumBarcodeFormat.MSI, Localize(enumBarcodeFormat.MSI))
            .Add(enumBarcodeFormat.Code93, Localize(enumBarcodeFormat.Code93))
            .Add(enumBarcodeFormat.ExtendedCode93, Localize(enumBarcodeFormat.ExtendedCode93))
            .Add(enumBarcodeFormat.EAN13, Localize(enumBarcodeFormat.EAN13))
            .Add(enumBarcodeFormat.EAN8, Localize(enumBarcodeFormat.EAN8))
            .Add(enumBarcodeFormat.PostNet, Localize(enumBarcodeFormat.PostNet))
        End With

        BarcodeFormatCol.EditType = EditType.Combo
        BarcodeFormatCol.CompareTarget = ColumnCompareTarget.Text
        BarcodeFormatCol.DefaultGroupInterval = GroupInterval.Text

    End Sub

    Private Sub FillValueListItemType()
        Dim ValueListType As GridEXValueListItemCollection
        Dim TypeCol As GridEXColumn = Nothing

        TypeCol = GridItems.RootTable.Columns("ItemType")
        TypeCol.HasValueList = True

        ValueListType = TypeCol.ValueList

        With ValueListType
            .Add(enumItemType.Standard, Localize(enumItemType.Standard))
            .Add(enumItemType.Weighed, Localize(enumItemType.Weighed))
            .Add(enumItemType.Serialized, Localize(enumItemType.Serialized))
        End With

        TypeCol.EditType = EditType.Combo
        TypeCol.CompareTarget = ColumnCompareTarget.Text
        TypeCol.DefaultGroupInterval = GroupInterval.Text

    End Sub

    Private Sub FillValueListSupplier()
        Dim ValueListSupp As GridEXValueListItemCollection
        Dim SupplCol As GridEXColumn = Nothing

        SupplCol = GridItems.RootTable.Columns("Supplier")
        SupplCol.HasValueList = True

        ValueListSupp = SupplCol.ValueList

        ' The connection timeout is reused as the command timeout for the lookup query.
        Dim daSuppl As New SqlClient.SqlDataAdapter("SELECT ID, Code, SupplierName AS Name" & _
                                                    " FROM Supplier" & _
                                                    " ORDER BY ID", SQLCon)
        Dim suppl As New DataTable("Supplier")

        Try

            DB.Open(SQLCon)

            With daSuppl
                .SelectCommand.CommandTimeout = SQLCon.ConnectionTimeout
                .Fill(suppl)
            End With

            ' A blank first entry lets a row have no supplier.
            ValueListSupp.Add(String.Empty, String.Empty)

            For i As Integer = 0 To suppl.Rows.Count - 1
                ' Key and text are both the supplier name, so the grid cell holds the name rather
                ' than the ID.
                ValueListSupp.Add(suppl.Rows(i).Item("Name"), suppl.Rows(i).Item("Name").ToString)
            Next i

        Catch ex As Exception
            HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod().Name)
        Finally
            DB.Close(SQLCon)
            daSuppl.Dispose()
            suppl.Dispose()
        End Try

        ' The column becomes a combo even when loading failed, with only the entries added so far.
        SupplCol.EditType = EditType.Combo
        SupplCol.CompareTarget = ColumnCompareTarget.Text
        SupplCol.DefaultGroupInterval = GroupInterval.Text

    End Sub 'FillValueListSupplier

    Private Sub FillValueListDepartment()
        Dim ValueListDept As GridEXValueListItemCollection
        Dim DeptCol As GridEXColumn = Nothing

        DeptCol = GridItems.RootTable.Columns("Department")
        DeptCol.HasValueList = True

        ValueListDept = DeptCol.ValueList

        Dim daDept As New SqlClient.SqlDataAdapter("SELECT ID, Code, Name" & _
                                                    " FROM Department" & _
                                                    " ORDER BY ID", SQLCon)
        Dim dept As New DataTable("Department")

        Try

            DB.Open(SQLCon)

            With daDept
                .SelectCommand.CommandTimeout = SQLCon.ConnectionTimeout
                .Fill(dept)
            End With

            ' A blank first entry lets a row have no department.
            ValueListDept.Add(String.Empty, String.Empty)

            For i As Integer = 0 To dept.Rows.Count - 1
                ' Key and text are both the department name, not the ID.
                ValueListDept.Add(dept.Rows(i).Item("Name"), dept.Rows(i).Item("Name").ToString)
            Next i

        Catch ex As Exception
            HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod().Name)
        Finally
            DB.Close(SQLCon)
            daDept.Dispose()
            dept.Dispose()
        End Try

        DeptCol.EditType = EditType.Combo
        DeptCol.CompareTarget = ColumnCompareTarget.Text
        DeptCol.DefaultGroupInterval = GroupInterval.Text

    End Sub 'FillValueListDepartment

    Private Sub FillValueListCategory()
        Dim ValueListCateg As GridEXValueListItemCollection

        Dim CategCol As GridEXColumn = Nothing

        CategCol = GridItems.RootTable.Columns("Category")
        CategCol.HasValueList = True

        ValueListCateg = CategCol.ValueList

        Dim daCateg As New SqlClient.SqlDataAdapter("SELECT ID, Code, Name" & _
                                                    " FROM Category" & _
                                                    " ORDER BY ID", SQLCon)
        Dim categ As New DataTable("Category")

        Try

            DB.Open(SQLCon)

            With daCateg
                .SelectCommand.CommandTimeout = SQLCon.ConnectionTimeout
                .Fill(categ)
            End With

            ' A blank first entry lets a row have no category.
            ValueListCateg.Add(String.Empty, String.Empty)

            For i As Integer = 0 To categ.Rows.Count - 1
                ' Key and text are both the category name, not the ID.
                ValueListCateg.Add(categ.Rows(i).Item("Name"), categ.Rows(i).Item("Name").ToString)
            Next i

        Catch ex As Exception
            HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod().Name)
        Finally
            DB.Close(SQLCon)
            daCateg.Dispose()
            categ.Dispose()
        End Try

        CategCol.EditType = EditType.Combo
        CategCol.CompareTarget = ColumnCompareTarget.Text
        CategCol.DefaultGroupInterval = GroupInterval.Text

    End Sub

    ''' <summary>
    ''' With CleanTable True, this computer's pending rows are deleted before reloading, leaving an
    ''' empty grid.
    ''' </summary>
    Private Sub RefreshGrid(ByVal CleanTable As Boolean)
        Try
            Me.Cursor = Cursors.WaitCursor

            DB.Open(SQLCon)

            If CleanTable = True Then
                ' The computer name is pasted into the SQL text rather than passed as a parameter,
                ' so single quotes are doubled to keep the string literal closed.
                ExeQry("DELETE bcNiMain WHERE Computer = '@PComputer'".Replace("@PComputer", My.Computer.Name.Replace("'", "''")), SQLCon, False)
                ' Repaints between the long database steps so the form does not look frozen.
                Me.Refresh()
                ' TRUNCATE runs only when no computer has rows left, so other workstations'
                ' pending items are never removed; truncating also resets the identity seed.
                ExeQry("IF ISNULL((SELECT COUNT(*) FROM bcNiMain),0) = 0 TRUNCATE TABLE bcNiMain", SQLCon, True)
                Me.Refresh()
            End If

            dsCreateItems.bcNiMain.Clear()

            With daCreateItems
                .SelectCommand.Connection = SQLCon
                .SelectCommand.CommandTimeout = SQLCon.ConnectionTimeout

                ' Parameters are cleared first so a repeated refresh does not add @Computer twice.
                .SelectCommand.Parameters.Clear()
                .SelectCommand.Parameters.Add("@Computer", SqlDbType.NVarChar, 255)
                .SelectCommand.Parameters.Item("@Computer").Direction = ParameterDirection.Input
                .SelectCommand.Parameters.Item("@Computer").Value = My.Computer.Name

                .Fill(dsCreateItems.bcNiMain)
                Me.Refresh()
            End With

            GridItems.DataBindings.Clear()
            ' The data member is the bcNiMain table, taken from its ToString.
            GridItems.SetDataBinding(dsCreateItems, dsCreateItems.bcNiMain.ToString)

            Me.Refresh()

        Catch ex As Exception
            HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod().Name)
        Finally
            Me.Cursor = Cursors.Default
            DB.Close(SQLCon)
        End Try
    End Sub 'RefreshGrid


    'Validate Items
    Private Sub ValidateItems()
        Dim cmd As New SqlClient.SqlCommand

        Try
            Me.Cursor = Cursors.WaitCursor

            DB.Open(SQLCon)
            With cmd
                .Connection = SQLCon
                .CommandTimeout = SQLCon.ConnectionTimeout
                .CommandType = CommandType.StoredProcedure
                .CommandText = "bcNiValidate"

                .Parameters.Clear()
                .Parameters.AddWithValue("@Computer", My.Computer.Name)
                .Parameters.AddWithValue("@UpdateExistingItems", bcVars.UpdateExistingItems)
                .Parameters.AddWithValue("@CreateNewDepartments", bcVars.CreateNewDepartments)
                ' Price validation follows whether the Price column is visible, so hiding that
                ' column changes what bcNiValidate checks.
                .Parameters.AddWithValue("@UpdatePrice", GridItems.RootTable.Columns("Price").Visible)
                .Parameters.AddWithValue("@BlockItemWithZeroPrice", bcVars.BlockItemWithZeroPrice)
                .ExecuteNonQuery()
                Me.Refresh()
            End With
        Catch ex As Exception
            HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod().Name)
        Finally
            Me.Cursor = Cursors.Default
            DB.Close(SQLCon)
            cmd.Dispose()
        End Try
    End Sub 'ValidateItems

    'HasErrors
    Private Function HasErrors() As Boolean
        Dim cmd As New SqlClient.SqlCommand
        Dim Ret As Boolean = False

        Try
            Me.Cursor = Cursors.WaitCursor

            DB.Open(SQLCon)

            With cmd
                .Connection = SQLCon
                .CommandTimeout = SQLCon.ConnectionTimeout
                .CommandType = CommandType.Text

                .CommandText = "SELECT COUNT(ID) AS CountErrors" & _
                                " FROM bcNiMain" & _
                                " WHERE Computer = @P1" & _
                                " AND ItemStatus = @P2"

                .Parameters.Clear()
                .Parameters.AddWithValue("@P1", My.Computer.Name)
                .Parameters.AddWithValue("@P2", enumItemStatus.isError)

                Ret = ValInt(.ExecuteScalar) > 0
            End With

            With GridItems.RootTable

                .Columns("LogTime").Position = 0
                .Columns("LogText").Position = 1

                .Columns("LogTime").Visible = Ret
                .Columns("LogText").Visible = Ret
            End With

        Catch ex As Exception
            HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod().Name)
        Finally
            Me.Cursor = Cursors.Default
            DB.Close(SQLCon)
            cmd.Dispose()
        End Try

        Return Ret
    End Function 'HasErrors

    ''' <summary>
    ''' Same count as HasErrors for any status, with the status passed as a Byte. It returns False
    ''' when the query fails.
    ''' </summary>
    Private Function HasItemStatus(ByVal ItemStatus As enumItemStatus) As Boolean
        Dim cmd As New SqlClient.SqlCommand
        Dim Ret As Boolean = False

        Try
            Me.Cursor = Cursors.WaitCursor

            DB.Open(SQLCon)

            With cmd
                .Connection = SQLCon
                .CommandTimeout = SQLCon.ConnectionTimeout
                .CommandType = CommandType.Text

                .CommandText = "SELECT COUNT(ID) AS CountErrors" & _
                                " FROM bcNiMain" & _
                                " WHERE Computer = @P1" & _
                                " AND ItemStatus = @P2"

                .Parameters.Clear()
                .Parameters.AddWithValue("@P1", My.Computer.Name)
                .Parameters.AddWithValue("@P2", CByte(ItemStatus))

                Ret = ValInt(.ExecuteScalar) > 0
            End With

        Catch ex As Exception
            HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod().Name)
        Finally
            Me.Cursor = Cursors.Default
            DB.Close(SQLCon)
            cmd.Dispose()
        End Try

        Return Ret
    End Function 'HasItemStatus

    'GroupItems
    Private Sub GroupItems()
        Try
            Me.Cursor = Cursors.WaitCursor

            With GridItems.RootTable.Groups
                .Clear()
                ' Descending order puts the highest ItemStatus value at the top.
                .Add("ItemStatus", Janus.Windows.GridEX.SortOrder.Descending)
            End With

        Catch ex As Exception
            HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod().Name)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub 'GroupItems

#End Region

#Region "Grid Store"

    Private Sub RefreshStores()
        Try
            Me.Cursor = Cursors.WaitCursor

            DB.Open(SQLCon)

            dsCreateItems.Store.Clear()

            With daStore
                .SelectCommand.Connection = SQLCon
                .SelectCommand.CommandTimeout = SQLCon.ConnectionTimeout
                .SelectCommand.CommandText = "SELECT ID, Name, StoreCode FROM Store"
                .Fill(dsCreateItems.Store)
            End With

            ' Every store is ticked after each reload, so creating without changing the ticks
            ' targets all stores.
            gridStore.CheckAllRecords()

        Catch ex As Exception
            HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod().Name)
        Finally
            Me.Cursor = Cursors.Default
            DB.Close(SQLCon)
        End Try
    End Sub 'RefreshStores

#End Region

#Region "Create Items"

    ''' <summary>
    ''' Joins the chosen column's cell text with commas, e.g. store IDs 1, 4 and 7 give "1,4,7".
    ''' CheckedRowsOnly limits this to ticked rows.
    ''' </summary>
    Private Function GetFieldDataWithComma(ByVal TheGrid As GridEX, ByVal TheGridField As String, ByVal CheckedRowsOnly As Boolean) As String
        Dim tmpList As New ArrayList

        If CheckedRowsOnly = True Then
            For Each CurrentRow As GridEXRow In TheGrid.GetCheckedRows
                tmpList.Add(CurrentRow.Cells(TheGridField).Value.ToString)
            Next
        Else
            For Each CurrentRow As GridEXRow In TheGrid.GetRows
                tmpList.Add(CurrentRow.Cells(TheGridField).Value.ToString)
            Next
        End If

        Return CNull(Join(tmpList.ToArray, ","))

    End Function 'GetFieldDataWithComma

    ''' <summary>
    ''' Returns False when bcNiCreate fails; the error has already been shown through HandleError.
    ''' </summary>
    Private Function CreateItems(ByVal StoresIDs As String, ByVal POPlannerStoreID As Integer) As Boolean
        Dim cmd As New SqlClient.SqlCommand
        Dim Success As Boolean = True
        Dim UseStoreTax As Boolean = My.Settings.UseStoreTax

        Try
            Me.Cursor = Cursors.WaitCursor

            DB.Open(SQLCon)

            With cmd
                .Connection = SQLCon

                ' Command timeout is at least 3600 seconds: a ConnectionTimeout of 15 gives 3600,
                ' one of 7200 stays 7200.
                If SQLCon.ConnectionTimeout < 3600 Then
                    .CommandTimeout = 3600
                Else
                    .CommandTimeout = SQLCon.ConnectionTimeout
                End If

                .CommandType = CommandType.StoredProcedure
                .CommandText = "bcNiCreate"

                .Parameters.Clear()
                .Parameters.AddWithValue("@Computer", My.Computer.Name)
                .Parameters.AddWithValue("@StoresIDs", StoresIDs)
                .Parameters.AddWithValue("@UseStoreConfig", UseStoreTax)
                .Parameters.AddWithValue("@POPlannerStoreID", POPlannerStoreID)
                .ExecuteNonQuery()
            End With
        Catch ex As Exception
            Success = False
            HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod().Name)
        Finally
            Me.Cursor = Cursors.Default
            DB.Close(SQLCon)
            cmd.Dispose()
        End Try

        Return Success
    End Function 'CreateItems

    ''' <summary>
    ''' Builds one SQL fragment from the visible grid columns, leaving out the names listed below.
    ''' The flags are checked in order ForSelect, ForUpdateSet, ForWhereCriteria and the first True
    ''' one wins; with all False the result is an empty string. Example with visible Description and
    ''' Weight: select "bcNiMain.Description,bcNiMain.Weight", set "Item.Description =
    ''' #tmpUpdateItem.Description," plus a line break and the Weight pair, where "Item.Description
    ''' &lt;&gt; bcNiMain.Description OR Item.Weight &lt;&gt; bcNiMain.Weight".
    ''' </summary>
    Private Function GetColumnsToUpdate(ByVal ForSelect As Boolean, ByVal ForUpdateSet As Boolean, ByVal ForWhereCriteria As Boolean) As String
        Dim ret As String = String.Empty
        Dim GridColNotAllowed As New Specialized.StringCollection
        Dim AlList As New ArrayList
        Dim AlListSet As New ArrayList
        Dim AlListWhere As New ArrayList

        With GridColNotAllowed
            .Add("Alias")
            .Add("Department")
            .Add("DepartmentCode")
            .Add("Category")
            .Add("CategoryCode")
            .Add("Supplier")
            .Add("SupplierCode")
            .Add("SupplierCost")
            .Add("TaxCode")
            .Add("Price")
            .Add("Cost")
            .Add("ExtendedDescription")
            .Add("Notes")
            .Add("ReorderNumber")
            .Add("MPQ")
            .Add("PriceA")
            .Add("PriceB")
            .Add("PriceC")
            .Add("SalePrice")
            .Add("SaleStartDate")
            .Add("SaleEndDate")
            .Add("LastUpdated")
            .Add("ID")
            .Add("Computer")
            .Add("ItemStatus")
            .Add("LogText")
            .Add("LogTime")
        End With


        For Each col As GridEXColumn In GridItems.RootTable.Columns
            ' StringCollection.Contains is case-sensitive, so a DataMember must match a listed
            ' name exactly to be left out. Hiding a column also drops it from all three fragments.
            If col.Visible = True AndAlso GridColNotAllowed.Contains(col.DataMember) = False Then
                ' All three lists get one entry per accepted column, so they always hold the same
                ' columns in the same order.
                AlList.Add(String.Format("{0}.{1}", "bcNiMain", col.DataMember))
                AlListSet.Add(String.Format("{0}.{1} = {2}.{3}", "Item", col.DataMember, "#tmpUpdateItem", col.DataMember))
                AlListWhere.Add(String.Format("{0}.{1} <> {2}.{3}", "Item", col.DataMember, "bcNiMain", col.DataMember))
            End If
        Next

        If ForSelect = True Then
            ret = Join(AlList.ToArray, ",")
        ElseIf ForUpdateSet = True Then
            ret = Join(AlListSet.ToArray, "," & vbCrLf)
        ElseIf ForWhereCriteria = True Then
            ret = Join(AlListWhere.ToArray, " OR ")
        End If

        Return ret
    End Function

#End Region

End Class 'CreateItemsFrm
