''' <summary>
''' The wizard's data: bcNiMain, the items being imported on this computer (the columns of
''' daCreateItems), and Store, the stores to create them in (headquarters).
''' </summary>
Public Class dsCreateItems
    Inherits DataSet
    Public ReadOnly bcNiMain As New DataTable("bcNiMain")
    Public ReadOnly Store As New DataTable("Store")

    Public Sub New()
        DataSetName = "dsCreateItems"
        ' IDs of rows added to bcNiMain count down from -1 (-1, -2, -3 and so on), so rows created
        ' locally always carry negative keys.
        With bcNiMain.Columns.Add("ID", GetType(Integer))
            .AutoIncrement = True : .AutoIncrementSeed = -1 : .AutoIncrementStep = -1
        End With
        ' Name:Type of each column after ID, in the order of the adapter's parameters.
        For Each Column As String In Split("Alias:String BarcodeFormat:Int16 BinLocation:String BuydownPrice:Decimal BuydownQuantity:Double " & _
                     "Category:String Cost:Decimal Department:String Description:String ExtendedDescription:String " & _
                     "FoodStampable:Boolean ItemLookupCode:String ItemNotDiscountable:Boolean ItemType:Int16 " & _
                     "LastCost:Decimal LastReceived:DateTime LastSold:DateTime LastUpdated:DateTime MPQ:Int32 " & _
                     "MinimumOrder:Double MSRP:Decimal Notes:String ParentItem:String ParentQuantity:Double " & _
                     "PictureName:String Price:Decimal PriceA:Decimal PriceB:Decimal PriceC:Decimal " & _
                     "PriceLowerBound:Decimal PriceMustBeEntered:Boolean PriceUpperBound:Decimal Quantity:Double " & _
                     "QuantityCommitted:Double QuantityEntryNotAllowed:Boolean QuantityPOPlanner:Double " & _
                     "ReorderPoint:Double ReorderNumber:String ReplacementCost:Decimal RestockLevel:Double " & _
                     "SaleEndDate:DateTime SalePrice:Decimal SaleStartDate:DateTime SubDescription1:String " & _
                     "SubDescription2:String SubDescription3:String Supplier:String SupplierCost:Decimal TareWeight:Double " & _
                     "TareWeightPercent:Double TaxCode:String UnitOfMeasure:String WebItem:Boolean Weight:Double " & _
                     "Computer:String ItemStatus:Byte LogText:String LogTime:DateTime")
            ' Each entry splits at the colon into a column name and a type name, so "Cost:Decimal"
            ' becomes column Cost of System.Decimal. The type part must be the exact framework
            ' name after "System.". A misspelled name makes Type.GetType return Nothing, and the
            ' column cannot be added.
            bcNiMain.Columns.Add(Column.Split(":"c)(0), Type.GetType("System." & Column.Split(":"c)(1)))
        Next
        ' Keying on ID makes bcNiMain.Rows.Find(id) work. It also makes adding a second row with
        ' an existing ID fail with a constraint error.
        bcNiMain.PrimaryKey = New DataColumn() {bcNiMain.Columns("ID")}
        ' Store gets no primary key, so duplicate IDs are accepted and Rows.Find cannot be used on
        ' it.
        Store.Columns.Add("ID", GetType(Integer))
        Store.Columns.Add("Name", GetType(String))
        Store.Columns.Add("StoreCode", GetType(String))
        ' The tables join the DataSet only after their columns exist. Bindings reach them through
        ' the names "bcNiMain" and "Store", for example as a DataMember.
        Tables.Add(bcNiMain)
        Tables.Add(Store)
    End Sub
End Class
