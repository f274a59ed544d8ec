' Shared program-wide pieces: global objects, delimiter characters with resource captions, item
' and barcode enums, and two helpers. ExeQry runs one non-query SQL statement over a connection
' handled through draleRex.lorriLor.DB, and ExportToExcel writes a Janus GridEX grid to a file and
' may open it. Both helpers show their exceptions in message boxes instead of throwing, so callers
' carry on regardless.
Option Explicit On

Imports System.Data.SqlClient
Imports System.Data

Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Text


Imports System.Xml
Imports System.Xml.XPath

Public Module MainModule

#Region "Public Variables"
    ''' <summary>
    ''' Declared without New, so each stays Nothing until something assigns it.
    ''' </summary>
    Public bcVars As bcVarsCls
    Public bcFieldCaption As bcFieldCaptionClass
    Public MyColumns As ColumnTypeClass
    Public Localize As LocalizeCls
#End Region

#Region "Delimiters and Enums"
    Public Structure Delimiters
        Public Semicolon As String
        Public SemicolonCaption As String
        Public Colon As String
        Public ColonCaption As String
        Public Comma As String
        Public CommaCaption As String
        Public Tab As String
        Public TabCaption As String
        Public VerticalBar As String
        Public VerticalBarCaption As String

        ''' <summary>
        ''' VB structures cannot declare a parameterless Sub New, so this constructor takes an
        ''' argument only in order to exist; its value is ignored and every field is filled.
        ''' </summary>
        Public Sub New(ByVal dummy As String)
            Semicolon = ";"
            SemicolonCaption = My.Resources.Strings.Delimiter_Semicolon
            Colon = ":"
            ColonCaption = My.Resources.Strings.Delimiter_Colon
            Comma = ","
            CommaCaption = My.Resources.Strings.Delimiter_Comma
            Tab = vbTab
            TabCaption = My.Resources.Strings.Delimiter_Tab
            VerticalBar = "|"
            VerticalBarCaption = My.Resources.Strings.Delimiter_VerticalBar
        End Sub
    End Structure
    ''' <summary>
    ''' Built once when the module initializes; a Delimiters declared without this constructor would
    ''' have every character and caption left as Nothing.
    ''' </summary>
    Public MyDelimiter As New Delimiters(String.Empty)

    ''' <summary>
    ''' Stored as Byte: isAdd is 0, isEdit 1, isError 2.
    ''' </summary>
    Public Enum enumItemStatus As Byte
        isAdd
        isEdit
        isError
    End Enum

    <System.Reflection.Obfuscation(Exclude:=True)> _
    Public Enum enumBarcodeFormat As Short
        None
        TwoOf3
        Interleaved2of3
        ThreeOf9
        Codabar
        ThreeOf9Extended
        Code128A
        Code128B
        Code128C
        UPCA
        MSI
        Code93
        ExtendedCode93
        EAN13
        EAN8
        PostNet
    End Enum

    <System.Reflection.Obfuscation(Exclude:=True)> _
    Public Enum enumItemType
        Standard
        Serialized
        Matrix_Item
        Kit
        Lot_Matrix_Item
        Gasoline
        Weighed
        Non_DASH_Inventory
        Assembly_Item
        Voucher
    End Enum
#End Region

