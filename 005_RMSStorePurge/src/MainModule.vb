Module MainModule
#Region " history store "
    Public Function getDeleteCommandsHistoryStore() As List(Of String)
        Dim li As New List(Of String)
        ' Every date test here is a strict less-than, so a row stamped exactly at @date is kept.
        li.Add("DELETE CalendarEvent WHERE [DateTime] < @date")
        li.Add("DELETE DailySales WHERE Date < @date")
        li.Add("DELETE DropPayOut WHERE Time < @date")
        li.Add("DELETE Exchange WHERE DateCreated < @date")
        li.Add("DELETE HQMessage WHERE DateSent < @date")
        li.Add("DELETE InventoryOffline WHERE Date < @date")
        li.Add("DELETE InventoryTransferLog WHERE DateTransferred < @date")
        li.Add("DELETE Journal WHERE Time < @date")
        li.Add("DELETE Message WHERE DateRead < @date")
        li.Add("DELETE NonTenderTransaction WHERE Time < @date")
        li.Add("DELETE OldJournal WHERE ClosingTime < @date")
        li.Add("DELETE ReasonCode WHERE StartDate < @date")
        li.Add("DELETE RecordDeletedLog WHERE WhenDeleted < @date")
        li.Add("DELETE Shipping WHERE DateCreated < @date")
        li.Add("DELETE TaxTotals WHERE Date < @date")
        li.Add("DELETE TimeCard WHERE TimeIn < @date")
        li.Add("DELETE TimeClock WHERE TimeIn < @date")
        li.Add("DELETE VisaNetAuthorization WHERE ResponseLocalTransactionDateTime < @date")
        li.Add("DELETE VisaNetBatch WHERE RequestTransmissionDate < @date")
        'close Batch
        li.Add("DELETE Batch WHERE ClosingTime < @date")
        ' TenderTotals has no date of its own. Its rows go once their Batch is gone, so this must
        ' stay after the Batch delete.
        li.Add("DELETE TenderTotals WHERE BatchNumber NOT IN (SELECT BatchNumber FROM Batch)")
        'a/r
        li.Add("DELETE AccountReceivable WHERE Date < @date")
        ' Removes history rows whose AccountReceivable parent was deleted just above or was
        ' already absent.
        li.Add("DELETE AccountReceivableHistory WHERE AccountReceivableID NOT IN (SELECT ID FROM AccountReceivable)")
        'orders
        li.Add("DELETE [Order] WHERE Time < @date")
        ' OrderEntry and OrderHistory are matched only against the Order IDs left after the date
        ' delete above, so an old order takes its entries and history with it.
        li.Add("DELETE OrderEntry WHERE OrderID NOT IN (SELECT ID FROM [Order])")
        li.Add("DELETE OrderHistory WHERE OrderID NOT IN (SELECT ID FROM [Order])")
        'open batch
        li.Add("DELETE [Transaction] WHERE Time < @date")
        ' TransactionEntry, TenderEntry and TaxEntry all key on TransactionNumber, so these three
        ' must follow the Transaction delete to catch the lines of the sales just removed.
        li.Add("DELETE TransactionEntry WHERE TransactionNumber NOT IN (SELECT TransactionNumber FROM [Transaction])")
        li.Add("DELETE TenderEntry WHERE TransactionNumber NOT IN (SELECT TransactionNumber FROM [Transaction])")
        li.Add("DELETE TaxEntry WHERE TransactionNumber NOT IN (SELECT TransactionNumber FROM [Transaction])")
        'voucher
        li.Add("DELETE [Voucher] WHERE ExpirationDate < @date")
        ' Voucher is dated by ExpirationDate, so a voucher goes only once it expired before @date,
        ' and its entries follow here.
        li.Add("DELETE VoucherEntry WHERE VoucherID NOT IN (SELECT ID FROM Voucher)")
        'Transaction Hold
        li.Add("DELETE [TransactionHold] WHERE TransactionTime < @date")
        li.Add("DELETE TransactionHoldEntry WHERE TransactionHoldID NOT IN (SELECT ID FROM TransactionHold)")
        'PhysicalInventory
        li.Add("DELETE [PhysicalInventory] WHERE CloseTime < @date")
        li.Add("DELETE PhysicalInventoryEntry WHERE PhysicalInventoryID NOT IN (SELECT ID FROM PhysicalInventory)")
        'Import
        li.Add("DELETE Import WHERE Date < @date")
        li.Add("DELETE ImportEntry WHERE ImportID NOT IN (SELECT ID FROM Import)")
        'PurchaseOrder
        li.Add("DELETE PurchaseOrder WHERE DateCreated < @date")
        li.Add("DELETE PurchaseOrderEntry WHERE PurchaseOrderID NOT IN (SELECT ID FROM PurchaseOrder)")
        ' This runs after PurchaseOrderEntry, so details of entries removed one line above are
        ' also caught. The chain is order, then entry, then detail.
        li.Add("DELETE PurchaseOrderEntryDetail WHERE PurchaseOrderEntryID NOT IN (SELECT ID FROM PurchaseOrderEntry)")
        Return li
    End Function
