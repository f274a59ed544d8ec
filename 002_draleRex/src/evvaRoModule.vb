Imports System.Data.SqlClient
Imports System.Windows.Forms

Public Module evvaRoModule

#Region "Value Convert Function"

    '/ <summary>
    '/ Convert to Boolean.
    '/ </summary>
    Public Function ValBoolean(ByVal TempVar As Object) As Boolean
        If TempVar Is Nothing Or TempVar Is DBNull.Value Then
            Return False
        Else
            ' Only Nothing and DBNull map to False. A string that is not boolean text makes CBool
            ' throw InvalidCastException.
            Return CBool(TempVar)
        End If
    End Function

    '/ <summary>
    '/ Return blank string when object is nothing or DBNull else same object String value.
    '/ </summary>
    Public Function CNull(ByVal TempVar As Object) As String
        If TempVar Is Nothing Or TempVar Is DBNull.Value Then
            Return ""
        Else
            ' Trim removes padding, so fixed-width char columns come back without trailing spaces.
            Return Trim(CStr(TempVar))
        End If
    End Function

    '/ <summary>
    '/ Return 0 when object is not numeric else same object Integer value.
    '/ </summary>
    Public Function ValInt(ByVal TempVar As Object) As Integer
        If IsNumeric(TempVar) Then
            ' CInt rounds half to even, so 2.5 gives 2 and 3.5 gives 4. Numeric text outside the
            ' Integer range throws OverflowException.
            Return CInt(TempVar)
        Else
            Return 0
        End If
    End Function

    '/ <summary>
    '/ Return 0 when object is not numeric else same object Long value.
    '/ </summary>
    Public Function ValLong(ByVal TempVar As Object) As Long
        If IsNumeric(TempVar) Then
            Return CLng(TempVar)
        Else
            Return 0
        End If
    End Function

    '/ <summary>
    '/ Return current date and time when object is not a date else same object Date value.
    '/ </summary>
    Public Function ValDate(ByVal TempVar As Object) As Date
        If IsDate(TempVar) Then
            Return CDate(TempVar)
        Else
            ' The fallback includes the time of day, so two calls with bad input return different
            ' values.
            Return Now
        End If
    End Function

    '/ <summary>
    '/ Return 0 when object is not numeric else same object Double value.
    '/ </summary>
    Public Function ValDbl(ByVal TempVar As Object) As Double
        If IsNumeric(TempVar) Then
            Return CDbl(TempVar)
        Else
            Return 0
        End If
    End Function

    '/ <summary>
    '/ Return 0 when object is not numeric else same object Decimal value.
    '/ </summary>
    Public Function ValDec(ByVal tempvar As Object) As Decimal
        If IsNumeric(tempvar) Then
            Return CDec(tempvar)
        Else
            Return 0
        End If
    End Function


    '/ <summary>
    '/ Return Default date (01/01/1812) when object is nothing or DBNull else same object Date value.
    '/ </summary>
    '/ <param name="Value">Input value to be converted</param>
    '/ <returns>Converted Date value</returns>
    Public Function CDateNull(ByVal Value As Object) As Date
        If Value Is Nothing Or Value Is DBNull.Value Then
            ' #1/1/1812# marks a missing date. Unparsable values return the same value, so callers
            ' cannot tell the two cases apart.
            Return #1/1/1812#
        Else
            If IsDate(Value) Then
                Return CDate(Value)
            Else
                Return #1/1/1812#
            End If
        End If
    End Function

    '/ <summary>
    '/ Return Current Server Date.
    '/ </summary>
    '/ <returns>Current Server Date</returns>
    Public Function CurrentDate() As Date
        Dim TempVar As Date = #1/1/1812#

        Dim cmd As SqlCommand = New SqlCommand("SELECT GETDATE()", DB.SQLConnection)
        Try
            DB.Open()
            ' Only the date part is kept. On failure the result stays at the #1/1/1812# default
            ' after the message is shown.
            TempVar = CDateNull(cmd.ExecuteScalar()).Date
        Catch ex As Exception
            MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            cmd.Dispose()
            DB.Close()
        End Try

        Return TempVar
    End Function

    '/ <summary>
    '/ Return Current Server Date.
    '/ </summary>
    '/ <returns>Current Server Date</returns>
    Public Function GetDate() As Date
        Dim TempVar As Date = Now.Date

        Dim cmd As SqlCommand = New SqlCommand("SELECT GETDATE()", DB.SQLConnection)
        Try
            DB.Open()
            ' Unlike CurrentDate, this keeps the server time of day. On any failure it silently
            ' returns the local machine's date at midnight.
            TempVar = CDateNull(cmd.ExecuteScalar())
        Catch ex As Exception
            'We wont show any error message
        Finally
            DB.Close()
            cmd.Dispose()
        End Try

        Return TempVar
    End Function

    '/ <summary>
    '/ Covert Long value ticks to Date value.
    '/ </summary>
    '/ <param name="Ticks">Input value in Long</param>
    '/ <returns>Date value</returns>
    Public Function TicksToDate(ByVal Ticks As Long) As Date
        Dim TS As New TimeSpan(Ticks)
        ' Date.MinValue starts at tick 0, so the result equals New Date(Ticks). For example,
        ' 864000000000 ticks (one day) gives the second day of year 1. Negative ticks throw
        ' ArgumentOutOfRangeException.
        Return New Date(Date.MinValue.Year, Date.MinValue.Month, Date.MinValue.Day).Add(TS)
    End Function

