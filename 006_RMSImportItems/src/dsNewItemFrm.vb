''' <summary>
''' The lists of the add-item form: suppliers, departments and the chosen department's categories.
''' </summary>
Public Class dsNewItemFrm
    Inherits DataSet
    Public ReadOnly Supplier As New DataTable("Supplier")
    Public ReadOnly Department As New DataTable("Department")
    Public ReadOnly Category As New DataTable("Category")

    Public Sub New()
        DataSetName = "dsNewItemFrm"
        For Each Table As DataTable In New DataTable() {Supplier, Department, Category}
            Table.Columns.Add("ID", GetType(Integer))
            Table.Columns.Add(If(Table Is Supplier, "SupplierName", "Name"), GetType(String))
            Table.Columns.Add("Code", GetType(String))
            Tables.Add(Table)
        Next
    End Sub
End Class
