''' <summary>
''' Holds one bcIDL_StoreOrder row, keyed elsewhere by its ColumnOrder.
''' </summary>
Public Class StoreOrderClass
    Public Property StoreID As Integer
    Public Property TypeID As Integer
#Region "Constructor/Clear"
    ''' <summary>
    ''' Shared reset, so every new order starts with both IDs at zero.
    ''' </summary>
    Private Sub Clear()
        StoreID = 0
        TypeID = 0
    End Sub
    Public Sub New()
        Clear()
    End Sub
#End Region
End Class
