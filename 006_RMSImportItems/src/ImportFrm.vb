' Runs a two-step wizard dialog that imports a delimited text file into the SQL table "bcNiMain"
' with SqlBulkCopy. On load it fills the delimiter list, a grid with one row per column known to
' MyColumns, and a mapping grid with one row per file field position, then shows the file options
' tab. The user pairs file fields with database fields, and Next checks the inputs and previews up
' to 100 lines with the mapped captions. Finish reads the whole file, checks string lengths, and
' bulk copies only the mapped columns plus the importing computer's name. Mapping grid row i
' always stands for file column "Field i+1", with a FieldKey of -1 meaning unmapped. The mappings
' and both options can be saved to and loaded from an XML file.
Imports System.Data
Imports System.IO
Imports System.Data.SqlClient
Imports draleRex

Public Class ImportFrm

#Region " Fields "

    ''' <summary>
    ''' Tab-change guard read by tabImport_ChangingSelectedTab, which cancels any tab switch while
    ''' this is False. The wizard methods set it True only around their own SelectedTab assignments,
    ''' so clicks on the tab control itself cannot move between pages. It starts True so tab changes
    ''' made before InitTabWizard are not cancelled.
    ''' </summary>
    Private ChangingTab As Boolean = True

#End Region

#Region " Properties "

    ''' <summary>
    ''' Database column names of every mapping row that has a database field assigned, in mapping
    ''' grid order. Unmapped rows have an empty FieldName and are left out.
    ''' </summary>
    Public ReadOnly Property FieldsImported() As List(Of String)
        Get
            Dim xRetVal As New List(Of String)
            For Each xRow As Janus.Windows.GridEX.GridEXRow In Me.GridMapping.GetDataRows
                ' An empty FieldName marks an unmapped row, as set by FillGridMapping and
                ' btnRemove_Click.
                If Not ((xRow.Cells("FieldName").Value).ToString = String.Empty) Then
                    xRetVal.Add(MyColumns.ColumnDataName(CInt(xRow.Cells("FieldKey").Value)))
                End If
            Next

            Return xRetVal

        End Get
    End Property

#End Region

#Region " Form Events "

    Private Sub ImportFrm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The grids are filled in order: the database grid must exist before LoadSettings or
        ' btnAdd_Click can look rows up in it.
        Me.Cursor = Cursors.WaitCursor

        FillColumnDelimiter()

        FillGridDatabase()
        FillGridMapping()

        InitTabWizard()

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub ImportFrm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' Escape goes through the Cancel button, so it has the same effect as clicking Cancel: a
        ' Cancel result and the form closes.
        If e.KeyCode = Keys.Escape Then

            Me.btnCancel.PerformClick()

        End If

    End Sub

#End Region