#End Region
#Region " history HQ "
    Public Function getDeleteCommandsHistoryHQ() As List(Of String)
        Dim li As New List(Of String)
        li.Add("DELETE CalendarEvent WHERE StoreID = @StoreID and [DateTime] < @date")
        li.Add("DELETE DailySales WHERE StoreID = @StoreID and Date < @date")
        li.Add("DELETE DropPayOut WHERE StoreID = @StoreID and Time < @date")
        ' Exchange has no StoreID filter here, so old rows of every store are removed.
        li.Add("DELETE Exchange WHERE DateCreated < @date")
        ' A message is removed when the store is either its sender or its receiver.
        li.Add("DELETE HQMessage WHERE (FromStoreID = @StoreID or ToStoreID = @StoreID) and DateSent < @date")
        li.Add("DELETE InventoryOffline WHERE StoreID = @StoreID and Date < @date")
        li.Add("DELETE InventoryTransferLog WHERE StoreID = @StoreID and DateTransferred < @date")
        li.Add("DELETE Journal WHERE StoreID = @StoreID and Time < @date")
        li.Add("DELETE Message WHERE StoreID = @StoreID and DateRead < @date")
        li.Add("DELETE NonTenderTransaction WHERE StoreID = @StoreID and Time < @date")
        li.Add("DELETE OldJournal WHERE StoreID = @StoreID and ClosingTime < @date")
        li.Add("DELETE RecordDeletedLog WHERE StoreID = @StoreID and WhenDeleted < @date")
        li.Add("DELETE Shipping WHERE StoreID = @StoreID and DateCreated < @date")
        li.Add("DELETE TaxTotals WHERE StoreID = @StoreID and Date < @date")
        li.Add("DELETE TimeCard WHERE StoreID = @StoreID and TimeIn < @date")
        li.Add("DELETE TimeClock WHERE StoreID = @StoreID and TimeIn < @date")
        li.Add("DELETE VisaNetAuthorization WHERE StoreID = @StoreID and ResponseLocalTransactionDateTime < @date")
        li.Add("DELETE VisaNetBatch WHERE StoreID = @StoreID and RequestTransmissionDate < @date")
        'close Batch
        li.Add("DELETE Batch WHERE StoreID = @StoreID and ClosingTime < @date")
        ' Only this store's TenderTotals rows are examined, and only against this store's
        ' remaining batches, so another store's batch with the same BatchNumber cannot keep a row
        ' alive.
        li.Add("DELETE TenderTotals WHERE StoreID = @StoreID and BatchNumber NOT IN (SELECT BatchNumber FROM Batch WHERE StoreID = @StoreID)")
        'a/r
        li.Add("DELETE AccountReceivable WHERE StoreID = @StoreID and Date < @date")
        li.Add("DELETE AccountReceivableHistory WHERE StoreID = @StoreID and AccountReceivableID NOT IN (SELECT ID FROM AccountReceivable WHERE StoreID = @StoreID)")
        'orders
        li.Add("DELETE [Order] WHERE StoreID = @StoreID and Time < @date")
        li.Add("DELETE OrderEntry WHERE StoreID = @StoreID and OrderID NOT IN (SELECT ID FROM [Order] WHERE StoreID = @StoreID)")
        li.Add("DELETE OrderHistory WHERE StoreID = @StoreID and OrderID NOT IN (SELECT ID FROM [Order] WHERE StoreID = @StoreID)")
        'open batch
        li.Add("DELETE [Transaction] WHERE StoreID = @StoreID and Time < @date")
        li.Add("DELETE TransactionEntry WHERE StoreID = @StoreID and TransactionNumber NOT IN (SELECT TransactionNumber FROM [Transaction] WHERE StoreID = @StoreID)")
        li.Add("DELETE TenderEntry WHERE StoreID = @StoreID and TransactionNumber NOT IN (SELECT TransactionNumber FROM [Transaction] WHERE StoreID = @StoreID)")
        li.Add("DELETE TaxEntry WHERE StoreID = @StoreID and TransactionNumber NOT IN (SELECT TransactionNumber FROM [Transaction] WHERE StoreID = @StoreID)")
        'voucher
        li.Add("DELETE [Voucher] WHERE StoreID = @StoreID and ExpirationDate < @date")
        li.Add("DELETE VoucherEntry WHERE StoreID = @StoreID and VoucherID NOT IN (SELECT ID FROM Voucher WHERE StoreID = @StoreID)")
        'Transaction Hold
        li.Add("DELETE [TransactionHold] WHERE StoreID = @StoreID and TransactionTime < @date")
        li.Add("DELETE TransactionHoldEntry WHERE StoreID = @StoreID and TransactionHoldID NOT IN (SELECT ID FROM TransactionHold WHERE StoreID = @StoreID)")
        'Import
        li.Add("DELETE Import WHERE Date < @date")
        ' Like Exchange, Import and ImportEntry carry no StoreID filter, so these two statements
        ' act across all stores.
        li.Add("DELETE ImportEntry WHERE ImportID NOT IN (SELECT ID FROM Import)")
        'PurchaseOrder
        li.Add("DELETE PurchaseOrder WHERE StoreID = @StoreID and DateCreated < @date")
        li.Add("DELETE PurchaseOrderEntry WHERE StoreID = @StoreID and PurchaseOrderID NOT IN (SELECT ID FROM PurchaseOrder WHERE StoreID = @StoreID)")
        ' Runs after PurchaseOrderEntry for the same reason as in the store list, so the chain of
        ' order, entry and detail holds within one store.
        li.Add("DELETE PurchaseOrderEntryDetail WHERE StoreID = @StoreID and PurchaseOrderEntryID NOT IN (SELECT ID FROM PurchaseOrderEntry WHERE StoreID = @StoreID)")
        Return li
    End Function
