''' <summary>
''' The distribution list being prepared on this computer: table bcIDL_TmpDistribution, the item
''' and its quantity for each of up to ten stores (Col1 to Col10).
''' </summary>
Public Class dsMainFrm
    Inherits DataSet
    Public ReadOnly bcIDL_TmpDistribution As New DataTable("bcIDL_TmpDistribution")

    Public Sub New()
        With bcIDL_TmpDistribution.Columns
            .Add("ID", GetType(Integer)).AutoIncrement = True
            .Add("ItemID", GetType(Integer))
            .Add("ItemLookupCode", GetType(String))
            .Add("Description", GetType(String))
            For i As Integer = 1 To 10
                .Add("Col" & i, GetType(Integer))
            Next
            .Add("Computer", GetType(String))
        End With
        bcIDL_TmpDistribution.PrimaryKey = New DataColumn() {bcIDL_TmpDistribution.Columns("ID")}
        Tables.Add(bcIDL_TmpDistribution)
    End Sub
End Class
