' Imports a tab-delimited distribution file into a staging table, shows the staged rows in a grid,
' and posts them as worksheets with a chosen effective date. Every database call passes
' My.Computer.Name, so each workstation clears, fills and posts only its own staging rows. The
' form opens only after a successful login, and loading it empties this machine's staging rows.
' The New button hands the chosen file to a BackgroundWorker, which turns the lines into XML for
' an import procedure. When the worker finishes, the grid reloads and takes its store captions
' from the store order table.
Imports renleNo.lorriLor
Imports renleNo.evvaRoModule
Imports System.IO
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Text

Public Class MainFrm
#Region "My Procedures"
    ''' <summary>
    ''' Deletes this workstation's staging rows through SqlCon, so MainFrm_Load must set SqlCon's
    ''' connection string before the first call. A failure is passed to HandleError and the
    ''' connection is still closed.
    ''' </summary>
    Private Sub ClearGrid()
        Dim cmd As New SqlCommand("delete bcIDL_TmpDistribution where Computer = @Computer", SqlCon)
        Try
            DB.Open(SqlCon)
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@Computer", My.Computer.Name)
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            HandleError(ex, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        Finally
            DB.Close(SqlCon)
            cmd.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' The Clear flag decides whether the server-side rows are deleted first. The local table is
    ''' emptied in both cases, so Fill never appends to stale rows.
    ''' </summary>
    Private Sub RefreshGrid(ByVal Clear As Boolean)
        Try
            If Clear Then
                ClearGrid()
            End If
            dsMainFrm.bcIDL_TmpDistribution.Clear()

            daTmpDistribution.SelectCommand.Parameters.Clear()
            daTmpDistribution.SelectCommand.Parameters.AddWithValue("@Computer", My.Computer.Name)
            ' The select command filters on @Computer, so the grid shows only the rows staged by
            ' this machine.
            daTmpDistribution.Fill(dsMainFrm.bcIDL_TmpDistribution)

            GridDistribution.AutoSizeColumns()
            ' Captions are applied after each fill, so renamed store columns survive every
            ' refresh.
            GetColumnOrder()
        Catch ex As Exception
            HandleError(ex, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the store captions on grid columns 4 to 13 from bcIDL_StoreOrder. Column index is
    ''' ColumnOrder plus 3, so a row with ColumnOrder 3 and StoreID 12 gives Columns(6) the caption
    ''' "Store 12". Orders outside 1 to 10 are ignored.
    ''' </summary>
    Private Sub GetColumnOrder()
        Dim orderDictionary As New Dictionary(Of Integer, StoreOrderClass)
        Dim da As New SqlDataAdapter("Select ColumnOrder, StoreID, TypeID from bcIDL_StoreOrder", DB.SQLConnection)
        Dim dt As New DataTable("bcIDL_StoreOrder")
        Try
            DB.Open()
            da.Fill(dt)
            For Each row As DataRow In dt.Rows
                ' A duplicate ColumnOrder makes Add throw before any caption is set. The error is
                ' only logged (LogOnly), and the grid keeps its previous captions.
                orderDictionary.Add(CInt(row("ColumnOrder")), New StoreOrderClass() With {.StoreID = CInt(row("StoreID")), .TypeID = CInt(row("TypeID"))})
            Next
            For counter As Integer = 0 To orderDictionary.Count - 1
                ' Keys(counter) and Values(counter) walk the same dictionary enumeration, so each
                ' key stays paired with its own StoreOrderClass.
                Select Case orderDictionary.Keys(counter)
                    Case 1
                        GridDistribution.RootTable.Columns(4).Caption = "Store " & orderDictionary.Values(counter).StoreID.ToString
                    Case 2
                        GridDistribution.RootTable.Columns(5).Caption = "Store " & orderDictionary.Values(counter).StoreID.ToString
                    Case 3
                        GridDistribution.RootTable.Columns(6).Caption = "Store " & orderDictionary.Values(counter).StoreID.ToString
                    Case 4
                        GridDistribution.RootTable.Columns(7).Caption = "Store " & orderDictionary.Values(counter).StoreID.ToString
                    Case 5
                        GridDistribution.RootTable.Columns(8).Caption = "Store " & orderDictionary.Values(counter).StoreID.ToString
                    Case 6
                        GridDistribution.RootTable.Columns(9).Caption = "Store " & orderDictionary.Values(counter).StoreID.ToString
                    Case 7
                        GridDistribution.RootTable.Columns(10).Caption = "Store " & orderDictionary.Values(counter).StoreID.ToString
                    Case 8
                        GridDistribution.RootTable.Columns(11).Caption = "Store " & orderDictionary.Values(counter).StoreID.ToString
                    Case 9
                        GridDistribution.RootTable.Columns(12).Caption = "Store " & orderDictionary.Values(counter).StoreID.ToString
                    Case 10
                        GridDistribution.RootTable.Columns(13).Caption = "Store " & orderDictionary.Values(counter).StoreID.ToString
                End Select
            Next
        Catch ex As Exception
            HandleError(ex, System.Reflection.MethodInfo.GetCurrentMethod.Name, HandleType.LogOnly)
        Finally
            DB.Close()
            da.Dispose()
            dt.Dispose()
        End Try
    End Sub