#Region "SQL Executions"
    ''' <summary>
    ''' Opens the shared DB connection, runs the statement and closes it in Finally. Errors only
    ''' produce a message box and a Sub returns nothing, so the caller cannot tell success from
    ''' failure; the Function overload returns a flag.
    ''' </summary>
    Public Sub ExeQry(ByVal Sqlsrc As String)
        Dim SQLCmd As New SqlClient.SqlCommand

        Try
            draleRex.lorriLor.DB.Open()
            With SQLCmd
                .Connection = draleRex.lorriLor.DB.SQLConnection
                ' Both timeouts are in seconds: a connection timeout of 15 gives the command 15
                ' seconds.
                .CommandTimeout = draleRex.lorriLor.DB.SQLConnection.ConnectionTimeout
                .CommandType = CommandType.Text
                .CommandText = Sqlsrc
                .ExecuteNonQuery()
            End With

        Catch sqlEx As SqlClient.SqlException
            MessageBox.Show(sqlEx.Message, draleRex.lorriLor.PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch ex As Exception
            MessageBox.Show(ex.Message, draleRex.lorriLor.PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            draleRex.lorriLor.DB.Close()
            SQLCmd.Dispose()
        End Try

    End Sub
    ''' <summary>
    ''' Returns True only when ExecuteNonQuery finishes without throwing. With CloseConnection False
    ''' the passed connection stays open for further statements; the timeout still comes from the
    ''' shared DB connection, not from _SQLConnection.
    ''' </summary>
    Public Function ExeQry(ByVal SQLSrc As String, ByVal _SQLConnection As SqlClient.SqlConnection, ByVal CloseConnection As Boolean) As Boolean
        Dim SQLCmd As New SqlClient.SqlCommand
        ExeQry = False
        Try
            draleRex.lorriLor.DB.Open(_SQLConnection)
            With SQLCmd
                .Connection = _SQLConnection
                .CommandTimeout = draleRex.lorriLor.DB.SQLConnection.ConnectionTimeout
                .CommandType = CommandType.Text
                .CommandText = SQLSrc
                .ExecuteNonQuery()
            End With
            ExeQry = True
        Catch sQLEx As SqlException
            MessageBox.Show(sQLEx.Message, draleRex.lorriLor.PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch ex As Exception
            MessageBox.Show(ex.Message, draleRex.lorriLor.PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If CloseConnection Then draleRex.lorriLor.DB.Close(_SQLConnection)
            SQLCmd.Dispose()
        End Try
    End Function
#End Region

#Region "Export to Excel"
    ''' <summary>
    ''' Each stage (exporter setup, path choice, writing, launching) has its own Try, so after a
    ''' failure the next stage still runs, which can give several message boxes for one problem.
    ''' </summary>
    Public Sub ExportToExcel(ByRef _GridEx As Janus.Windows.GridEX.GridEX, Optional ByVal _OutputFile As String = Nothing,
       Optional ByVal _LaunchApp As Boolean = True, Optional ByVal _ExportMode As Janus.Windows.GridEX.ExportMode = Janus.Windows.GridEX.ExportMode.AllRows,
       Optional ByVal _SheetName As String = "Sheet1", Optional ByVal _IncludeHeaders As Boolean = True, Optional ByVal _IncludeFormatStyle As Boolean = True)

        Dim GridExExporter As New Janus.Windows.GridEX.Export.GridEXExporter

        ' Set up GridEX Exporter object.
        Try
            With GridExExporter
                .GridEX = _GridEx
                .IncludeHeaders = _IncludeHeaders
                .IncludeFormatStyle = _IncludeFormatStyle
                .SheetName = _SheetName
                .ExportMode = _ExportMode
                .IncludeExcelProcessingInstruction = True
            End With
        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Hand)
        End Try

        Try
            ' A path is asked for only when none was passed; cancelling the dialog leaves without
            ' writing or launching anything.
            If IsNothing(_OutputFile) Then
                Dim path As String = String.Empty
                Dim SaveFileDialog1 As New SaveFileDialog
                Dim _DialogResult As DialogResult
                With SaveFileDialog1
                    ' The resource string supplies the description and receives the pattern at
                    ' {0}; the result must keep SaveFileDialog's description|pattern form or
                    ' setting Filter throws.
                    .Filter = String.Format(My.Resources.Strings.Excel_ExportFileTypeXML, "(*.xml)|*.xml")
                    .FilterIndex = 1
                    .DefaultExt = "xml"
                    .AddExtension = True
                    .RestoreDirectory = True
                    _DialogResult = .ShowDialog()
                    path = .FileName
                End With
                SaveFileDialog1.Dispose()
                If _DialogResult = Windows.Forms.DialogResult.OK Then
                    _OutputFile = path
                Else
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Hand)
        End Try

        ' Start exporting.
        Try
            ' FileMode.Create replaces an existing file; Using closes the stream before the launch
            ' step, so the file is complete when another program opens it.
            Using myStream As New System.IO.FileStream(_OutputFile, System.IO.FileMode.Create)
                GridExExporter.Export(myStream)
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Hand)
        End Try

        Try
            ' Process.Start with a file path opens it in the program registered for its extension,
            ' here .xml unless the caller passed another name.
            If _LaunchApp Then System.Diagnostics.Process.Start(_OutputFile)
        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Hand)
        End Try
    End Sub
#End Region

End Module