#Region " Grid Methods "

    ''' <summary>
    ''' Each delimiter is added with a display caption and the value used later as the parser's
    ''' delimiter string, via SelectedValue.ToString. Tab is the default until btnSelectFile_Click
    ''' picks one by extension.
    ''' </summary>
    Private Sub FillColumnDelimiter()

        Try

            With Me.cbColumnDelimiter.Items

                .Clear()

                .Add(MyDelimiter.SemicolonCaption, MyDelimiter.Semicolon)
                .Add(MyDelimiter.ColonCaption, MyDelimiter.Colon)
                .Add(MyDelimiter.CommaCaption, MyDelimiter.Comma)
                .Add(MyDelimiter.TabCaption, MyDelimiter.Tab)
                .Add(MyDelimiter.VerticalBarCaption, MyDelimiter.VerticalBar)

            End With

            Me.cbColumnDelimiter.SelectedValue = MyDelimiter.Tab

        Catch ex As Exception

            MessageBox.Show(ex.Message, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

    ''' <summary>
    ''' Binds the list of importable database columns, one row per entry in MyColumns.Columns. The
    ''' hidden FieldKey and FieldType columns carry the data that btnAdd_Click and LoadSettings copy
    ''' into the mapping grid.
    ''' </summary>
    Private Sub FillGridDatabase()

        Try

            Dim xDataTable As New DataTable("Database")

            ' Setup columns
            xDataTable.Columns.Add("FieldName", Type.GetType("System.String"))
            xDataTable.Columns.Add("FieldKey", Type.GetType("System.Int32"))
            xDataTable.Columns.Add("FieldType", Type.GetType("System.Int32"))

            Dim xDataRow As DataRow = Nothing
            For Each xColumn As ColumnTypeClass.bcColumnType In MyColumns.Columns
                xDataRow = xDataTable.NewRow
                ' Splits the column name before each capital letter except the first, and joins
                ' the parts with spaces. For example, "ItemLookupCode" is shown as "Item Lookup
                ' Code".
                xDataRow("FieldName") = Join(System.Text.RegularExpressions.Regex.Split(xColumn.Name, "(?<!^)(?=[A-Z])"), " ")
                xDataRow("FieldKey") = xColumn.Key
                xDataRow("FieldType") = CInt(xColumn.Type)
                xDataTable.Rows.Add(xDataRow)
            Next

            Dim xDataSet As New DataSet

            xDataSet.Tables.Add(xDataTable)

            With Me.GridDatabase

                .SetDataBinding(xDataSet, xDataSet.Tables(0).ToString)
                .RetrieveStructure()

                ' Columns are made non-selectable so a click picks a whole row rather than a cell.
                For iI As Integer = 0 To .RootTable.Columns.Count - 1
                    .RootTable.Columns(iI).Selectable = False
                Next

                .RootTable.Columns("FieldKey").Visible = False
                .RootTable.Columns("FieldType").Visible = False

                ' Typing in the grid searches the readable field name column.
                .SearchColumn = .RootTable.Columns(0)

                .AutoSizeColumns()

            End With

        Catch ex As Exception
            MessageBox.Show(ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Builds one mapping row per database column, so a file can supply at most that many fields.
    ''' The "Field n" numbers match the column names that ReadFilePreview and ImportToSQL give their
    ''' DataTables. This lets row position, column position and FieldNo all line up.
    ''' </summary>
    Private Sub FillGridMapping()

        Try

            Dim xDataTable As New DataTable("Mapping")

            ' Setup columns
            xDataTable.Columns.Add("FieldNo", Type.GetType("System.String"))
            xDataTable.Columns.Add("FieldName", Type.GetType("System.String"))
            xDataTable.Columns.Add("FieldKey", Type.GetType("System.Int32"))

            Dim xDataRow As DataRow = Nothing
            For iI As Integer = 0 To MyColumns.Columns.GetLength(0) - 1
                xDataRow = xDataTable.NewRow

                xDataRow("FieldNo") = "Field " & (iI + 1).ToString
                xDataRow("FieldName") = String.Empty
                ' A key of -1 means unmapped. SaveSettings skips negative keys, and
                ' btnRemove_Click resets a row back to -1.
                xDataRow("FieldKey") = -1

                xDataTable.Rows.Add(xDataRow)
            Next

            Dim xDataSet As New DataSet

            xDataSet.Tables.Add(xDataTable)

            With Me.GridMapping

                .SetDataBinding(xDataSet, xDataSet.Tables(0).ToString)
                .RetrieveStructure()

                For iI As Integer = 0 To .RootTable.Columns.Count - 1
                    .RootTable.Columns(iI).Selectable = False
                Next

                .RootTable.Columns("FieldKey").Visible = False

                ' Only the FieldNo column stays selectable, and it is styled as a fixed-width row
                ' header.
                .RootTable.Columns("FieldNo").Selectable = True
                .RootTable.Columns("FieldNo").Width = 60
                .RootTable.Columns("FieldNo").AllowSize = False
                .RootTable.Columns("FieldNo").CellStyle.BackColor = Color.LightGray
                .RootTable.Columns("FieldNo").CellStyle.BackColorGradient = Color.White
                .RootTable.Columns("FieldNo").CellStyle.BackgroundGradientMode = Janus.Windows.GridEX.BackgroundGradientMode.Upward

                .AutoSizeColumns()

            End With

        Catch ex As Exception
            MessageBox.Show(ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

#End Region

#Region " Import Methods "

    ''' <summary>
    ''' Returns an empty string when the inputs are usable. Otherwise it returns the first problem
    ''' found and moves focus to the control at fault. The file is checked before the delimiter.
    ''' </summary>
    Private Function IsValid() As String

        Dim xRetVal As String = String.Empty

        If Not File.Exists(Me.txtFileName.Text) Then
            xRetVal = "Enter a valid file name !"
            Me.txtFileName.Focus()
            Return xRetVal
        End If

        If Me.cbColumnDelimiter.SelectedValue Is Nothing Then
            xRetVal = "Select a row delimiter !"
            Me.cbColumnDelimiter.Focus()
            Return xRetVal
        End If

        Return xRetVal

    End Function

    ''' <summary>
    ''' Binds a fresh table holding at most the first 100 lines of the file to GridItems for the
    ''' preview tab. The columns are typed as strings and named "Field 1" to "Field n" to match the
    ''' mapping grid.
    ''' </summary>
    Private Sub ReadFilePreview(ByVal FileName As String)

        Dim xTextFieldParser As FileIO.TextFieldParser = Nothing

        Dim xData As DataTable = New DataTable("Import")

        Dim xDataSet As DataSet = Nothing

        xDataSet = New DataSet()
        xDataSet.Tables.Add(xData)

        Try

            ' Opened inside the Try, so a file that is gone or locked is reported here.
            xTextFieldParser = My.Computer.FileSystem.OpenTextFieldParser(FileName)
            xTextFieldParser.TextFieldType = FileIO.FieldType.Delimited
            ' The chosen delimiter value becomes the parser's single delimiter.
            xTextFieldParser.Delimiters = New String() {Me.cbColumnDelimiter.SelectedValue.ToString}

            For iI As Integer = 0 To MyColumns.Columns.GetLength(0) - 1
                xData.Columns.Add("Field " & (iI + 1).ToString, Type.GetType("System.String"))
            Next

            ' Loop through lines, adding each as a row
            Dim xValues As String()
            Dim xIndex As Integer = 0

            While Not xTextFieldParser.EndOfData

                ' The counter goes up before each read, so the loop ends after the 100th line.
                ' With the header skipped, 99 data rows remain.
                xIndex = xIndex + 1

                xValues = xTextFieldParser.ReadFields()
                ' ReadFields returns one string per field. Lines with fewer fields than columns
                ' leave the trailing columns empty.
                xData.Rows.Add(xValues)

                If xIndex >= 100 Then Exit While

            End While

            If (xData.Rows.Count > 0) AndAlso (Me.chkSkipFirstLine.Checked) Then
                xData.Rows.RemoveAt(0) ' Remove header
            End If

            ' Rebinding to the new DataSet replaces any earlier preview. The preview's columns are
            ' regenerated, so SetHeaders must run afterwards to restore the mapped captions.
            GridItems.SetDataBinding(xDataSet, xDataSet.Tables(0).ToString)
            GridItems.RetrieveStructure()

        Catch ex As FileIO.MalformedLineException

            MessageBox.Show("Line " + ex.Message + "is not valid and will be skipped.", "Malformed Line Exception")

        Catch ex As Exception

            MessageBox.Show(ex.Message, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally

            ' The parser is closed on success and on error alike, which releases the file.
            If xTextFieldParser IsNot Nothing Then xTextFieldParser.Close()
            xTextFieldParser = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Copies the mapping into the preview headers. The caption of preview column i comes from
    ''' mapping grid row i, which relies on both grids having been built from the same MyColumns
    ''' column count. Mapping edits do not change the preview by themselves; this runs after each
    ''' preview load and when the Refresh link is clicked.
    ''' </summary>
    Private Sub SetHeaders()

        Try

            If GridItems.RootTable Is Nothing Then Exit Sub
            If GridItems.RootTable.Columns.Count = 0 Then Exit Sub

            For iI As Integer = 0 To GridItems.RootTable.Columns.Count - 1
                ' Unmapped columns show their "Field n" caption. Mapped ones show the database
                ' field name.
                If Not (CNull(Me.GridMapping.GetRow(iI).Cells("FieldName").Value) = String.Empty) Then
                    GridItems.RootTable.Columns.Item(iI).Caption = CNull(Me.GridMapping.GetRow(iI).Cells("FieldName").Value)
                Else
                    GridItems.RootTable.Columns.Item(iI).Caption = "Field " & (iI + 1).ToString
                End If
            Next

            GridItems.AutoSizeColumns()

        Catch ex As Exception

            MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

    ''' <summary>
    ''' Checks string-length limits on every imported value before anything is written. For each
    ''' data row, every mapping row is visited, and the mapping row's index is used as the data
    ''' column index. With truncation off, the first value that is too long shows its details and
    ''' makes this return False, so the import is abandoned. With truncation on, such values are cut
    ''' down in place inside ImportData, the same table later passed to WriteToServer.
    ''' </summary>
    Private Function ValidationOK(ByRef ImportData As DataTable) As Boolean

        Dim xMessageDetails As String = String.Empty
        Dim xColumnData As Object = Nothing
        Dim xColumnType As ColumnTypeClass.ColumnTypeEnum = ColumnTypeClass.ColumnTypeEnum.TypeString
        Dim xColumnLength As Integer = 0

        Dim xFieldKey As Integer = 0

        ' Loop through rows
        For iR As Integer = 0 To ImportData.Rows.Count - 1

            ' Loop through columns
            For Each xRow As Janus.Windows.GridEX.GridEXRow In Me.GridMapping.GetRows

                ' Get column key
                xFieldKey = CInt(xRow.Cells("FieldKey").Value)

                ' Check if column key contained in columns
                If MyColumns.ContainsKey(xFieldKey.ToString) Then

                    ' Get column type info
                    xColumnType = MyColumns.ColumnDataType(xFieldKey)
                    xColumnLength = MyColumns.ColumnDataLength(xFieldKey)

                    ' Get value from data
                    xColumnData = MyColumns(xFieldKey, ImportData.Rows(iR)(xRow.RowIndex))

                    ' Only string columns are checked, and a declared length of -2 is left out of
                    ' the length check.
                    If (xColumnType = ColumnTypeClass.ColumnTypeEnum.TypeString AndAlso xColumnLength <> -2) Then

                        If (Not Me.chkTruncateField.Checked) Then

                            If xColumnData.ToString.Length > xColumnLength Then

                                xMessageDetails = String.Empty
                                xMessageDetails &= "Details" & vbCrLf
                                ' The row number shown is 1-based and counts from the first row
                                ' left after the optional header removal.
                                xMessageDetails &= String.Format("  Row: {0} - Column: {1}", (iR + 1), MyColumns.ColumnDataName(xFieldKey)) & vbCrLf
                                xMessageDetails &= String.Format("  Data: {0}", xColumnData.ToString()) & vbCrLf
                                xMessageDetails &= String.Format("  Length: {0}", xColumnData.ToString().Length) & vbCrLf
                                xMessageDetails &= String.Format("  Max field length: {0}", xColumnLength)

                                MessageBox.Show("Data exceeds max field length." & vbCrLf & xMessageDetails, PName, MessageBoxButtons.OK, MessageBoxIcon.Error)

                                Return False

                            End If

                        Else

                            If xColumnData.ToString.Length > xColumnLength Then
                                ' Keeps the first xColumnLength characters. For example, with a
                                ' 30-character limit a 45-character value keeps characters 1 to
                                ' 30.
                                ImportData.Rows(iR)(xRow.RowIndex) = Microsoft.VisualBasic.Left(xColumnData.ToString(), xColumnLength)
                            End If

                        End If

                    End If

                End If

            Next

        Next

        Return True

    End Function

    ''' <summary>
    ''' Reads the whole file, with no 100-line limit, into a table shaped like the preview plus a
    ''' Computer column. It validates that table and bulk copies the mapped columns. It returns True
    ''' only when WriteToServer finishes without an exception. A failed length check or any error
    ''' shows a message and returns False, and the form stays open.
    ''' </summary>
    Private Function ImportToSQL(ByVal FileName As String) As Boolean

        Dim xRetVal As Boolean = False

        Dim xTextFieldParser As FileIO.TextFieldParser = Nothing

        Dim xData As New DataTable("Import")

        Try

            ' Opened inside the Try, so a file that is gone or locked is reported here.
            xTextFieldParser = My.Computer.FileSystem.OpenTextFieldParser(FileName)
            xTextFieldParser.TextFieldType = FileIO.FieldType.Delimited
            xTextFieldParser.Delimiters = New String() {Me.cbColumnDelimiter.SelectedValue.ToString}

            For iI As Integer = 0 To MyColumns.Columns.GetLength(0) - 1
                xData.Columns.Add("Field " & (iI + 1).ToString, Type.GetType("System.String"))
            Next

            xData.Columns.Add("Computer", Type.GetType("System.String"))
            ' Every row gets this computer's name through the column default, since the field
            ' values from ReadFields only fill the leading "Field n" columns.
            xData.Columns("Computer").DefaultValue = My.Computer.Name

            ' Loop through lines, adding each as a row
            Dim xValues As String()

            While Not xTextFieldParser.EndOfData

                xValues = xTextFieldParser.ReadFields()
                xData.Rows.Add(xValues)

            End While

            ' The header is dropped before validation, so it is never length-checked or imported.
            If (xData.Rows.Count > 0) AndAlso (Me.chkSkipFirstLine.Checked) Then
                xData.Rows.RemoveAt(0) ' Remove header
            End If

            ' Validate fields lenghts
            If Me.ValidationOK(xData) Then

                Dim xMappingName As String = String.Empty
                Dim xMappingKey As String = String.Empty

                ' Use SQL bulk copy to write fast
                Using xBulk As New SqlBulkCopy(DB.SQLConnectionString, SqlBulkCopyOptions.Default)

                    xBulk.DestinationTableName = "bcNiMain"

                    ' The bulk copy timeout is at least 3600 seconds. For example, a connection
                    ' timeout of 15 gives 3600, while 7200 is kept as 7200.
                    If DB.SQLConnection.ConnectionTimeout < 3600 Then
                        xBulk.BulkCopyTimeout = 3600
                    Else
                        xBulk.BulkCopyTimeout = DB.SQLConnection.ConnectionTimeout
                    End If

                    ' Every 500 copied rows SqlRowsCopied fires, and OnSqlRowsCopied repaints the
                    ' form during the long WriteToServer call.
                    AddHandler xBulk.SqlRowsCopied, AddressOf OnSqlRowsCopied

                    xBulk.NotifyAfter = 500

                    ' Do mapping
                    For I As Integer = 0 To xData.Columns.Count - 2
                        If Not (CNull(Me.GridMapping.GetRow(I).Cells("FieldName").Value) = String.Empty) Then
                            xMappingKey = xData.Columns(I).ColumnName
                            xMappingName = MyColumns.ColumnDataName(ValInt(Me.GridMapping.GetRow(I).Cells("FieldKey").Value))
                            ' The source is the "Field n" column name and the destination is the
                            ' database column name for the row's FieldKey.
                            xBulk.ColumnMappings.Add(xMappingKey, xMappingName)
                        End If
                    Next

                    xBulk.ColumnMappings.Add("Computer", "Computer")

                    DB.Open()
                    xBulk.WriteToServer(xData)

                End Using

                xRetVal = True

            End If

        Catch ex As FileIO.MalformedLineException

            MessageBox.Show("Line " + ex.Message + "is not valid and will be skipped.", "Malformed Line Exception")

        Catch ex As Exception

            MessageBox.Show(ex.Message, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally

            If xTextFieldParser IsNot Nothing Then xTextFieldParser.Close()
            xTextFieldParser = Nothing

            ' Clears the rows loaded from the file whether or not the copy succeeded.
            xData.Clear()
            xData = Nothing

            DB.Close()

        End Try

        Return xRetVal

    End Function

#End Region

#Region " Settings "

    ''' <summary>
    ''' Applies a settings file written by SaveSettings. The file must contain both a "General"
    ''' table and a "MappingField" table, or nothing is applied. Each option flag is read in its own
    ''' Try, so a missing or bad flag is reported but does not stop the mappings from loading.
    ''' </summary>
    Private Sub LoadSettings()

        If Not File.Exists(Me.txtFileNameSettings.Text) Then Exit Sub

        Dim xDataSet As New DataSet
        Dim xFieldKey As Integer ' Field key
        Dim xFieldNo As String ' Field number

        Try

            xDataSet.ReadXml(Me.txtFileNameSettings.Text)

            If xDataSet.Tables.Count <= 0 Then
                MessageBox.Show("Invalid file (No tables) !", PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' Or evaluates both sides, which is harmless here because both are plain Contains
            ' calls.
            If Not xDataSet.Tables.Contains("General") Or Not xDataSet.Tables.Contains("MappingField") Then
                MessageBox.Show("Invalid file (Format) !", PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' Truncate field
            Try
                Me.chkTruncateField.Checked = CBool(xDataSet.Tables("General").Rows(0).Item("TruncateField"))
            Catch ex As Exception
                MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

            ' Skip first line
            Try
                Me.chkSkipFirstLine.Checked = CBool(xDataSet.Tables("General").Rows(0).Item("SkipFirstLine"))
            Catch ex As Exception
                MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

            Dim xRow As DataRow
            Dim xBoolFindMapping As Boolean
            Dim xBoolFindDatabase As Boolean

            ' For each saved pair, such as Number "Field 3" with Key 7, mapping row "Field 3"
            ' receives the database row whose FieldKey is 7. Pairs with an empty number or a
            ' negative key are ignored. Existing mappings not named in the file are kept.
            For Each xRow In xDataSet.Tables("MappingField").Rows

                xFieldNo = CNull(xRow("Number"))
                xFieldKey = ValInt(xRow("Key"))

                If Not (xFieldNo = String.Empty) And xFieldKey >= 0 Then

                    ' Find makes the matching row current in each grid. That is why the copy below
                    ' can use GetRow without an index.
                    xBoolFindMapping = Me.GridMapping.Find(Me.GridMapping.RootTable.Columns("FieldNo"), Janus.Windows.GridEX.ConditionOperator.Equal, xFieldNo, -1, 1)
                    xBoolFindDatabase = Me.GridDatabase.Find(Me.GridDatabase.RootTable.Columns("FieldKey"), Janus.Windows.GridEX.ConditionOperator.Equal, xFieldKey, -1, 1)

                    ' If either row is not found, for example a key that no longer exists in
                    ' MyColumns, the pair is skipped with no message.
                    If xBoolFindMapping And xBoolFindDatabase Then
                        Me.GridMapping.GetRow.Cells("FieldName").Value = Me.GridDatabase.GetRow.Cells("FieldName").Value
                        Me.GridMapping.GetRow.Cells("FieldKey").Value = Me.GridDatabase.GetRow.Cells("FieldKey").Value
                    End If

                End If

            Next

        Catch ex As Exception

            MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally

            xDataSet.Dispose()

        End Try

    End Sub

    ''' <summary>
    ''' Writes a "Settings" DataSet that LoadSettings can read back. It holds one "General" row with
    ''' both check box states and one "MappingField" row per mapped file field.
    ''' </summary>
    Private Sub SaveSettings(ByVal FileName As String)

        Dim xDataSet As New DataSet("Settings")
        Dim xTable As DataTable = Nothing
        Dim xDataRow As DataRow = Nothing

        Try

            ' Store general options
            xTable = New DataTable("General")
            ' The columns have no type, so the values are stored as strings. LoadSettings turns
            ' them back into Booleans with CBool.
            xTable.Columns.Add(New DataColumn("TruncateField"))
            xTable.Columns.Add(New DataColumn("SkipFirstLine"))

            xDataSet.Tables.Add(xTable)

            xDataRow = xDataSet.Tables("General").NewRow
            xDataRow("TruncateField") = Me.chkTruncateField.Checked
            xDataRow("SkipFirstLine") = Me.chkSkipFirstLine.Checked

            xDataSet.Tables("General").Rows.Add(xDataRow)

            ' Store mapping
            xTable = New DataTable("MappingField")
            xTable.Columns.Add(New DataColumn("Number"))
            xTable.Columns.Add(New DataColumn("Key"))

            xDataSet.Tables.Add(xTable)

            For Each xRow As Janus.Windows.GridEX.GridEXRow In Me.GridMapping.GetRows
                ' Only rows with a key of 0 or more are saved, so unmapped rows do not appear in
                ' the file.
                If Not (ValInt(xRow.Cells("FieldKey").Value) < 0) Then
                    xDataRow = xDataSet.Tables("MappingField").NewRow
                    xDataRow("Number") = xRow.Cells("FieldNo").Value
                    xDataRow("Key") = xRow.Cells("FieldKey").Value
                    xDataSet.Tables("MappingField").Rows.Add(xDataRow)
                End If
            Next

            ' Save to xml file
            xDataSet.WriteXml(FileName)

            MessageBox.Show("Settings saved successfully !", PName, MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As Exception
            MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally

            xDataRow = Nothing
            xTable = Nothing
            xDataSet.Dispose()

        End Try

    End Sub

#End Region

#Region " Tab Methods "

    ''' <summary>
    ''' Starts the wizard on the first page with the tab headers hidden, so the Back and Next
    ''' buttons are the only way to move between pages.
    ''' </summary>
    Private Sub InitTabWizard()

        Try

            Me.ChangingTab = True
            Me.tabImport.ShowTabs = False
            Me.tabImport.SelectedIndex = 0
            Me.ChangingTab = False

            Me.btnBack.Enabled = False
            Me.btnNext.Enabled = True
            Me.btnNext.Text = "Next"

        Catch ex As Exception
            Windows.Forms.MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

    Private Sub HideTabs()

        Try

            ' The guard is raised even though hiding pages does not select one, so any selection
            ' change this triggers is not cancelled.
            Me.ChangingTab = True
            For Each xTab As Janus.Windows.UI.Tab.UITabPage In Me.tabImport.TabPages
                xTab.Visible = False
            Next
            Me.ChangingTab = False

        Catch ex As Exception
            MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' The first page: Back is disabled and Next is relabelled "Next" so btnNext_Click goes forward
    ''' instead of importing.
    ''' </summary>
    Private Sub ShowTabFileOptions()

        Try

            HideTabs()

            Me.ChangingTab = True
            Me.tabImport.SelectedTab = Me.tabImport.TabPages("FileOptions")
            Me.ChangingTab = False

            Me.btnBack.Enabled = False
            Me.btnNext.Enabled = True
            Me.btnNext.Text = "Next"

            Me.btnNext.Focus()

        Catch ex As Exception
            MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Validation and the preview load run before the page switch, so an invalid file or delimiter
    ''' leaves the user on the current page. Changing Next to "Finish" is what makes the next click
    ''' start the import in btnNext_Click.
    ''' </summary>
    Private Sub ShowTabPreview()

        Dim xMessage As String = IsValid()
        If xMessage <> String.Empty Then
            MessageBox.Show(xMessage, PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ReadFilePreview(Me.txtFileName.Text)
        SetHeaders()

        Try

            HideTabs()

            Me.ChangingTab = True
            Me.tabImport.SelectedTab = Me.tabImport.TabPages("Preview")
            Me.ChangingTab = False

            Me.btnBack.Enabled = True
            Me.btnNext.Text = "Finish"

            Me.btnNext.Focus()

        Catch ex As Exception
            MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub GoToPrevTab()

        Try

            ' Goes by the Key of the selected page, compared in upper case. From Preview, Back
            ' returns to FileOptions.
            Select Case Me.tabImport.SelectedTab.Key.ToUpper
                Case "PREVIEW"
                    ShowTabFileOptions()
                Case "FINISH"
                    ShowTabPreview()
            End Select

        Catch ex As Exception
            MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub GoToNextTab()

        Try

            ' Only the FileOptions page has a next page, and the Preview page's button says
            ' "Finish", so this runs only from the first page.
            Select Case Me.tabImport.SelectedTab.Key.ToUpper
                Case "FILEOPTIONS"
                    ShowTabPreview()
            End Select

        Catch ex As Exception
            MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub tabImport_ChangingSelectedTab(ByVal sender As Object, ByVal e As Janus.Windows.UI.Tab.TabCancelEventArgs) Handles tabImport.ChangingSelectedTab
        ' Allows a selection change only while a wizard method has raised ChangingTab.
        e.Cancel = Not Me.ChangingTab
    End Sub

#End Region

#Region " Control Events "

    ''' <summary>
    ''' Reloads the preview when the header option changes, but only if the file and delimiter pass
    ''' IsValid. Otherwise it returns without a message.
    ''' </summary>
    Private Sub chkSkipFirstLine_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSkipFirstLine.CheckedChanged

        Dim xMessage As String = IsValid()

        If xMessage <> String.Empty Then Exit Sub

        ReadFilePreview(Me.txtFileName.Text)
        SetHeaders()

    End Sub

    Private Sub lnkRefresh_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkRefresh.LinkClicked

        SetHeaders()

    End Sub

    ''' <summary>
    ''' A double-click is a shortcut for the button. Here it clears the mapping row and moves down.
    ''' </summary>
    Private Sub GridMapping_RowDoubleClick(ByVal sender As System.Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridMapping.RowDoubleClick

        Me.btnRemove.PerformClick()
        Me.GridMapping.Focus()

    End Sub

    ''' <summary>
    ''' A double-click assigns the database field to the current mapping row, the same as clicking
    ''' Add.
    ''' </summary>
    Private Sub GridDatabase_RowDoubleClick(ByVal sender As System.Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles GridDatabase.RowDoubleClick

        Me.btnAdd.PerformClick()
        Me.GridDatabase.Focus()

    End Sub

#End Region

#Region " Import Events "

    ''' <summary>
    ''' Repaints the form every NotifyAfter rows during a bulk copy.
    ''' </summary>
    Private Sub OnSqlRowsCopied(ByVal sender As Object, ByVal args As SqlRowsCopiedEventArgs)
        Me.Refresh()
    End Sub

#End Region

#Region " Button Events "

    Private Sub btnLoadSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadSettings.Click

        Try

            Dim xDialog As New OpenFileDialog()

            With xDialog
                .Title = "Open"
                .Filter = "XML files (*.xml)|*.xml"

                If (.ShowDialog() = DialogResult.OK) Then
                    Me.txtFileNameSettings.Text = xDialog.FileName
                    ' LoadSettings reads the path from the text box, so the text box is set first.
                    LoadSettings()
                End If

            End With

            xDialog.Dispose()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub btnSelectFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectFile.Click

        Try

            Dim xDialog As New OpenFileDialog()

            With xDialog
                .Title = "Open"
                .Filter = "Text files (*.txt)|*.txt|CSV files (*.csv)|*.csv"
                If (.ShowDialog() = DialogResult.OK) Then

                    Dim xExtensionFile As String = Path.GetExtension(.FileName)

                    ' The comparison ignores case, so ".TXT" is tab-delimited like ".txt".
                    If xExtensionFile.ToLower = ".txt" Then
                        Me.cbColumnDelimiter.SelectedValue = MyDelimiter.Tab
                    Else
                        Me.cbColumnDelimiter.SelectedValue = MyDelimiter.Comma
                    End If

                    Me.txtFileName.Text = xDialog.FileName

                End If
            End With

            xDialog.Dispose()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Copies the selected database field's name and key into the current mapping row, then moves
    ''' down one row. Clicking Add again fills the next file field, so consecutive fields can be
    ''' mapped quickly.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click

        Try

            If Not (Me.GridDatabase.GetRow Is Nothing) Then
                With Me.GridMapping
                    .GetRow.Cells("FieldName").Value = Me.GridDatabase.GetRow.Cells("FieldName").Value
                    .GetRow.Cells("FieldKey").Value = Me.GridDatabase.GetRow.Cells("FieldKey").Value
                    .MoveNext()
                End With
            End If

            Me.btnAdd.Focus()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click

        Try

            If Not (Me.GridMapping.GetRow Is Nothing) Then
                ' Only rows that have a mapping are reset and moved past. On an unmapped row
                ' nothing happens.
                If Not (Me.GridMapping.GetRow.Cells("FieldName").Value).ToString = String.Empty Then
                    With Me.GridMapping
                        .GetRow.Cells("FieldName").Value = String.Empty
                        .GetRow.Cells("FieldKey").Value = -1
                        .MoveNext()
                    End With
                End If
            End If

            Me.btnRemove.Focus()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click

        GoToPrevTab()

    End Sub

    Private Sub btnNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNext.Click

        Try

            ' The button's text decides what it does: "Next" moves the wizard forward, and
            ' "Finish" runs the import.
            If Me.btnNext.Text = "Next" Then
                GoToNextTab()
            Else
                Me.Cursor = Cursors.WaitCursor
                Dim xResult As Boolean = ImportToSQL(Me.txtFileName.Text)
                Me.Cursor = Cursors.Default

                If xResult Then
                    ' Setting DialogResult closes a form shown as a dialog, so the dialog closes
                    ' only after a successful import. After a failure it stays open for another
                    ' try.
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click

        ' The caller sees Cancel whether the user clicked Cancel or pressed Escape.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub


    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click

        Dim xDialog As New SaveFileDialog

        With xDialog
            .Title = "Save"
            .Filter = "XML files (*.xml)|*.xml"
            .DefaultExt = ".xml"
            ' AddExtension with DefaultExt makes sure a name typed without an extension is saved
            ' as .xml.
            .AddExtension = True
            If (.ShowDialog() = DialogResult.OK) Then
                SaveSettings(xDialog.FileName)
            End If
        End With

        xDialog.Dispose()

    End Sub

#End Region

End Class
