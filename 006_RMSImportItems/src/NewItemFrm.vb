' Collects one new item's details and appends it as a row to the "bcNiMain" table of the DataSet
' passed to the constructor. On load it fills the supplier and department lists from SQL, and it
' reloads the category list each time the department changes. Pressing Enter moves focus through
' the fields in a fixed order that ends on the Add button. Add checks the two required fields,
' builds a row from column defaults plus the form's values, and then clears the fields by the rule
' of the checkbox. The checkbox value is kept in My.Settings between load and close.
Imports draleRex.evvaRoModule
Imports draleRex.lorriLor
Imports System.ComponentModel

Public Class NewItemFrm
    ''' <summary>
    ''' Holds the caller's own DataSet object, not a copy, so rows added in btnAdd_Click are visible
    ''' to the caller once the form returns.
    ''' </summary>
    Dim dsItem As DataSet

    ''' <summary>
    ''' TheDataSet needs a table named "bcNiMain" with every column that btnAdd_Click writes;
    ''' without it, Add shows the exception message and adds nothing.
    ''' </summary>
    Public Sub New(ByRef TheDataSet As System.Data.DataSet)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        dsItem = TheDataSet
    End Sub

    Private Sub NewItemFrm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The connection string must be set before RefreshCombos opens SQLCon, and
        ' cboDepartment_ValueChanged later reuses the same connection for categories.
        SQLCon.ConnectionString = DB.SQLConnectionString
        LocalizeForm()
        RefreshCombos()
        SetFieldCaptions()
        ' Reload re-reads the stored settings, so the checkbox shows the value that FormClosing
        ' last saved.
        My.Settings.Reload()
        Me.chkDoNotClearDetails.Checked = My.Settings.DoNotClearAllFields
    End Sub
    Private Sub NewItemFrm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' Saving on FormClosing carries the checkbox choice over to the next time the form is
        ' opened.
        My.Settings.DoNotClearAllFields = Me.chkDoNotClearDetails.Checked
        My.Settings.Save()
    End Sub
    Private Sub NewItemFrm_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        ' Escape goes through btnClose, so a keyboard close takes the same path as a click and
        ' sets DialogResult to OK.
        If e.KeyCode = Keys.Escape Then Me.btnClose.PerformClick()
    End Sub
    Private Sub LocalizeForm()
        Try
            ' The Contains checks give captions only to columns that exist in each drop-down
            ' layout, so a missing column is skipped instead of throwing.
            If Me.cboSupplier.DropDownList.Columns.Contains("Code") Then _
                Me.cboSupplier.DropDownList.Columns("Code").Caption = My.Resources.Strings.GridComboText_NI_SupplierCode
            If Me.cboSupplier.DropDownList.Columns.Contains("SupplierName") Then _
                Me.cboSupplier.DropDownList.Columns("SupplierName").Caption = My.Resources.Strings.GridComboText_NI_SupplierName

            If Me.cboDepartment.DropDownList.Columns.Contains("Code") Then _
                Me.cboDepartment.DropDownList.Columns("Code").Caption = My.Resources.Strings.GridComboText_NI_DepartmentCode
            If Me.cboDepartment.DropDownList.Columns.Contains("Name") Then _
                Me.cboDepartment.DropDownList.Columns("Name").Caption = My.Resources.Strings.GridComboText_NI_DepartmentName

            If Me.cboCategory.DropDownList.Columns.Contains("Code") Then _
                Me.cboCategory.DropDownList.Columns("Code").Caption = My.Resources.Strings.GridComboText_NI_CategoryCode
            If Me.cboCategory.DropDownList.Columns.Contains("Name") Then _
                Me.cboCategory.DropDownList.Columns("Name").Caption = My.Resources.Strings.GridComboText_NI_CategoryName

        Catch ex As Exception
            MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub SetFieldCaptions()
        Me.lblSubDescription1.Text = bcFieldCaption.SubDescription1 & ":"
        Me.lblSubDescription2.Text = bcFieldCaption.SubDescription2 & ":"
        Me.lblSubDescription3.Text = bcFieldCaption.SubDescription3 & ":"
    End Sub
    ''' <summary>
    ''' Opens the drop-down around AutoSizeColumns and closes it again, so the combo ends up closed
    ''' after its columns are sized.
    ''' </summary>
    Private Sub AutoSizeMultiCombo(ByRef Combo As Janus.Windows.GridEX.EditControls.MultiColumnCombo)
        Try
            Combo.DroppedDown = True
            Combo.DropDownList.AutoSizeColumns()
            Combo.DroppedDown = False
        Catch ex As Exception
            MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Each table is cleared before Fill so that repeated calls don't append duplicate rows.
    ''' Supplier and department share one Try, so a failure on suppliers also skips departments.
    ''' Finally closes SQLCon even after an error. Categories are not loaded here; they wait for a
    ''' department to be chosen.
    ''' </summary>
    Private Sub RefreshCombos()
        Try
            DB.Open(Me.SQLCon)
            Me.dsNewItemFrm.Supplier.Clear()
            With Me.daSupplier
                .SelectCommand.Connection = Me.SQLCon
                ' The command timeout reuses the connection's timeout value, so both waits are the
                ' same.
                .SelectCommand.CommandTimeout = Me.SQLCon.ConnectionTimeout
                .SelectCommand.CommandText = "SELECT ID, SupplierName, Code FROM Supplier Order By SupplierName"
                .Fill(Me.dsNewItemFrm.Supplier)
            End With
            AutoSizeMultiCombo(Me.cboSupplier)

            Me.dsNewItemFrm.Department.Clear()
            With Me.daDepartment
                .SelectCommand.Connection = Me.SQLCon
                .SelectCommand.CommandTimeout = Me.SQLCon.ConnectionTimeout
                .SelectCommand.CommandText = "SELECT ID, Name, Code FROM Department Order By Name"
                .Fill(Me.dsNewItemFrm.Department)
            End With
            AutoSizeMultiCombo(Me.cboDepartment)
        Catch ex As SqlClient.SqlException
            MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch ex As Exception
            MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            DB.Close(Me.SQLCon)
        End Try
    End Sub
    Private Sub RefreshSubDescription()

    End Sub
    ''' <summary>
    ''' With True, only the description, reference, prices and cost are cleared, while the lookup
    ''' code, sub-descriptions, supplier, department and category stay. For example, after an Add
    ''' with the box checked, the same supplier and department are still selected for the next
    ''' entry. With False, every field is reset.
    ''' </summary>
    Private Sub ClearFields(ByVal DoNotClearAllFields As Boolean)
        Try
            If DoNotClearAllFields Then
                Me.txtDescription.Clear()
                Me.txtReference.Clear()
                Me.txtPrice.Value = 0
                Me.txtPriceA.Value = 0
                Me.txtPriceB.Value = 0
                Me.txtPriceC.Value = 0
                Me.txtItemCost.Value = 0
            Else
                Me.txtItemLookupCode.Clear()
                Me.txtDescription.Clear()
                Me.txtSubDesc1.Text = String.Empty
                Me.txtSubDesc2.Text = String.Empty
                Me.txtSubDesc3.Text = String.Empty
                Me.cboSupplier.Text = String.Empty
                ' Both Text and Value are reset: btnAdd_Click reads the combo Text, and
                ' ValueChanged reacts to Value.
                Me.cboSupplier.Value = Nothing
                Me.txtReference.Clear()
                Me.cboDepartment.Text = String.Empty
                Me.cboDepartment.Value = Nothing
                Me.cboCategory.Text = String.Empty
                Me.cboCategory.Value = Nothing
                Me.txtPrice.Value = 0
                Me.txtPriceA.Value = 0
                Me.txtPriceB.Value = 0
                Me.txtPriceC.Value = 0
                Me.txtItemCost.Value = 0
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    ''' <summary>
    ''' Reloads categories for the selected department. When nothing is selected, the category list
    ''' keeps its previous rows.
    ''' </summary>
    Private Sub cboDepartment_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDepartment.ValueChanged
        Try
            If Me.cboDepartment.SelectedItem IsNot Nothing Then
                Me.dsNewItemFrm.Category.Clear()
                With Me.daCategory
                    .SelectCommand.Connection = Me.SQLCon
                    .SelectCommand.CommandTimeout = Me.SQLCon.ConnectionTimeout
                    .SelectCommand.CommandText = "SELECT ID, Name, Code FROM Category WHERE DepartmentID = @DepartmentID ORDER BY Name"
                    ' The same command object is reused on every change, so old parameters are
                    ' removed first and only one @DepartmentID is sent.
                    .SelectCommand.Parameters.Clear()
                    ' The category filter uses the department combo's Value (its ID), not its
                    ' displayed text.
                    .SelectCommand.Parameters.AddWithValue("@DepartmentID", ValInt(Me.cboDepartment.Value))

                    .Fill(Me.dsNewItemFrm.Category)
                End With
            End If
        Catch ex As SqlClient.SqlException
            MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Error)

        Catch ex As Exception
            MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Enter leaves the lookup code, and likewise the description, only when the text is not blank
    ''' after trimming. Every later field advances on Enter with no check, in this order:
    ''' sub-descriptions 1–3, supplier, reference, department, category, the four prices, cost, then
    ''' Add.
    ''' </summary>
    Private Sub txtItemLookupCode_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtItemLookupCode.KeyDown
        If e.KeyCode = Keys.Enter Then
            If Me.txtItemLookupCode.Text.Trim.Length > 0 Then Me.txtDescription.Focus()
        End If
    End Sub
    Private Sub txtDescription_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtDescription.KeyDown
        If e.KeyCode = Keys.Enter Then
            If Me.txtDescription.Text.Trim.Length > 0 Then Me.txtSubDesc1.Focus()
        End If
    End Sub
    Private Sub txtSubDesc1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtSubDesc1.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.txtSubDesc2.Focus()
        End If
    End Sub
    Private Sub txtSubDesc2_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtSubDesc2.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.txtSubDesc3.Focus()
        End If
    End Sub
    Private Sub txtSubDesc3_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtSubDesc3.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.cboSupplier.Focus()
        End If
    End Sub
    Private Sub cboSupplier_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles cboSupplier.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.txtReference.Focus()
        End If
    End Sub
    Private Sub txtReference_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtReference.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.cboDepartment.Focus()
        End If
    End Sub
    Private Sub cboDepartment_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles cboDepartment.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.cboCategory.Focus()
        End If
    End Sub
    Private Sub cboCategory_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles cboCategory.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.txtPrice.Focus()
        End If
    End Sub
    Private Sub txtPrice_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtPrice.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.txtPriceA.Focus()
        End If
    End Sub
    Private Sub txtPriceA_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtPriceA.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.txtPriceB.Focus()
        End If
    End Sub
    Private Sub txtPriceB_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtPriceB.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.txtPriceC.Focus()
        End If
    End Sub
    Private Sub txtPriceC_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtPriceC.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.txtItemCost.Focus()
        End If
    End Sub
    Private Sub txtItemCost_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtItemCost.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.btnAdd.Focus()
        End If
    End Sub
    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        ' Asks before clearing; the checkbox then decides whether a partial or a full clear is
        ' done.
        If MessageBox.Show(My.Resources.Strings.Msg_AskClearFields, PName, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
            Me.ClearFields(Me.chkDoNotClearDetails.Checked)
        End If
    End Sub
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        ' Only the lookup code and description are required. They are compared with an exact empty
        ' string, without trimming.
        If Me.txtItemLookupCode.Text = String.Empty Then
            MessageBox.Show(My.Resources.Strings.Msg_EnterItemLookupCode, PName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Me.txtItemLookupCode.Focus()
            Exit Sub
        End If
        If Me.txtDescription.Text = String.Empty Then
            MessageBox.Show(My.Resources.Strings.Msg_EnterDescription, PName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Me.txtDescription.Focus()
            Exit Sub
        End If
        Try
            ' NewRow gives a row with the table's schema that is not yet in the table, so an
            ' exception before Rows.Add leaves the table unchanged.
            Dim TheRow As DataRow = dsItem.Tables("bcNiMain").NewRow

            ' Every column listed in MyColumns first gets its default from MyColumns(C.Key,
            ' Nothing). The assignments after this loop overwrite those defaults, so this loop has
            ' to run first.
            For Each C As ColumnTypeClass.bcColumnType In MyColumns.Columns
                TheRow(C.Name) = MyColumns(C.Key, Nothing)
            Next

            ' Each new row is marked with the add status, an empty log and a null log time.
            TheRow.Item("ItemStatus") = CInt(enumItemStatus.isAdd)
            TheRow.Item("LogText") = String.Empty
            TheRow.Item("LogTime") = DBNull.Value
            TheRow.Item("BarcodeFormat") = CInt(CShort(bcVars.DefaultBarcodeFormat))
            TheRow.Item("ItemLookupCode") = CNull(Me.txtItemLookupCode.Text)
            TheRow.Item("Description") = CNull(Me.txtDescription.Text)
            TheRow.Item("SubDescription1") = CNull(Me.txtSubDesc1.Text)
            TheRow.Item("SubDescription2") = CNull(Me.txtSubDesc2.Text)
            TheRow.Item("SubDescription3") = CNull(Me.txtSubDesc3.Text)
            ' Department, category and supplier are stored by their displayed text, not by ID.
            TheRow.Item("Department") = CNull(Me.cboDepartment.Text)
            TheRow.Item("Category") = CNull(Me.cboCategory.Text)
            TheRow.Item("Supplier") = CNull(Me.cboSupplier.Text)
            TheRow.Item("ReorderNumber") = CNull(Me.txtReference.Text)
            ' Each price and the cost are converted to Double from the numeric editors; a field
            ' left cleared gives 0.
            TheRow.Item("Price") = CDbl(Me.txtPrice.Value)
            TheRow.Item("PriceA") = CDbl(Me.txtPriceA.Value)
            TheRow.Item("PriceB") = CDbl(Me.txtPriceB.Value)
            TheRow.Item("PriceC") = CDbl(Me.txtPriceC.Value)
            TheRow.Item("Cost") = CDbl(Me.txtItemCost.Value)
            ' Stores the name of the machine that entered the row.
            TheRow.Item("Computer") = My.Computer.Name

            dsItem.Tables("bcNiMain").Rows.Add(TheRow)
        Catch ex As Exception
            MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' The fields keep the entry that was not added.
            Exit Sub
        End Try


        'Clear all fields ready for next item.
        Me.ClearFields(Me.chkDoNotClearDetails.Checked)

        ' Returns focus to the lookup code so that the Enter chain starts again for the next item.
        Me.txtItemLookupCode.Focus()

    End Sub
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' When the form is shown with ShowDialog, setting DialogResult closes it, which raises
        ' FormClosing and saves the checkbox. The result is OK whether or not any items were
        ' added.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
End Class