#End Region
#Region " items "
    ''' <summary>
    ''' Reads DB.IsHeadquarters, so it must be called only after Initialize has set up DB, as Main
    ''' does.
    ''' </summary>
    Public Function getDeleteCommandsItems() As List(Of String)
        Dim li As New List(Of String)
        ' An item goes only if it was created before @date, has quantity zero or less, and no
        ' InventoryTransferLog, TransactionEntry or OrderEntry row names it. Because Main appends
        ' this list after the history list, those tables are already purged, so items whose only
        ' references were old records now qualify.
        li.Add("DELETE Item WHERE DateCreated < @date and Item.Quantity <=0 and id not in (select itemid from (select itemid from InventoryTransferLog union select itemid from TransactionEntry union select itemid from OrderEntry) x group by itemid)")
        ' The ItemID = 0 test removes rows pointing at item 0 even if an Item row with ID 0
        ' exists, which the NOT IN test alone would keep.
        li.Add("DELETE SupplierList WHERE (not ItemID in (select ID from Item)) or ItemID = 0")
        li.Add("DELETE Alias WHERE (not ItemID in (select ID from Item)) or ItemID = 0")
        li.Add("DELETE Kit WHERE (not KitItemID in (select ID from Item)) or KitItemID = 0")
        ' Kit is checked twice, once for the kit item and once for the component, so a kit row
        ' goes if either item is gone.
        li.Add("DELETE Kit WHERE (not ComponentItemID in (select ID from Item)) or ComponentItemID = 0")
        li.Add("DELETE ItemClassComponent WHERE (not ItemID in (select ID from Item)) or ItemID = 0")
        ' This must follow the ItemClassComponent delete, because a class with no components left
        ' is removed.
        li.Add("DELETE ItemClass WHERE not ID in (select ItemClassID from ItemClassComponent group by ItemClassID)")
        ' ItemDynamic is cleaned only when DB.IsHeadquarters is true.
        If renleNo.lorriLor.DB.IsHeadquarters Then
            li.Add("DELETE ItemDynamic WHERE (not ItemID in (select ID from Item)) or ItemID = 0")
        End If
        Return li
    End Function
