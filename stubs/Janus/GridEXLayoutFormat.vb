' Stand-in for the Janus Windows Forms controls: the layout format of GridEX and MultiColumnCombo.
'
' A layout (GridEXLayout.LayoutString in a form's .resx, DesignTimeLayout.LayoutString, or a file
' written by SaveLayoutFile / read by LoadLayoutFile) is this XML:
'
'   <GridEXLayout>
'     <RootTable rowCheckBoxes="true">
'       <Column key="ID" dataMember="ID" caption="ID" visible="false" width="40" />
'       <Column key="Name" caption="Store" width="200" />
'       <Column key="StoreCode" caption="Code" width="80" editType="NoEdit" />
'       <Group column="Name" sortOrder="Descending" />
'     </RootTable>
'   </GridEXLayout>
'
' RootTable attributes:
'   rowCheckBoxes  "true" shows a check box in front of each record (GetCheckedRows, CheckAllRecords).
' Column attributes (only key is required):
'   key                 the column's key (Columns("key"), Cells("key"))
'   dataMember          the bound field; default = key; "" = an unbound column
'   caption             header text; default = key
'   visible             "true"/"false"; default true
'   position            0-based place among all columns; default = order in the file
'   width               pixels; default 100
'   editType            TextBox (default), NoEdit or Combo
'   button              "true" draws a button in each cell whose click raises ColumnButtonClick
'   allowRemove         "false" keeps the field chooser from hiding the column; default true
'   allowSize, selectable, showInFieldChooser   "true"/"false"; default true
' Group (optional, in grouping order): column = a column key, sortOrder = Ascending (default) or Descending.
' Format conditions, value lists and cell styles are set by code and are not part of a layout.
' Attribute names are matched case-insensitively; unknown elements and attributes are ignored.
Imports System.IO
Imports System.Xml

