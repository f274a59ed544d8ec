' Stand-in for the Janus Windows Forms controls: GridEXExporter, which writes a grid's records as an
' Excel 2003 XML spreadsheet (SpreadsheetML).
Imports System.Globalization
Imports System.IO
Imports System.Xml

Namespace Janus.Windows.GridEX.Export

    Public Class GridEXExporter
        Private Const SS As String = "urn:schemas-microsoft-com:office:spreadsheet"

        Public Property GridEX As Global.Janus.Windows.GridEX.GridEX
        Public Property SheetName As String = "Sheet1"
        Public Property ExportMode As ExportMode = ExportMode.AllRows
        Public Property IncludeHeaders As Boolean = True
        ''' <summary>Header row in bold and the format conditions' colours and bold on the rows.</summary>
        Public Property IncludeFormatStyle As Boolean = True
        ''' <summary>Writes &lt;?mso-application progid="Excel.Sheet"?&gt; so the .xml file opens in Excel.</summary>
        Public Property IncludeExcelProcessingInstruction As Boolean

        ''' <summary>One row per record (all of them, in grid order) with the visible columns in Position order;
        ''' captions form the first row. The stream is left open.</summary>
        Public Sub Export(ByVal stream As Stream)
            If GridEX Is Nothing Then Throw New InvalidOperationException("GridEXExporter.GridEX is not set.")
            Dim cols As List(Of GridEXColumn) = GridEX.RootTable.Columns.VisibleInOrder()
            Dim rows() As GridEXRow = GridEX.GetDataRows()

            ' One style per distinct row format (from the format conditions).
            Dim styleIds As New Dictionary(Of String, String)
            Dim rowStyles As New List(Of String)
            For Each r As GridEXRow In rows
                Dim st As New GridEXFormatStyle
                For Each fc As GridEXFormatCondition In GridEX.RootTable.FormatConditions
                    If fc.Matches(r) Then fc.FormatStyle.MergeInto(st)
                Next
                Dim sig As String = StyleSignature(st)
                If IncludeFormatStyle AndAlso sig.Length > 0 AndAlso Not styleIds.ContainsKey(sig) Then styleIds(sig) = "s" & (styleIds.Count + 2).ToString(CultureInfo.InvariantCulture)
                rowStyles.Add(If(IncludeFormatStyle AndAlso sig.Length > 0, styleIds(sig), Nothing))
            Next

            Dim settings As New XmlWriterSettings With {.Indent = True, .CloseOutput = False, .Encoding = New Text.UTF8Encoding(False)}
            Using w As XmlWriter = XmlWriter.Create(stream, settings)
                w.WriteStartDocument()
                If IncludeExcelProcessingInstruction Then w.WriteProcessingInstruction("mso-application", "progid=""Excel.Sheet""")
                w.WriteStartElement("", "Workbook", SS)
                w.WriteAttributeString("xmlns", "ss", Nothing, SS)
                If IncludeFormatStyle Then
                    w.WriteStartElement("", "Styles", SS)
                    w.WriteStartElement("", "Style", SS)
                    w.WriteAttributeString("ss", "ID", SS, "s1")
                    w.WriteStartElement("", "Font", SS)
                    w.WriteAttributeString("ss", "Bold", SS, "1")
                    w.WriteEndElement()
                    w.WriteEndElement()
                    For Each kv As KeyValuePair(Of String, String) In styleIds
                        WriteStyle(w, kv.Value, kv.Key)
                    Next
                    w.WriteEndElement()
                End If
                w.WriteStartElement("", "Worksheet", SS)
                w.WriteAttributeString("ss", "Name", SS, CleanSheetName(SheetName))
                w.WriteStartElement("", "Table", SS)
                If IncludeHeaders Then
                    w.WriteStartElement("", "Row", SS)
                    For Each c As GridEXColumn In cols
                        w.WriteStartElement("", "Cell", SS)
                        If IncludeFormatStyle Then w.WriteAttributeString("ss", "StyleID", SS, "s1")
                        WriteData(w, "String", c.Caption)
                        w.WriteEndElement()
                    Next
                    w.WriteEndElement()
                End If
                For i As Integer = 0 To rows.Length - 1
                    w.WriteStartElement("", "Row", SS)
                    If rowStyles(i) IsNot Nothing Then w.WriteAttributeString("ss", "StyleID", SS, rowStyles(i))
                    For Each c As GridEXColumn In cols
                        w.WriteStartElement("", "Cell", SS)
                        If rowStyles(i) IsNot Nothing Then w.WriteAttributeString("ss", "StyleID", SS, rowStyles(i))
                        WriteValue(w, c, rows(i).ValueOf(c))
                        w.WriteEndElement()
                    Next
                    w.WriteEndElement()
                Next
                w.WriteEndElement()
                w.WriteEndElement()
                w.WriteEndElement()
                w.WriteEndDocument()
            End Using
            stream.Flush()
        End Sub

        Private Shared Sub WriteValue(ByVal w As XmlWriter, ByVal c As GridEXColumn, ByVal value As Object)
            If GridEXValues.IsNull(value) Then Return
            If c.HasValueList Then
                WriteData(w, "String", c.DisplayText(value))
                Return
            End If
            Select Case Type.GetTypeCode(value.GetType())
                Case TypeCode.Byte, TypeCode.SByte, TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32, TypeCode.UInt32,
                     TypeCode.Int64, TypeCode.UInt64, TypeCode.Single, TypeCode.Double, TypeCode.Decimal
                    WriteData(w, "Number", Convert.ToString(value, CultureInfo.InvariantCulture))
                Case TypeCode.Boolean
                    WriteData(w, "Boolean", If(CBool(value), "1", "0"))
                Case TypeCode.DateTime
                    WriteData(w, "DateTime", CDate(value).ToString("yyyy-MM-ddTHH:mm:ss.fff", CultureInfo.InvariantCulture))
                Case Else
                    WriteData(w, "String", c.DisplayText(value))
            End Select
        End Sub

        Private Shared Sub WriteData(ByVal w As XmlWriter, ByVal type As String, ByVal text As String)
            w.WriteStartElement("", "Data", SS)
            w.WriteAttributeString("ss", "Type", SS, type)
            w.WriteString(text)
            w.WriteEndElement()
        End Sub

        Private Shared Function StyleSignature(ByVal st As GridEXFormatStyle) As String
            Dim parts As New List(Of String)
            If st.ForeColor <> Color.Empty Then parts.Add("f" & HexColor(st.ForeColor))
            If st.BackColor <> Color.Empty Then parts.Add("b" & HexColor(st.BackColor))
            If st.FontBoldSet.HasValue AndAlso st.FontBold = TriState.True Then parts.Add("B")
            If st.FontSize > 0 Then parts.Add("z" & st.FontSize.ToString(CultureInfo.InvariantCulture))
            Return String.Join(";", parts)
        End Function

        Private Shared Sub WriteStyle(ByVal w As XmlWriter, ByVal id As String, ByVal signature As String)
            w.WriteStartElement("", "Style", SS)
            w.WriteAttributeString("ss", "ID", SS, id)
            w.WriteStartElement("", "Font", SS)
            Dim interior As String = Nothing
            For Each p As String In signature.Split(";"c)
                Select Case p(0)
                    Case "f"c : w.WriteAttributeString("ss", "Color", SS, p.Substring(1))
                    Case "B"c : w.WriteAttributeString("ss", "Bold", SS, "1")
                    Case "z"c : w.WriteAttributeString("ss", "Size", SS, p.Substring(1))
                    Case "b"c : interior = p.Substring(1)
                End Select
            Next
            w.WriteEndElement()
            If interior IsNot Nothing Then
                w.WriteStartElement("", "Interior", SS)
                w.WriteAttributeString("ss", "Color", SS, interior)
                w.WriteAttributeString("ss", "Pattern", SS, "Solid")
                w.WriteEndElement()
            End If
            w.WriteEndElement()
        End Sub

        ''' <summary>Excel wants #RRGGBB.</summary>
        Private Shared Function HexColor(ByVal c As Color) As String
            Return String.Format(CultureInfo.InvariantCulture, "#{0:X2}{1:X2}{2:X2}", c.R, c.G, c.B)
        End Function

        ''' <summary>Excel sheet names: at most 31 characters, none of : \ / ? * [ ].</summary>
        Private Shared Function CleanSheetName(ByVal name As String) As String
            If String.IsNullOrWhiteSpace(name) Then Return "Sheet1"
            Dim sb As New Text.StringBuilder()
            For Each ch As Char In name
                sb.Append(If(":\/?*[]".IndexOf(ch) >= 0, "_"c, ch))
            Next
            Dim s As String = sb.ToString()
            Return If(s.Length > 31, s.Substring(0, 31), s)
        End Function

    End Class

End Namespace