#End Region

#Region "XElement to Value Convert Function"

    '/ <summary>
    '/ Convert XElement value to String value.
    '/ </summary>
    '/ <param name="Element">Input XElement value</param>
    '/ <param name="ElementName">Input XElement Name</param>
    '/ <returns>Converted String value</returns>
    Public Function XEValStr(ByRef Element As System.Xml.Linq.XElement, ByVal ElementName As String) As String
        Dim TempElem As System.Xml.Linq.XElement
        Dim TempVar As String = String.Empty
        TempElem = Element.Element(ElementName)
        ' Value joins the text of all descendants, and a missing element gives an empty string.
        If TempElem IsNot Nothing Then TempVar = TempElem.Value
        Return TempVar
    End Function

    '/ <summary>
    '/ Convert XElement value to Integer value.
    '/ </summary>
    '/ <param name="Element">Input XElement value</param>
    '/ <param name="ElementName">Input XElement Name</param>
    '/ <returns>Converted Integer value</returns>
    Public Function XEValInt(ByRef Element As System.Xml.Linq.XElement, ByVal ElementName As String) As Integer
        Dim TempElem As System.Xml.Linq.XElement
        ' Nothing for an Integer is 0, so a missing element and a non-numeric one both give 0.
        Dim TempVar As Integer = Nothing
        TempElem = Element.Element(ElementName)
        If TempElem IsNot Nothing Then TempVar = ValInt(TempElem.Value)
        Return TempVar
    End Function

    '/ <summary>
    '/ Convert XElement value to Decimal value.
    '/ </summary>
    '/ <param name="Element">Input XElement value</param>
    '/ <param name="ElementName">Input XElement Name</param>
    '/ <returns>Converted Decimal value</returns>
    Public Function XEValDec(ByRef Element As System.Xml.Linq.XElement, ByVal ElementName As String) As Decimal
        Dim TempElem As System.Xml.Linq.XElement
        ' Nothing for a Decimal is 0, the same result ValDec gives for non-numeric text.
        Dim TempVar As Decimal = Nothing
        TempElem = Element.Element(ElementName)
        If TempElem IsNot Nothing Then TempVar = ValDec(TempElem.Value)
        Return TempVar
    End Function

    '/ <summary>
    '/ Convert XElement value to Date value.
    '/ </summary>
    '/ <param name="Element">Input XElement value</param>
    '/ <param name="ElementName">Input XElement Name</param>
    '/ <returns>Converted Date value</returns>
    Public Function XEValDate(ByRef Element As System.Xml.Linq.XElement, ByVal ElementName As String) As Date
        Dim TempElem As System.Xml.Linq.XElement
        Dim TempVar As Date = #1/1/1812#
        TempElem = Element.Element(ElementName)
        If TempElem IsNot Nothing AndAlso IsDate(TempElem.Value) Then
            TempVar = CDate(TempElem.Value)
        End If
        Return TempVar
    End Function

    '/ <summary>
    '/ Convert XElement value to Boolean value.
    '/ </summary>
    '/ <param name="Element">Input XElement value</param>
    '/ <param name="ElementName">Input XElement Name</param>
    '/ <returns>Converted Boolean value</returns>
    Public Function XEValBool(ByRef Element As System.Xml.Linq.XElement, ByVal ElementName As String) As Boolean
        Dim TempElem As System.Xml.Linq.XElement
        Dim TempVar As Boolean = False
        TempElem = Element.Element(ElementName)
        ' A missing element gives False. An element that is present but empty or not boolean text
        ' makes CBool throw InvalidCastException.
        If TempElem IsNot Nothing Then TempVar = CBool(TempElem.Value)
        Return TempVar
    End Function