#End Region

#Region "New"
    ''' <summary>
    ''' Runs on the worker thread, with the file path taken from e.Argument. Each line becomes one
    ''' FileItemClass node inside a &lt;FileItems&gt; root. The XML goes to
    ''' bcIDL_TmpDistributionImport, and any rows it returns are written to a not-found report.
    ''' </summary>
    Private Sub bWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bWorker.DoWork
        Dim fileReader As StreamReader = Nothing
        Dim linesRead() As String = Nothing
        Dim lineParts() As String = Nothing
        Dim FileName As String = CStr(e.Argument)
        Dim lineCounter As Integer = 0
        Dim ColumnCount As Integer = 0
        Dim fi As FileItemClass = Nothing
        Dim sb As New StringBuilder

        Try
            ' With an empty or missing file name, no lines are read. The import procedure still
            ' runs, with @XMLData set to an empty string.
            If FileName <> String.Empty AndAlso File.Exists(FileName) Then
                fileReader = New StreamReader(FileName)
                ' The character array splits on CR and LF separately. RemoveEmptyEntries then
                ' drops the empty piece between them and any blank lines.
                linesRead = fileReader.ReadToEnd.Split(vbNewLine.ToCharArray, StringSplitOptions.RemoveEmptyEntries)
                fileReader.Close()

                lineCounter = 0
                sb.AppendLine("<FileItems>")
                For Each line As String In linesRead
                    If bWorker.CancellationPending Then
                        ' Cancelling leaves the Try before the import procedure runs. The Finally
                        ' block and the data.xml write below still execute.
                        Exit Try
                    End If
                    lineCounter += 1

                    ' Field 0 is the item lookup code, and fields 1 to 10 fill Col1 to Col10
                    ' through ValInt. Fields past the tenth are ignored, and a short line leaves
                    ' its later Col properties unset.
                    lineParts = line.Split(vbTab.ToCharArray)
                    fi = New FileItemClass()
                    fi.ItemLookupCode = CNull(lineParts(0))
                    For ColumnCount = 1 To lineParts.Length - 1
                        Select Case ColumnCount
                            Case 1
                                fi.Col1 = ValInt(lineParts(1))
                            Case 2
                                fi.Col2 = ValInt(lineParts(2))
                            Case 3
                                fi.Col3 = ValInt(lineParts(3))
                            Case 4
                                fi.Col4 = ValInt(lineParts(4))
                            Case 5
                                fi.Col5 = ValInt(lineParts(5))
                            Case 6
                                fi.Col6 = ValInt(lineParts(6))
                            Case 7
                                fi.Col7 = ValInt(lineParts(7))
                            Case 8
                                fi.Col8 = ValInt(lineParts(8))
                            Case 9
                                fi.Col9 = ValInt(lineParts(9))
                            Case 10
                                fi.Col10 = ValInt(lineParts(10))
                        End Select
                    Next
                    sb.AppendLine(fi.Node)
                    ' Progress is a share of the non-empty lines: 3 of 8 lines gives 37.5, which
                    ' CInt rounds to 38.
                    bWorker.ReportProgress(CInt((lineCounter * 100) / linesRead.Length))
                Next
                sb.Append("</FileItems>")
            End If

            Dim da As New SqlDataAdapter("bcIDL_TmpDistributionImport", DB.SQLConnection)
            Dim dt As New DataTable("Items")
            da.SelectCommand.CommandType = CommandType.StoredProcedure
            da.SelectCommand.Parameters.Clear()
            da.SelectCommand.Parameters.AddWithValue("@XMLData", sb.ToString)
            da.SelectCommand.Parameters.AddWithValue("@Computer", My.Computer.Name)
            da.Fill(dt)
            ' Every row the procedure returns is treated as an item not found on the distribution
            ' list.
            If dt.Rows.Count = 0 Then
                MessageBox.Show("Todo bien")
            Else
                ' The report lands on the desktop with today's date in the name. It is overwritten
                ' (append False) if the same day's file already exists.
                Dim missingFile As String = My.Computer.FileSystem.SpecialDirectories.Desktop & "\ItemsNotFound-" & Today.ToString("MM-dd-yyyy") & ".txt"
                MessageBox.Show(dt.Rows.Count.ToString & " items not found on the distribution list.", My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Dim sw As New StreamWriter(missingFile, False)
                For record As Integer = 0 To dt.Rows.Count - 1
                    ' Only the first column of each returned row is written, one per line.
                    sw.WriteLine(dt.Rows(record).Item(0).ToString)
                Next
                sw.Close()

            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, renleNo.lorriLor.PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Try
        Finally
            linesRead = Nothing
            lineParts = Nothing
            fileReader = Nothing
        End Try
        ' Writes whatever XML was built, even after cancellation or an error, and overwrites any
        ' earlier data.xml on the desktop.
        My.Computer.FileSystem.WriteAllText(My.Computer.FileSystem.SpecialDirectories.Desktop & "\data.xml", sb.ToString, False)
    End Sub

    Private Sub bWorker_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bWorker.ProgressChanged
        ' Raised on the UI thread, so the progress bar can be updated directly.
        pBar.Value = e.ProgressPercentage
    End Sub

    ''' <summary>
    ''' Re-enables the buttons, then reloads the grid without deleting, so the newly imported rows
    ''' appear.
    ''' </summary>
    Private Sub bWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bWorker.RunWorkerCompleted
        GridDistribution.Focus()
        EnableFields(True)
        RefreshGrid(False)
    End Sub

    ''' <summary>
    ''' Closing is refused while the import runs, because the worker still uses the form's controls
    ''' and connection.
    ''' </summary>
    Private Sub MainFrm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If bWorker.IsBusy Then
            e.Cancel = True
        End If
    End Sub

    Private Sub MainFrm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A cancelled login closes the form before any connection is configured or any staging row
        ' is deleted.
        If Not Init() Then Me.Close() : Exit Sub
        ' Avoid the "Cross-thread operation not valid" error.
        Control.CheckForIllegalCrossThreadCalls = False

        SqlCon.ConnectionString = DB.SQLConnectionString
        ' True wipes this workstation's leftover staging rows at startup.
        RefreshGrid(True)
    End Sub

    ''' <summary>
    ''' True restores normal use, and False shows the progress bar with a wait cursor while
    ''' disabling New, Post and Close. Both paths reset the bar to 0.
    ''' </summary>
    Private Sub EnableFields(ByVal e As Boolean)
        pBar.Visible = Not e
        btnNew.Enabled = e
        btnPost.Enabled = e
        btnClose.Enabled = e
        pBar.Value = 0
        If Not e Then
            Cursor = Cursors.WaitCursor
        Else
            Cursor = Cursors.Default
        End If
    End Sub

    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        Dim res As DialogResult = ofDialog.ShowDialog
        Try
            ' A cancelled file dialog leaves the buttons untouched.
            If res <> Windows.Forms.DialogResult.OK Then Exit Sub
            EnableFields(False)
            ' The file name becomes e.Argument in bWorker_DoWork. The buttons are disabled first,
            ' so New cannot start a second run while the worker is busy.
            bWorker.RunWorkerAsync(ofDialog.FileName)
        Catch ex As Exception
            HandleError(ex, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

#End Region

#Region "Close"
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

#End Region

#Region "Post"
    ''' <summary>
    ''' Posting proceeds only if the effective date dialog returns OK. The result message depends on
    ''' PostWorksheet's Boolean, and the dialog is disposed either way.
    ''' </summary>
    Private Sub btnPost_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPost.Click

        Dim EffectiveDateForm As New EffectiveDateFrm()

        If EffectiveDateForm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            If Not PostWorksheet(EffectiveDateForm.EffectiveDate) Then
                MessageBox.Show("The worksheets could not be posted succesfully.", My.Application.Info.Title, _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show("The worksheets were saved succesfully.", My.Application.Info.Title, _
                    MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If
        EffectiveDateForm.Dispose()
    End Sub

    ''' <summary>
    ''' Returns True only when the procedure runs without an exception. Any error goes to
    ''' HandleError and yields False, and the connection and command are released in both cases.
    ''' </summary>
    Private Function PostWorksheet(ByVal EffectiveDate As Date) As Boolean
        Dim cmd As New SqlCommand("bcIDL_ExecuteCreateWorksheet", DB.SQLConnection)
        Dim res As Boolean = False
        Try
            DB.Open()
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@EffectiveDate", EffectiveDate)
            ' The procedure receives the computer name, so only this workstation's staged rows are
            ' the ones posted.
            cmd.Parameters.AddWithValue("@Computer", My.Computer.Name)
            cmd.ExecuteNonQuery()
            res = True
        Catch ex As Exception
            HandleError(ex, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        Finally
            DB.Close()
            cmd.Dispose()
        End Try
        Return res
    End Function

#End Region

#Region "Initialize..."

    ''' <summary>
    ''' Keeps creating a fresh CashierClass and retrying Login until it succeeds. It returns False
    ''' only when the login reports it was cancelled, and the form then closes.
    ''' </summary>
    Private Function Init() As Boolean
        renleNo.lorriLor.Cashier = New renleNo.CashierClass(True)
        Do While (Not renleNo.lorriLor.Cashier.Login())
            If renleNo.lorriLor.Cashier.LoginWasCancelled Then Return False
            renleNo.lorriLor.Cashier = New renleNo.CashierClass(True)
        Loop
        Return True
    End Function

#End Region

End Class