Namespace Janus.Windows.GridEX

    Friend Module GridEXLayoutFormat

        Friend Sub Write(ByVal table As GridEXTable, ByVal stream As Stream)
            Dim settings As New XmlWriterSettings With {.Indent = True, .CloseOutput = False, .Encoding = New Text.UTF8Encoding(False)}
            Using w As XmlWriter = XmlWriter.Create(stream, settings)
                w.WriteStartElement("GridEXLayout")
                w.WriteStartElement("RootTable")
                If table.RowCheckBoxes Then w.WriteAttributeString("rowCheckBoxes", "true")
                For Each c As GridEXColumn In table.Columns
                    w.WriteStartElement("Column")
                    w.WriteAttributeString("key", c.Key)
                    If c.DataMember <> c.Key Then w.WriteAttributeString("dataMember", c.DataMember)
                    w.WriteAttributeString("caption", c.Caption)
                    w.WriteAttributeString("visible", If(c.Visible, "true", "false"))
                    w.WriteAttributeString("position", c.Position.ToString(Globalization.CultureInfo.InvariantCulture))
                    w.WriteAttributeString("width", c.Width.ToString(Globalization.CultureInfo.InvariantCulture))
                    If c.EditType <> EditType.TextBox Then w.WriteAttributeString("editType", c.EditType.ToString())
                    If c.HasButton Then w.WriteAttributeString("button", "true")
                    If c.AllowRemove = InheritableBoolean.False Then w.WriteAttributeString("allowRemove", "false")
                    If Not c.AllowSize Then w.WriteAttributeString("allowSize", "false")
                    If Not c.Selectable Then w.WriteAttributeString("selectable", "false")
                    If Not c.ShowInFieldChooser Then w.WriteAttributeString("showInFieldChooser", "false")
                    w.WriteEndElement()
                Next
                For Each g As GridEXGroup In table.Groups.Items
                    w.WriteStartElement("Group")
                    w.WriteAttributeString("column", g.Column.Key)
                    w.WriteAttributeString("sortOrder", g.SortOrder.ToString())
                    w.WriteEndElement()
                Next
                w.WriteEndElement()
                w.WriteEndElement()
            End Using
        End Sub

        Friend Sub Read(ByVal table As GridEXTable, ByVal stream As Stream)
            Dim doc As New XmlDocument()
            Using r As XmlReader = XmlReader.Create(stream, New XmlReaderSettings With {.CloseInput = False})
                doc.Load(r)
            End Using
            Apply(table, doc)
        End Sub

        Friend Sub Read(ByVal table As GridEXTable, ByVal layoutString As String)
            If String.IsNullOrWhiteSpace(layoutString) Then Return
            Dim doc As New XmlDocument()
            doc.LoadXml(layoutString)
            Apply(table, doc)
        End Sub

        Private Function Attr(ByVal e As XmlElement, ByVal name As String) As String
            For Each a As XmlAttribute In e.Attributes
                If String.Equals(a.Name, name, StringComparison.OrdinalIgnoreCase) Then Return a.Value
            Next
            Return Nothing
        End Function

        Private Function Flag(ByVal e As XmlElement, ByVal name As String, ByVal defaultValue As Boolean) As Boolean
            Dim v As String = Attr(e, name)
            If v Is Nothing Then Return defaultValue
            Return String.Equals(v.Trim(), "true", StringComparison.OrdinalIgnoreCase)
        End Function

        Private Sub Apply(ByVal table As GridEXTable, ByVal doc As XmlDocument)
            Dim root As XmlElement = doc.DocumentElement
            Dim rt As XmlElement = Nothing
            If root IsNot Nothing Then
                rt = If(String.Equals(root.Name, "RootTable", StringComparison.OrdinalIgnoreCase), root, TryCast(FirstChild(root, "RootTable"), XmlElement))
            End If
            If rt Is Nothing Then Throw New FormatException("A GridEX layout needs a <RootTable> element.")

            table.Reset()
            table.RowCheckBoxes = Flag(rt, "rowCheckBoxes", False)
            Dim positions As New List(Of KeyValuePair(Of GridEXColumn, Integer))
            For Each n As XmlNode In rt.ChildNodes
                Dim e As XmlElement = TryCast(n, XmlElement)
                If e Is Nothing OrElse Not String.Equals(e.Name, "Column", StringComparison.OrdinalIgnoreCase) Then Continue For
                Dim key As String = Attr(e, "key")
                If String.IsNullOrEmpty(key) Then Throw New FormatException("A <Column> of a GridEX layout needs a key.")
                Dim col As New GridEXColumn(key, If(Attr(e, "dataMember"), key), If(Attr(e, "caption"), key))
                table.Columns.Add(col)
                col.Visible = Flag(e, "visible", True)
                Dim width As Integer
                If Integer.TryParse(Attr(e, "width"), width) Then col.Width = width
                Dim editType As EditType
                If [Enum].TryParse(Attr(e, "editType"), True, editType) Then col.EditType = editType
                col.HasButton = Flag(e, "button", False)
                col.AllowRemove = If(Flag(e, "allowRemove", True), InheritableBoolean.True, InheritableBoolean.False)
                col.AllowSize = Flag(e, "allowSize", True)
                col.Selectable = Flag(e, "selectable", True)
                col.ShowInFieldChooser = Flag(e, "showInFieldChooser", True)
                Dim pos As Integer
                If Integer.TryParse(Attr(e, "position"), pos) Then positions.Add(New KeyValuePair(Of GridEXColumn, Integer)(col, pos))
            Next
            positions.Sort(Function(a, b) a.Value.CompareTo(b.Value))
            For Each p As KeyValuePair(Of GridEXColumn, Integer) In positions
                p.Key.Position = p.Value
            Next
            For Each n As XmlNode In rt.ChildNodes
                Dim e As XmlElement = TryCast(n, XmlElement)
                If e Is Nothing OrElse Not String.Equals(e.Name, "Group", StringComparison.OrdinalIgnoreCase) Then Continue For
                Dim order As SortOrder = SortOrder.Ascending
                [Enum].TryParse(Attr(e, "sortOrder"), True, order)
                table.Groups.Add(Attr(e, "column"), order)
            Next
            table.NotifyChanged(True)
        End Sub

        Private Function FirstChild(ByVal parent As XmlElement, ByVal name As String) As XmlNode
            For Each n As XmlNode In parent.ChildNodes
                If String.Equals(n.Name, name, StringComparison.OrdinalIgnoreCase) Then Return n
            Next
            Return Nothing
        End Function

    End Module

End Namespace
