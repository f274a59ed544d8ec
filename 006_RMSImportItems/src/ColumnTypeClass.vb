' Describes the fixed set of 54 item columns an import can carry and converts raw cell values into
' the .NET type each column expects. The constructor fills every slot of the Columns array
' (indices 0 to 53) and mirrors each slot in ColumnsDictionary as index text mapped to column
' name, so the array and dictionary stay in step. The index-based properties read the array
' directly, and the Contains checks search the dictionary instead. The default property ColumnData
' is the conversion entry point: the column's declared type decides which helper turns the
' incoming object into a string, number, boolean, date or DBNull.
Imports System.Collections.Specialized
Imports draleRex

Public Class ColumnTypeClass
    Enum ColumnTypeEnum
        TypeString
        TypeNumeric
        TypeBoolean
        TypeDate
    End Enum
    Private _Column As Janus.Windows.GridEX.ColumnType
    ''' <summary>
    ''' Fixed upper bound 53 gives exactly 54 slots, and the constructor fills all of them; adding a
    ''' column means raising this bound, or the extra assignment throws IndexOutOfRangeException.
    ''' The field is public, so callers can read and overwrite entries directly without the
    ''' dictionary seeing the change.
    ''' </summary>
    Public Columns(53) As bcColumnType
    ''' <summary>
    ''' Keyed by the column index as text ("0" to "53") with the column name as value. It is filled
    ''' only in the constructor, so later edits to Columns are not reflected here.
    ''' </summary>
    Private ColumnsDictionary As New StringDictionary

    ''' <summary>
    ''' One column definition. Key always equals the slot's own array index, and Length is a
    ''' positive width only for string columns.
    ''' </summary>
    Structure bcColumnType
        Dim Name As String
        Dim Type As ColumnTypeEnum
        Dim Key As Integer
        Dim Length As Integer
    End Structure

    ''' <summary>
    ''' Index must be 0 to 53, or the array access throws before any conversion runs. Every enum
    ''' member has a branch, so the initial Nothing is returned only if Type holds a value outside
    ''' the enum.
    ''' </summary>
    Default Public ReadOnly Property ColumnData(ByVal Index As Integer, ByVal Data As Object) As Object
        Get
            ColumnData = Nothing
            Select Case Columns(Index).Type

                Case ColumnTypeEnum.TypeString
                    ColumnData = CNull(Data)

                Case ColumnTypeEnum.TypeNumeric
                    ' BarcodeFormat is the one numeric column whose incoming Data is ignored; it
                    ' always yields the configured default format as an Integer, while every other
                    ' numeric column yields a Double through ValDbl.
                    If ColumnDataName(Index) = "BarcodeFormat" Then
                        ColumnData = CInt(bcVars.DefaultBarcodeFormat)
                    Else
                        ColumnData = ValDbl(Data)
                    End If
                Case ColumnTypeEnum.TypeDate
                    ' Both a Nothing value and text that IsDate rejects become DBNull.Value rather
                    ' than an exception, so an empty or unparsable cell imports as a database
                    ' null. For example, "2/30" fails IsDate and yields DBNull.
                    If Not Data Is Nothing AndAlso IsDate(Data) Then
                        ColumnData = CDate(Data)
                    Else
                        ColumnData = DBNull.Value
                    End If
                Case ColumnTypeEnum.TypeBoolean
                    ColumnData = ValBoolean(Data)
            End Select

            Return ColumnData
        End Get
    End Property

    ''' <summary>
    ''' String columns return their fixed width, such as 25 for Alias or 4 for UnitOfMeasure. Every
    ''' non-string column returns -1, and ExtendedDescription and Notes return -2.
    ''' </summary>
    Public ReadOnly Property ColumnDataLength(ByVal Index As Integer) As Integer
        Get
            Return Columns(Index).Length
        End Get
    End Property

    Public ReadOnly Property ColumnDataType(ByVal Index As Integer) As ColumnTypeEnum
        Get
            Return Columns(Index).Type
        End Get
    End Property

    Public ReadOnly Property ColumnDataName(ByVal Index As Integer) As String
        Get
            Return Columns(Index).Name
        End Get
    End Property

    ''' <summary>
    ''' Checks the index text, not a column name: ContainsKey("5") is True because Category sits at
    ''' index 5, but ContainsKey("Category") is False.
    ''' </summary>
    Public ReadOnly Property ContainsKey(ByVal Key As String) As Boolean
        Get
            Return ColumnsDictionary.ContainsKey(Key)
        End Get
    End Property

    ''' <summary>
    ''' Searches the dictionary values, so this is a linear scan over all 54 names rather than a
    ''' hashed lookup.
    ''' </summary>
    Public ReadOnly Property ContainsName(ByVal Name As String) As Boolean
        Get
            Return ColumnsDictionary.ContainsValue(Name)
        End Get
    End Property

    ''' <summary>
    ''' Each block below repeats the same five steps for the next slot: name, type, Key set to the
    ''' current index, length, and the dictionary entry. Swapping or inserting blocks therefore
    ''' changes the index every caller uses to reach a column.
    ''' </summary>
    Public Sub New()
        ' This class is instantiated for better access to the array Columns. Instance array.
        Dim Column As Integer

        ' Indices are assigned by position in this sequence, so Alias is 0 and each later block is
        ' one higher.
        Column = 0
        Columns(Column).Name = "Alias"
        Columns(Column).Type = ColumnTypeEnum.TypeString
        Columns(Column).Key = Column
        Columns(Column).Length = 25
        ' The key is the index converted to text. StringDictionary.Add throws on a repeated key,
        ' so a slot that is registered twice would fail here.
        ColumnsDictionary.Add(Columns(Column).Key.ToString, Columns(Column).Name)
        Column += 1
        Columns(Column).Name = "BarcodeFormat"
        Columns(Column).Type = ColumnTypeEnum.TypeNumeric
        Columns(Column).Key = Column
        ' Numeric columns carry -1 as their length; only string columns get a positive width.
        Columns(Column).Length = -1
        ColumnsDictionary.Add(Columns(Column).Key.ToString, Columns(Column).Name)
        Column += 1
        Columns(Column).Name = "BinLocation"
        Columns(Column).Type = ColumnTypeEnum.TypeString
        Columns(Column).Key = Column
        Columns(Column).Length = 20
        ColumnsDictionary.Add(Columns(Column).Key.ToString, Columns(Column).Name)
        Column += 1
        Columns(Column).Name = "BuydownPrice"
        Columns(Column).Type = ColumnTypeEnum.TypeNumeric
        Columns(Column).Key = Column
        Columns(Column).Length = -1
        ColumnsDictionary.Add(Columns(Column).Key.ToString, Columns(Column).Name)
        Column += 1
        Columns(Column).Name = "BuydownQuantity"
        Columns(Column).Type = ColumnTypeEnum.TypeNumeric
        Columns(Column).Key = Column
        Columns(Column).Length = -1
        ColumnsDictionary.Add(Columns(Column).Key.ToString, Columns(Column).Name)
        Column += 1
        Columns(Column).Name = "Category"
        Columns(Column).Type = ColumnTypeEnum.TypeString
        Columns(Column).Key = Column
        Columns(Column).Length = 30
        ColumnsDictionary.Add(Columns(Column).Key.ToString, Columns(Column).Name)
        Column += 1
        Columns(Column).Name = "Cost"
        Columns(Column).Type = ColumnTypeEnum.TypeNumeric
        Columns(Column).Key = Column
        Columns(Column).Length = -1
        ColumnsDictionary.Add(Columns(Column).Key.ToString, Columns(Column).Name)
        Column += 1
        Columns(Column).Name = "Department"
        Columns(Column).Type = ColumnTypeEnum.TypeString
        Columns(Column).Key = Column
        Columns(Column).Length = 30
        ColumnsDictionary.Add(Columns(Column).Key.ToString, Columns(Column).Name)
        Column += 1
        Columns(Column).Name = "Description"
        Columns(Column).Type = ColumnTypeEnum.TypeString
        Columns(Column).Key = Column
        Columns(Column).Length = 30
        ColumnsDictionary.Add(Columns(Column).Key.ToString, Columns(Column).Name)
        Column += 1
        Columns(Column).Name = "ExtendedDescription"
        Columns(Column).Type = ColumnTypeEnum.TypeString
        Columns(Column).Key = Column
        ' ExtendedDescription is one of only two string columns with -2 instead of a positive
        ' width; Notes at index 21 is the other.
        Columns(Column).Length = -2
        ColumnsDictionary.Add(Columns(Column).Key.ToString, Columns(Column).Name)
        Column += 1
        Columns(Column).Name = "FoodStampable"
        ' Boolean columns are converted by ValBoolean in ColumnData and, like numeric and date
        ' columns, use -1 as their length.
        Columns(Column).Type = ColumnTypeEnum.TypeBoolean
        Columns(Column).Key = Column
        Columns(Column).Length = -1
        ColumnsDictionary.Add(Columns(Column).Key.ToString, Columns(Column).Name)
        Column += 1
        Columns(Column).Name = "ItemLookupCode"
        Columns(Column).Type = ColumnTypeEnum.TypeString
        Columns(Column).Key = Column
        Columns(Column).Length = 25
        ColumnsDictionary.Add(Columns(Column).Key.ToString, Columns(Column).Name)
        Column += 1
        Columns(Column).Name = "ItemNotDiscountable"
        Columns(Column).Type = ColumnTypeEnum.TypeBoolean
        Columns(Column).Key = Column
        Columns(Column).Length = -1
        ColumnsDictionary.Add(Columns(Column).Key.ToString, Columns(Column).Name)
        Column += 1
        Columns(Column).Name = "ItemType"
        Columns(Column).Type = ColumnTypeEnum.TypeNumeric
        Columns(Column).Key = Column
        Columns(Column).Length = -1
        ColumnsDictionary.Add(Columns(Column).Key.ToString, Columns(Column).Name)
        Column += 1
        Columns(Column).Name = "LastCost"
        Columns(Column).Type = ColumnTypeEnum.TypeNumeric
        Columns(Column).Key = Column
        Columns(Column).Length = -1
        ColumnsDictionary.Add(Columns(Column).Key.ToString, Columns(Column).Name)
        Column += 1
        Columns(Column).Name = "LastReceived"
        ' Date columns go through the IsDate check in ColumnData, so a blank or invalid cell here
        ' becomes DBNull rather than raising an error.
        Columns(Column).Type = ColumnTypeEnum.TypeDate
        Columns(Column).Key = Column
        Columns(Column).Length = -1
        ColumnsDictionary.Add(Columns(Column).Key.ToString, Columns(Column).Name)
        Column += 1
        Columns(Column).Name = "LastSold"
        Columns(Column).Type = ColumnTypeEnum.TypeDate
        Columns(Column).Key = Column
        Columns(Column).Length = -1
        ColumnsDictionary.Add(Columns(Column).Key.ToString, Columns(Column).Name)
        Column += 1
        Columns(Column).Name = "LastUpdated"
        Columns(Column).Type = ColumnTypeEnum.TypeDate
        Columns(Column).Key = Column
        Columns(Column).Length = -1
        ColumnsDictionary.Add(Columns(Column).Key.ToString, Columns(Column).Name)
        Column += 1
        ' MPQ is placed before MinimumOrder, so the indices are not strictly alphabetical;
        ' positions must be read from this sequence rather than inferred from the names.
        Columns(Column).Name = "MPQ"
        Columns(Column).Type = ColumnTypeEnum.TypeNumeric
        Columns(Column).Key = Column
        Columns(Column).Length = -1
        ColumnsDictionary.Add(Columns(Column).Key.ToString, Columns(Column).Name)
        Column += 1
        Columns(Column).Name = "MinimumOrder"
        Columns(Column).Type = ColumnTypeEnum.TypeNumeric
        Columns(Column).Key = Column
        Columns(Column).Length = -1
        ColumnsDictionary.Add(Columns(Column).Key.ToString, Columns(Column).Name)
        Column += 1
        Columns(Column).Name = "MSRP"
        Columns(Column).Type = ColumnTypeEnum.TypeNumeric
        Columns(Column).Key = Column
        Columns(Column).Length = -1
        ColumnsDictionary.Add(Columns(Column).Key.ToString, Columns(Column).Name)
        Column += 1
        Columns(Column).Name = "Notes"
        Columns(Column).Type = ColumnTypeEnum.TypeString
        Columns(Column).Key = Column
        Columns(Column).Length = -2
        ColumnsDictionary.Add(Columns(Column).Key.ToString, Columns(Column).Name)
        Column += 1
        Columns(Column).Name = "ParentItem"
        Columns(Column).Type = ColumnTypeEnum.TypeString
        Columns(Column).Key = Column
        Columns(Column).Length = 25
        ColumnsDictionary.Add(Columns(Column).Key.ToString, Columns(Column).Name)
        Column += 1
        Columns(Column).Name = "ParentQuantity"
        Columns(Column).Type = ColumnTypeEnum.TypeNumeric
        Columns(Column).Key = Column
        Columns(Column).Length = -1
        ColumnsDictionary.Add(Columns(Column).Key.ToString, Columns(Column).Name)
        Column += 1
        Columns(Column).Name = "PictureName"
        Columns(Column).Type = ColumnTypeEnum.TypeString
        Columns(Column).Key = Column
        Columns(Column).Length = 50
        ColumnsDictionary.Add(Columns(Column).Key.ToString, Columns(Column).Name)
        Column += 1
        Columns(Column).Name = "Price"
        Columns(Column).Type = ColumnTypeEnum.TypeNumeric
        Columns(Column).Key = Column
        Columns(Column).Length = -1
        ColumnsDictionary.Add(Columns(Column).Key.ToString, Columns(Column).Name)
        Column += 1
        Columns(Column).Name = "PriceA"
        Columns(Column).Type = ColumnTypeEnum.TypeNumeric
        Columns(Column).Key = Column
        Columns(Column).Length = -1
        ColumnsDictionary.Add(Columns(Column).Key.ToString, Columns(Column).Name)
        Column += 1
        Columns(Column).Name = "PriceB"
        Columns(Column).Type = ColumnTypeEnum.TypeNumeric
        Columns(Column).Key = Column
        Columns(Column).Length = -1
        ColumnsDictionary.Add(Columns(Column).Key.ToString, Columns(Column).Name)
        Column += 1
        Columns(Column).Name = "PriceC"
        Columns(Column).Type = ColumnTypeEnum.TypeNumeric
        Columns(Column).Key = Column
        Columns(Column).Length = -1
        ColumnsDictionary.Add(Columns(Column).Key.ToString, Columns(Column).Name)
        Column += 1
        Columns(Column).Name = "PriceLowerBound"
        Columns(Column).Type = ColumnTypeEnum.TypeNumeric
        Columns(Column).Key = Column
        Columns(Column).Length = -1
        ColumnsDictionary.Add(Columns(Column).Key.ToString, Columns(Column).Name)
        Column += 1
        Columns(Column).Name = "PriceMustBeEntered"
        Columns(Column).Type = ColumnTypeEnum.TypeBoolean
        Columns(Column).Key = Column
        Columns(Column).Length = -1
        ColumnsDictionary.Add(Columns(Column).Key.ToString, Columns(Column).Name)
        Column += 1
        Columns(Column).Name = "PriceUpperBound"
        Columns(Column).Type = ColumnTypeEnum.TypeNumeric
        Columns(Column).Key = Column
        Columns(Column).Length = -1
        ColumnsDictionary.Add(Columns(Column).Key.ToString, Columns(Column).Name)
        Column += 1
        Columns(Column).Name = "Quantity"
        Columns(Column).Type = ColumnTypeEnum.TypeNumeric
        Columns(Column).Key = Column
        Columns(Column).Length = -1
        ColumnsDictionary.Add(Columns(Column).Key.ToString, Columns(Column).Name)
        Column += 1
        Columns(Column).Name = "QuantityCommitted"
        Columns(Column).Type = ColumnTypeEnum.TypeNumeric
        Columns(Column).Key = Column
        Columns(Column).Length = -1
        ColumnsDictionary.Add(Columns(Column).Key.ToString, Columns(Column).Name)
        Column += 1
        ' QuantityEntryNotAllowed is declared numeric, so ColumnData converts it with ValDbl
        ' rather than ValBoolean.
        Columns(Column).Name = "QuantityEntryNotAllowed"
        Columns(Column).Type = ColumnTypeEnum.TypeNumeric
        Columns(Column).Key = Column
        Columns(Column).Length = -1
        ColumnsDictionary.Add(Columns(Column).Key.ToString, Columns(Column).Name)
        Column += 1
        Columns(Column).Name = "QuantityPOPlanner"
        Columns(Column).Type = ColumnTypeEnum.TypeNumeric
        Columns(Column).Key = Column
        Columns(Column).Length = -1
        ColumnsDictionary.Add(Columns(Column).Key.ToString, Columns(Column).Name)
        Column += 1
        Columns(Column).Name = "ReorderPoint"
        Columns(Column).Type = ColumnTypeEnum.TypeNumeric
        Columns(Column).Key = Column
        Columns(Column).Length = -1
        ColumnsDictionary.Add(Columns(Column).Key.ToString, Columns(Column).Name)
        Column += 1
        ' ReorderNumber follows ReorderPoint, giving ReorderPoint index 36 and ReorderNumber index
        ' 37.
        Columns(Column).Name = "ReorderNumber"
        Columns(Column).Type = ColumnTypeEnum.TypeString
        Columns(Column).Key = Column
        Columns(Column).Length = 25
        ColumnsDictionary.Add(Columns(Column).Key.ToString, Columns(Column).Name)
        Column += 1
        Columns(Column).Name = "ReplacementCost"
        Columns(Column).Type = ColumnTypeEnum.TypeNumeric
        Columns(Column).Key = Column
        Columns(Column).Length = -1
        ColumnsDictionary.Add(Columns(Column).Key.ToString, Columns(Column).Name)
        Column += 1
        Columns(Column).Name = "RestockLevel"
        Columns(Column).Type = ColumnTypeEnum.TypeNumeric
        Columns(Column).Key = Column
        Columns(Column).Length = -1
        ColumnsDictionary.Add(Columns(Column).Key.ToString, Columns(Column).Name)
        Column += 1
        Columns(Column).Name = "SaleEndDate"
        Columns(Column).Type = ColumnTypeEnum.TypeDate
        Columns(Column).Key = Column
        Columns(Column).Length = -1
        ColumnsDictionary.Add(Columns(Column).Key.ToString, Columns(Column).Name)
        Column += 1
        Columns(Column).Name = "SalePrice"
        Columns(Column).Type = ColumnTypeEnum.TypeNumeric
        Columns(Column).Key = Column
        Columns(Column).Length = -1
        ColumnsDictionary.Add(Columns(Column).Key.ToString, Columns(Column).Name)
        Column += 1
        Columns(Column).Name = "SaleStartDate"
        Columns(Column).Type = ColumnTypeEnum.TypeDate
        Columns(Column).Key = Column
        Columns(Column).Length = -1
        ColumnsDictionary.Add(Columns(Column).Key.ToString, Columns(Column).Name)
        Column += 1
        Columns(Column).Name = "SubDescription1"
        Columns(Column).Type = ColumnTypeEnum.TypeString
        Columns(Column).Key = Column
        Columns(Column).Length = 30
        ColumnsDictionary.Add(Columns(Column).Key.ToString, Columns(Column).Name)
        Column += 1
        Columns(Column).Name = "SubDescription2"
        Columns(Column).Type = ColumnTypeEnum.TypeString
        Columns(Column).Key = Column
        Columns(Column).Length = 30
        ColumnsDictionary.Add(Columns(Column).Key.ToString, Columns(Column).Name)
        Column += 1
        Columns(Column).Name = "SubDescription3"
        Columns(Column).Type = ColumnTypeEnum.TypeString
        Columns(Column).Key = Column
        Columns(Column).Length = 30
        ColumnsDictionary.Add(Columns(Column).Key.ToString, Columns(Column).Name)
        Column += 1
        Columns(Column).Name = "Supplier"
        Columns(Column).Type = ColumnTypeEnum.TypeString
        Columns(Column).Key = Column
        Columns(Column).Length = 30
        ColumnsDictionary.Add(Columns(Column).Key.ToString, Columns(Column).Name)
        Column += 1
        Columns(Column).Name = "SupplierCost"
        Columns(Column).Type = ColumnTypeEnum.TypeNumeric
        Columns(Column).Key = Column
        Columns(Column).Length = -1
        ColumnsDictionary.Add(Columns(Column).Key.ToString, Columns(Column).Name)
        Column += 1
        Columns(Column).Name = "TareWeight"
        Columns(Column).Type = ColumnTypeEnum.TypeNumeric
        Columns(Column).Key = Column
        Columns(Column).Length = -1
        ColumnsDictionary.Add(Columns(Column).Key.ToString, Columns(Column).Name)
        Column += 1
        Columns(Column).Name = "TareWeightPercent"
        Columns(Column).Type = ColumnTypeEnum.TypeNumeric
        Columns(Column).Key = Column
        Columns(Column).Length = -1
        ColumnsDictionary.Add(Columns(Column).Key.ToString, Columns(Column).Name)
        Column += 1
        Columns(Column).Name = "TaxCode"
        Columns(Column).Type = ColumnTypeEnum.TypeString
        Columns(Column).Key = Column
        Columns(Column).Length = 17
        ColumnsDictionary.Add(Columns(Column).Key.ToString, Columns(Column).Name)
        Column += 1
        ' UnitOfMeasure has the smallest fixed width, 4.
        Columns(Column).Name = "UnitOfMeasure"
        Columns(Column).Type = ColumnTypeEnum.TypeString
        Columns(Column).Key = Column
        Columns(Column).Length = 4
        ColumnsDictionary.Add(Columns(Column).Key.ToString, Columns(Column).Name)
        Column += 1
        Columns(Column).Name = "WebItem"
        Columns(Column).Type = ColumnTypeEnum.TypeBoolean
        Columns(Column).Key = Column
        Columns(Column).Length = -1
        ColumnsDictionary.Add(Columns(Column).Key.ToString, Columns(Column).Name)
        Column += 1
        ' Weight fills slot 53, the last one the array declares, so the count of blocks matches
        ' the bound of Columns exactly.
        Columns(Column).Name = "Weight"
        Columns(Column).Type = ColumnTypeEnum.TypeNumeric
        Columns(Column).Key = Column
        Columns(Column).Length = -1
        ColumnsDictionary.Add(Columns(Column).Key.ToString, Columns(Column).Name)
    End Sub

End Class