#End Region
#Region " start "
    ''' <summary>
    ''' Asks the database type, connects (the BC Administrator prompts until a connection works or
    ''' the user cancels), asks what to purge and runs the lists in order.
    ''' </summary>
    <STAThread()> _
    Public Sub Main()
        Application.EnableVisualStyles()
        Dim IsHeadquarters As Boolean
        Using TypeFrm As New StoreHQFrm
            ' Cancelling the type dialog ends the program before any connection is attempted.
            If TypeFrm.ShowDialog() <> DialogResult.OK Then Exit Sub
            IsHeadquarters = TypeFrm.IsDBHeadquarters
        End Using
        ' The chosen type also selects the program version passed to Initialize; the returned text
        ' is shown only when the connection check below fails.
        Dim Msg As String = renleNo.lorriLor.Initialize(My.Application.Info.Title, If(IsHeadquarters, renleNo.lorriLor.ProgramVersionEnum.Headquarters, renleNo.lorriLor.ProgramVersionEnum.StoreOperation))
        ' Both DB and its connection must exist, because Purge and the item list read them.
        If renleNo.lorriLor.DB Is Nothing OrElse renleNo.lorriLor.DB.SQLConnection Is Nothing Then
            If Msg <> String.Empty Then MessageBox.Show(Msg, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Using Frm As New PurgeFrm(IsHeadquarters)
            ' Cancelling here ends without deleting anything.
            If Frm.ShowDialog() <> DialogResult.OK Then Exit Sub
            ' The item list, when checked, goes at the end so its reference checks see the already
            ' purged history tables.
            Dim Commands As List(Of String) = If(IsHeadquarters, getDeleteCommandsHistoryHQ(), getDeleteCommandsHistoryStore())
            If Frm.chkItems.Checked Then Commands.AddRange(getDeleteCommandsItems())
            Try
                ' Frm.StoreID is passed in both modes; the store list never refers to @StoreID, so
                ' its value there does not change what is deleted.
                Dim Rows As Integer = Purge(Commands, Frm.PurgeDate, Frm.StoreID)
                MessageBox.Show(String.Format("Purge finished: {0} rows deleted.", Rows), My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Catch ex As Exception
                ' Any failure from Purge, including a SQL error partway through, ends up here;
                ' statements already run stay applied, because no transaction wraps them.
                MessageBox.Show(ex.Message, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Runs the statements in order on one connection with @date and @StoreID; the first failure
    ''' stops the rest. Returns the rows deleted.
    ''' </summary>
    Public Function Purge(ByVal Commands As List(Of String), ByVal PurgeDate As Date, ByVal StoreID As Integer) As Integer
        Dim Rows As Integer = 0
        ' CommandTimeout 0 lets each DELETE run with no time limit, which large tables may need.
        ' One command object is reused, with only its text swapped per statement.
        Using cmd As New SqlClient.SqlCommand With {.Connection = renleNo.lorriLor.DB.SQLConnection, .CommandTimeout = 0}
            ' Both parameters are added once and stay attached for every statement, whether or not
            ' its text uses them.
            cmd.Parameters.AddWithValue("@date", PurgeDate)
            cmd.Parameters.AddWithValue("@StoreID", StoreID)
            ' Opened here and closed in Finally, so the connection is closed again even when a
            ' statement throws.
            renleNo.lorriLor.DB.Open()
            Try
                For Each Sql As String In Commands
                    cmd.CommandText = Sql
                    ' ExecuteNonQuery returns the rows affected; for example 120, 0 and 35 from
                    ' three statements add up to 155.
                    Rows += cmd.ExecuteNonQuery()
                Next
            Finally
                renleNo.lorriLor.DB.Close()
            End Try
        End Using
        Return Rows
    End Function
#End Region
End Module