#End Region

    '/ <summary>
    '/ Return Company address.
    '/ </summary>
    '/ <returns>Company address string.</returns>
    Public Function getConfigurationAddress() As String
        Dim rs As SqlDataReader
        Dim comm As New SqlCommand("SELECT StoreName, StoreAddress1, StoreAddress2, StoreCity, StoreState, StoreZip, StorePhone, StoreFax FROM Configuration")
        Dim TempStr As String = ""

        Try
            DB.Open()
            comm.Connection = DB.SQLConnection
            ' SingleRow reads only the first Configuration row. With no rows the result is an
            ' empty string.
            rs = comm.ExecuteReader(CommandBehavior.SingleRow)
            If rs.Read() Then
                TempStr = CNull(rs("StoreName")) & vbNewLine
                ' A blank StoreAddress2 still produces an empty line.
                TempStr = TempStr & CNull(rs("StoreAddress1")) & vbCrLf & CNull(rs("StoreAddress2")) & vbCrLf
                TempStr = TempStr & CNull(rs("StoreCity")) & " " & CNull(rs("StoreState")) & ", " & CNull(rs("StoreZip")) & vbCrLf
                TempStr = TempStr & "Phone : " & CNull(rs("StorePhone")) & vbCrLf & "Fax : " & CNull(rs("StoreFax"))
            End If
            rs.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            DB.Close()
            comm.Dispose()
        End Try

        Return TempStr
    End Function

    '/ <summary>
    '/ Return Supplier address.
    '/ </summary>
    '/ <returns>Supplier address string.</returns>
    Public Function getSupplierAddress(ByVal SupplierID As Long) As String
        Dim rs As SqlDataReader
        Dim comm As New SqlCommand("select SupplierName, Address1, Address2, city, State, Zip, PhoneNumber, FaxNumber FROM Supplier WHERE ID = @P1")
        Dim TempStr As String = ""

        Try
            DB.Open()
            comm.Connection = DB.SQLConnection
            comm.Parameters.Clear()
            ' The ID goes in as a parameter rather than being concatenated into the SQL text. With
            ' no matching supplier the result is "".
            comm.Parameters.AddWithValue("@P1", SupplierID)
            rs = comm.ExecuteReader(CommandBehavior.SingleRow)
            If rs.Read() Then
                TempStr = CNull(rs("SupplierName")) & vbNewLine
                TempStr = TempStr & CNull(rs("Address1")) & vbCrLf & CNull(rs("Address2")) & vbCrLf
                TempStr = TempStr & CNull(rs("City")) & " " & CNull(rs("State")) & ", " & CNull(rs("Zip")) & vbCrLf
                TempStr = TempStr & "Phone : " & CNull(rs("PhoneNumber")) & vbCrLf & "Fax : " & CNull(rs("FaxNumber"))
            End If
            rs.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            DB.Close()
            comm.Dispose()
        End Try

        Return TempStr
    End Function

    ''' <summary>
    ''' Unrecognised text matches no Case, so FDate and TDate keep whatever the caller passed in.
    ''' UCase makes matching case-insensitive.
    ''' </summary>
    Public Sub GetDateRange(ByVal DateR As String, ByRef FDate As Date, ByRef TDate As Date)
        Select Case UCase(DateR)
            Case "THIS WEEK"
                ' Weeks start on Sunday because DayOfWeek counts Sunday as 0. On a Wednesday (3)
                ' the range runs from the Sunday three days back to the Saturday after it.
                FDate = Date.Today.AddDays(0 - Date.Now.DayOfWeek)
                TDate = Date.Today.AddDays(0 - Date.Now.DayOfWeek).AddDays(6)
            Case "LAST WEEK"
                FDate = Date.Today.AddDays(-7).AddDays(0 - Date.Now.DayOfWeek)
                TDate = Date.Today.AddDays(-7).AddDays(0 - Date.Now.DayOfWeek).AddDays(6)
            Case "THIS MONTH"
                ' Subtracting Day lands on the last day of the previous month, and adding one
                ' gives the 1st of this month.
                FDate = Date.Today.AddDays(0 - Date.Today.Day).AddDays(1)
                TDate = Date.Today.AddDays(DateTime.DaysInMonth(Now.Year, Now.Month) - Date.Now.Day)
            Case "LAST MONTH"
                FDate = Date.Today.AddDays(0 - Date.Today.Day).AddDays(1).AddMonths(-1)
                TDate = Date.Today.AddDays(0 - Date.Today.Day)
            Case "THIS YEAR"
                ' Subtracting DayOfYear lands on 31 December of the previous year. Adding 12
                ' months to that gives 31 December of this year.
                FDate = Date.Today.AddDays(0 - Date.Today.DayOfYear).AddDays(1)
                TDate = Date.Today.AddDays(0 - Date.Today.DayOfYear).AddMonths(12)
            Case "LAST YEAR"
                FDate = Date.Today.AddDays(0 - Date.Today.DayOfYear).AddDays(1).AddYears(-1)
                TDate = Date.Today.AddDays(0 - Date.Today.DayOfYear).AddMonths(12).AddYears(-1)
            Case "MONTH TO DATE"
                FDate = Date.Today.AddDays(0 - Date.Today.Day).AddDays(1)
                TDate = Date.Today
            Case "3 MONTH TO DATE"
                ' AddMonths clamps to the end of a shorter month, so from the 31st the start can
                ' fall on the 30th or earlier.
                FDate = Date.Today.AddMonths(-3)
                TDate = Date.Today
            Case "6 MONTH TO DATE"
                FDate = Date.Today.AddMonths(-6)
                TDate = Date.Today
            Case "9 MONTH TO DATE"
                FDate = Date.Today.AddMonths(-9)
                TDate = Date.Today

            Case "YEAR TO DATE"
                FDate = Date.Today.AddDays(0 - Date.Today.DayOfYear).AddDays(1)
                TDate = Date.Today

            Case "AGED 0 TO 30"
                ' The aged buckets do not overlap and leave no gaps: 0 to 30, 31 to 60 and 61 to
                ' 90 days back, all counted inclusively from today.
                FDate = Date.Today.AddDays(-30)
                TDate = Date.Today
            Case "AGED 31 TO 60"
                FDate = Date.Today.AddDays(-60)
                TDate = Date.Today.AddDays(-31)
            Case "AGED 61 TO 90"
                FDate = Date.Today.AddDays(-90)
                TDate = Date.Today.AddDays(-61)
        End Select
    End Sub

    '/ <summary>
    '/ Return Address With Phone Number
    '/ </summary>
    '/ <returns>Address string.</returns>
    Public Function GetFullAddress(ByVal Name As String, ByVal Address1 As String, ByVal Address2 As String, ByVal City As String, ByVal State As String, ByVal Zip As String, ByVal PhoneNumber As String, ByVal FaxNumber As String) As String
        GetFullAddress = String.Empty
        Dim TempStr As String = String.Empty
        Try
            GetFullAddress = Name & vbNewLine
            GetFullAddress = GetFullAddress & Address1 & vbCrLf
            TempStr = Address2
            ' A Nothing Address2 throws here. The catch shows the message and the lines built so
            ' far are returned.
            If TempStr.Length > 0 Then GetFullAddress = GetFullAddress & TempStr & vbCrLf
            ' This order is "City, State Zip", while the database address functions build "City
            ' State, Zip".
            GetFullAddress = GetFullAddress & City & ", "
            GetFullAddress = GetFullAddress & State & " "
            GetFullAddress = GetFullAddress & Zip & vbCrLf
            GetFullAddress = GetFullAddress & "Phone: " & PhoneNumber & vbCrLf
            GetFullAddress = GetFullAddress & "Fax: " & FaxNumber & vbCrLf

        Catch ex As Exception
            Windows.Forms.MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Function

    '/ <summary>
    '/ Return Address With Phone Number
    '/ </summary>
    '/ <returns>Address string.</returns>
    Public Function GetFullAddress2(ByVal Title As String, ByVal Name As String, ByVal Company As String, ByVal Address1 As String, ByVal Address2 As String, ByVal City As String, ByVal State As String, ByVal Zip As String, ByVal PhoneNumber As String, ByVal FaxNumber As String) As String
        GetFullAddress2 = String.Empty

        Try
            Dim SB As New System.Text.StringBuilder
            ' CNull lets Nothing count as empty, so a missing Title, Company or Address2 adds no
            ' line and no leading space.
            If CNull(Title).Length > 0 Then
                SB.Append(Title)
                SB.Append(" ")
                SB.Append(Name)
                SB.Append(vbCrLf)
            Else
                SB.Append(Name)
                SB.Append(vbCrLf)
            End If
            If CNull(Company).Length > 0 Then
                SB.Append(Company)
                SB.Append(vbCrLf)
            End If
            If CNull(Address2).Length > 0 Then
                SB.Append(Address1)
                SB.Append(vbCrLf)
                SB.Append(Address2)
                SB.Append(vbCrLf)
            Else
                SB.Append(Address1)
                SB.Append(vbCrLf)
            End If
            SB.Append(City)
            SB.Append(", ")
            SB.Append(State)
            SB.Append(" ")
            SB.Append(Zip)
            SB.Append(vbNewLine)
            SB.Append("Phone: ")
            SB.Append(PhoneNumber)
            SB.Append(vbCrLf)
            SB.Append("Fax: ")
            SB.Append(FaxNumber)
            SB.Append(vbCrLf)
            GetFullAddress2 = SB.ToString

        Catch ex As Exception
            Windows.Forms.MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Function

    '/ <summary>
    '/ Auto resize the listview columns to real size.
    '/ </summary>
    '/ <param name="objListView">Target Listview</param>
    Public Sub AutoSizeColumns(ByVal objListView As ListView)
        'First autosize all columns to contents
        For Each objColumnHeader As ColumnHeader In objListView.Columns
            With objColumnHeader
                ' A width of -1 sizes the column to its longest item and -2 sizes it to its
                ' header. Header sizing is used when the items are narrower than the header text
                ' plus 10.
                .Width = -1
                .Width = .Width + 10
                Using g As Drawing.Graphics = objListView.CreateGraphics()
                    If .Width < g.MeasureString(.Text, objListView.Font).Width + 10 Then
                        .Width = -2
                    End If
                End Using
            End With
        Next

        'Now autosize last column to fill space
        objListView.Columns(objListView.Columns.Count - 1).Width = -2
    End Sub

    '/ <summary>
    '/ Function GetRegKeyValue
    '/ Date Created: 09/05/12
    '/ Purpose: Read a value of a key; if we have access to a missing key create it.
    '/ </summary>
    '/ <param name="Key">This is the Window Registry key we will be looking at.</param>
    '/ <param name="ValueKey">Value key of the Key.</param>
    '/ <returns>The value as a String</returns>
    Public Function GetRegKeyValue(ByVal Key As String, ByVal ValueKey As String) As String
        Dim RegKey As Microsoft.Win32.RegistryKey = Nothing
        GetRegKeyValue = String.Empty
        Try
            Dim SubKeyFound As Boolean
            Dim Editable As Boolean
            Dim Exist As Boolean

            SubKeyFound = SubKeyExist(Microsoft.Win32.Registry.LocalMachine, Key)
            Editable = SubKeyEditable(Microsoft.Win32.Registry.LocalMachine, Key)
            Exist = SubKeyExist(Microsoft.Win32.Registry.LocalMachine, Key)

            ' When the subkey is reported missing, nothing is read or created and the result is an
            ' empty string.
            If Exist Then
                ' The key opens writable only when SubKeyEditable allowed it.
                RegKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(Key, Editable)
                If RegKey Is Nothing AndAlso Editable <> False Then
                    Microsoft.Win32.Registry.LocalMachine.CreateSubKey(Key)
                    RegKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(Key, True)
                    RegKey.SetValue(ValueKey, String.Empty)
                    GetRegKeyValue = String.Empty
                Else
                    ' CNull turns a missing value into "" and trims whatever is read.
                    GetRegKeyValue = CNull(RegKey.GetValue(ValueKey, String.Empty))
                End If
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally
            If RegKey IsNot Nothing Then
                RegKey.Close()
            End If
        End Try

    End Function

    '/ <summary>
    '/ Sub PutRegKeyValue
    '/ Date Created: 09/05/12
    '/ Purpose: If we have access to a key create it and write the value.
    '/ </summary>
    '/ <param name="Key">This is the Window Registry key we will be looking at.</param>
    '/ <param name="ValueKey">Value key of the Key.</param>
    '/ <param name="Value">Value to be written.</param>
    Public Sub PutRegKeyValue(ByVal Key As String, ByVal ValueKey As String, ByVal Value As Object)
        Dim Editable As Boolean
        Editable = SubKeyEditable(Microsoft.Win32.Registry.LocalMachine, Key)

        ' Without edit rights nothing is written and no error is raised. Registry exceptions from
        ' the write reach the caller because there is no Try here.
        If Editable Then

            If SubKeyExist(Microsoft.Win32.Registry.LocalMachine, Key) = False Then
                Microsoft.Win32.Registry.LocalMachine.CreateSubKey(Key)
            End If
            Using RegKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(Key, True)
                ' SetValue picks the registry kind from the runtime type: Integer becomes DWord,
                ' String becomes String, and other types are written as their ToString text.
                RegKey.SetValue(ValueKey, Value)
            End Using

        End If

    End Sub

    '/ <summary>
    '/ Checks if email address is valid or not.
    '/ </summary>
    Public Function IsValidEmail(ByVal strIn As String) As Boolean
        Return System.Text.RegularExpressions.Regex.IsMatch(strIn, "^([\w-\.]+)@((\[[0-9]{1,3}\.[0-9]{1,3}\.[0-9]{1,3}\.)|(([\w-]+\.)+))([a-zA-Z]{2,4}|[0-9]{1,3})(\]?)$")
    End Function

    '/ <summary>
    '/ Return only numeron from a string by filtering.
    '/ </summary>
    '/ <param name="Phone">String to be filtered</param>
    '/ <returns>Filtered string containing numeron only.</returns>
    Public Function FilterPhone(ByVal Phone As String) As String
        FilterPhone = ""
        Try
            For index As Integer = 0 To Phone.Length - 1 Step 1
                ' InStr returns a 1-based position, so any digit gives a non-zero value that
                ' counts as True. "+", spaces and dashes are dropped, so "(555) 123-4567" gives
                ' "5551234567".
                If InStr("0123456789", Phone.Substring(index, 1)) Then
                    FilterPhone = FilterPhone & Phone.Substring(index, 1)
                End If
            Next
        Catch ex As Exception
            ' A Nothing Phone throws at Phone.Length and ends up here as "".
            FilterPhone = ""
        End Try
    End Function

    '/ <summary>
    '/ Extract and Format Version
    '/ </summary>
    '/ <param name="Version">Version string which need to be extracted.</param>
    '/ <returns>Extracted string.</returns>
    Public Function ExtractAndFormatVersion(ByVal Version As String) As String
        ExtractAndFormatVersion = String.Empty
        Dim words() As String = Version.Split(New Char() {"."c})
        Dim word As String
        For Each word In words
            ' Each part is padded or cut to its last two characters, so "1.2.10" gives "010210"
            ' and a part "123" becomes "23".
            ExtractAndFormatVersion = ExtractAndFormatVersion & Right("00" & word, 2)
        Next
    End Function

End Module
