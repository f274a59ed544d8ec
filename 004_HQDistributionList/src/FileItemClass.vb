''' <summary>
''' One line of a distribution file: the item lookup code and up to ten store quantities. Node is
''' the line as one FileItem element of the FileItems document.
''' </summary>
Public Class FileItemClass
    Public Property ItemLookupCode As String = String.Empty
    Public Property Col1 As Integer
    Public Property Col2 As Integer
    Public Property Col3 As Integer
    Public Property Col4 As Integer
    Public Property Col5 As Integer
    Public Property Col6 As Integer
    Public Property Col7 As Integer
    Public Property Col8 As Integer
    Public Property Col9 As Integer
    Public Property Col10 As Integer

    Public ReadOnly Property Node As String
        Get
            Return New XElement("FileItem", New XElement("ItemLookupCode", ItemLookupCode),
                                New XElement("Col1", Col1), New XElement("Col2", Col2), New XElement("Col3", Col3),
                                New XElement("Col4", Col4), New XElement("Col5", Col5), New XElement("Col6", Col6),
                                New XElement("Col7", Col7), New XElement("Col8", Col8), New XElement("Col9", Col9),
                                New XElement("Col10", Col10)).ToString(SaveOptions.DisableFormatting)
        End Get
    End Property
End Class
