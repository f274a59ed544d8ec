Imports System.IO
Imports Microsoft.Win32

''' <summary>The libraries' public calls that other programs make, called as those programs would.</summary>
Module LibraryCallTests
    Public Sub TestNumbersInWords()
        AreEqual("Un mil doscientos treinta y cuatro pesos 50/100 M.N.", New renleNo.NumbersToLettersClass("pesos").GetSpanishWords(1234.5, True), "Spanish")
        AreEqual("one thousand two hundred thirty-four exactly", New renleNo.NumbersToLettersClass().GetEnglishWords(1234), "English")
    End Sub

    ''' <summary>
    ''' A hundreds group with nothing below it keeps its scale word, one million after other words is
    ''' plural and alone takes the capital, one peso is singular for that call only, English keeps the
    ''' cents; a billion or more, or a negative amount, is refused and zero is "zero".
    ''' </summary>
    Public Sub TestNumbersInWordsScalesAndCents()
        Dim words As New renleNo.NumbersToLettersClass("pesos")
        AreEqual("doscientos mil  pesos  00/100 M.N.", words.GetSpanishWords(200000, False), "200000")
        AreEqual("trescientos millones quinientos mil  pesos  00/100 M.N.", words.GetSpanishWords(300500000, False), "300500000")
        AreEqual("veinte y un millones  pesos  00/100 M.N.", words.GetSpanishWords(21000000, False), "21000000")
        AreEqual("Error en Conversión a Letras", words.GetSpanishWords(1000000000.0, False), "a billion")
        Dim negative = Threading.Tasks.Task.Run(Function() words.GetSpanishWords(-5, False))
        Check(negative.Wait(5000), "a negative amount returns")
        AreEqual("Error en Conversión a Letras", negative.Result, "a negative amount")
        AreEqual("un  peso   00/100 M.N.|cinco pesos  00/100 M.N.", words.GetSpanishWords(1, False) & "|" & words.GetSpanishWords(5, False), "one, then five on the same object")
        AreEqual("Un millón  pesos  00/100 M.N.", words.GetSpanishWords(1000000, True), "one million, capital")
        AreEqual("twelve and 75/100|50/100|zero", String.Join("|", words.GetEnglishWords(12.75), words.GetEnglishWords(0.5), words.GetEnglishWords(0)), "English")
    End Sub

    Public Sub TestConversions()
        AreEqual("12|0|0|7|1.5|2.25|False|a|", String.Join("|", draleRex.ValInt("12"), draleRex.ValInt("x"), draleRex.ValInt(Nothing), draleRex.ValLong("7"),
                 draleRex.ValDbl(1.5), draleRex.ValDec("2.25"), draleRex.ValBoolean(DBNull.Value), draleRex.CNull(" a "), draleRex.CNull(DBNull.Value)), "values")
        AreEqual(#1/1/1812#, draleRex.CDateNull("not a date"), "bad date")
        AreEqual(New Date(1, 1, 2), draleRex.TicksToDate(864000000000), "one day of ticks")
        Dim x As XElement = <Item><Name>Bolt</Name><Qty>4</Qty></Item>
        AreEqual("Bolt|4|0|", String.Join("|", draleRex.XEValStr(x, "Name"), draleRex.XEValInt(x, "Qty"), draleRex.XEValInt(x, "Price"), draleRex.XEValStr(x, "Price")), "elements")
    End Sub

    ''' <summary>Names are matched in any case; unknown text leaves the dates as they were.</summary>
    Public Sub TestDateRanges()
        Dim f As Date, t As Date, today As Date = Date.Today
        draleRex.GetDateRange("this month", f, t)
        AreEqual(New Date(today.Year, today.Month, 1) & " " & New Date(today.Year, today.Month, Date.DaysInMonth(today.Year, today.Month)), f & " " & t, "this month")
        draleRex.GetDateRange("LAST YEAR", f, t)
        AreEqual(New Date(today.Year - 1, 1, 1) & " " & New Date(today.Year - 1, 12, 31), f & " " & t, "last year")
        draleRex.GetDateRange("next decade", f, t)
        AreEqual(New Date(today.Year - 1, 1, 1) & " " & New Date(today.Year - 1, 12, 31), f & " " & t, "unknown range")
    End Sub

    ''' <summary>A blank second address line is left out; a missing one is reported and the lines so far returned.</summary>
    Public Sub TestAddressText()
        AreEqual("Shop" & vbCrLf & "1 Main St" & vbCrLf & "Town, ST 12345" & vbCrLf & "Phone: 555" & vbCrLf & "Fax: 556" & vbCrLf,
                 draleRex.GetFullAddress("Shop", "1 Main St", "", "Town", "ST", "12345", "555", "556"), "full address")
        AreEqual("Ann" & vbCrLf & "1 Main St" & vbCrLf & "Town, ST 12345" & vbCrLf & "Phone: 555" & vbCrLf & "Fax: " & vbCrLf,
                 draleRex.GetFullAddress2(Nothing, "Ann", Nothing, "1 Main St", Nothing, "Town", "ST", "12345", "555", ""), "address with no title or company")
        Dim text As String = Nothing
        Dim script As New UiScript
        script.Answer("Object reference", DialogResult.OK) _
              .Run(Sub() text = draleRex.GetFullAddress("Shop", "1 Main St", Nothing, "Town", "ST", "12345", "555", "556"))
        AreEqual("Shop" & vbCrLf & "1 Main St" & vbCrLf, text, "address cut at the missing line")
    End Sub

    ''' <summary>A missing key reads as "" and is not created; a written value reads back trimmed.</summary>
    Public Sub TestRegistryValues()
        draleRex.InitializeBC()
        Dim key As String = draleRex.BCRegKeyCommon
        Registry.LocalMachine.DeleteSubKeyTree(key, False)
        AreEqual("", draleRex.GetRegKeyValue(key, "Sample"), "missing key")
        Check(Registry.LocalMachine.OpenSubKey(key) Is Nothing, "missing key not created")
        draleRex.PutRegKeyValue(key, "Sample", " abc ")
        draleRex.PutRegKeyValue(key, "Number", 5)
        AreEqual("abc|5|", draleRex.GetRegKeyValue(key, "Sample") & "|" & draleRex.GetRegKeyValue(key, "Number") & "|" & draleRex.GetRegKeyValue(key, "Other"), "values")
    End Sub

    Public Sub TestEmailPhoneAndVersion()
        Check(draleRex.IsValidEmail("ann.lee@shop.example.com") AndAlso Not draleRex.IsValidEmail("ann.lee@shop") AndAlso Not draleRex.IsValidEmail("ann lee@shop.com"), "e-mail")
        AreEqual("5550100147|", draleRex.FilterPhone("+(555) 010-0147") & "|" & draleRex.FilterPhone(Nothing), "phone")
        AreEqual("010210", draleRex.ExtractAndFormatVersion("1.2.10"), "version")
    End Sub

    ''' <summary>
    ''' Each call appends a tab-separated line to the trace file of the day. The call that creates
    ''' the folder also grants the users' rights, a Windows ACL that Mono refuses: that failure is
    ''' reported, not thrown, and its line is lost.
    ''' </summary>
    Public Sub TestTraceAppendsLine()
        Dim folder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), My.Application.Info.CompanyName)
        Dim file As String = Path.Combine(folder, "bcTrace.txt")
        Try
            Dim script As New UiScript
            script.Answer("(Method: Add)", DialogResult.OK).Run(Sub() draleRex.bcTrace.Add("Hook", "start"))
            Check(Directory.Exists(folder) AndAlso Not IO.File.Exists(file), "folder made, nothing written")
            draleRex.bcTrace.Add("Hook", "tender begin")
            draleRex.bcTrace.Add("Hook", "tender end")
            Dim lines As String() = IO.File.ReadAllLines(file)
            AreEqual(2, lines.Length, "lines")
            Check(lines(1).StartsWith(Date.Today.ToString("yyyy-MM-dd ")) AndAlso lines(1).EndsWith(vbTab & "Hook" & vbTab & "tender end"), "line: " & lines(1))
        Finally
            Directory.Delete(folder, True)
        End Try
    End Sub

    ''' <summary>
    ''' Connects the library as a program does: the connection saved under the store key (or the
    ''' headquarters key), then InitializeBC. A database of Nothing leaves no store connection.
    ''' </summary>
    Private Sub Connect(ByVal database As String, Optional ByVal type As draleRex.lorriLor.ProgramTypeEnum = draleRex.lorriLor.ProgramTypeEnum.StoreOperation)
        Registry.LocalMachine.DeleteSubKeyTree(draleRex.BCRegKeyRMS, False)
        If database IsNot Nothing Then TestDb.SaveConnection(If(type = draleRex.lorriLor.ProgramTypeEnum.Headquarters, draleRex.BCRegKeyHQ, draleRex.BCRegKeyRMS), database)
        draleRex.InitializeBC("Library", type)
    End Sub

    Private Sub MakeStore()
        Connect("LIBSTORE")
        TestDb.Exec("LIBSTORE", "DELETE FROM Configuration")
        TestDb.Exec("LIBSTORE", "INSERT INTO Configuration (StoreID, StoreName, StoreAddress1, StoreCity, StoreState, StoreZip, StorePhone, StoreFax, StoreEmail) " &
                    "VALUES (12, 'Corner Shop', '1 Main St', 'Town', 'ST', '12345', '555-0100', '555-0101', 'shop@example.com')")
    End Sub

    Public Sub TestServerDateAndAddresses()
        MakeStore()
        Dim supplier As Integer = CInt(TestDb.Exec("LIBSTORE", "INSERT INTO Supplier (SupplierName, Address1, Address2, City, State, Zip, PhoneNumber, FaxNumber) " &
                                                   "VALUES ('Bolts Inc', '2 Side Rd', 'Unit 4', 'City', 'CT', '54321', '555-0200', ''); SELECT MAX(ID) FROM Supplier"))
        Check(draleRex.CurrentDate() = Date.Today AndAlso draleRex.GetDate().Date = Date.Today, "server date")
        AreEqual("Corner Shop" & vbCrLf & "1 Main St" & vbCrLf & vbCrLf & "Town ST, 12345" & vbCrLf & "Phone : 555-0100" & vbCrLf & "Fax : 555-0101",
                 draleRex.getConfigurationAddress(), "store address")
        AreEqual("Bolts Inc" & vbCrLf & "2 Side Rd" & vbCrLf & "Unit 4" & vbCrLf & "City CT, 54321" & vbCrLf & "Phone : 555-0200" & vbCrLf & "Fax : ",
                 draleRex.getSupplierAddress(supplier), "supplier address")
        AreEqual("", draleRex.getSupplierAddress(supplier + 1), "no such supplier")
    End Sub

    Public Sub TestStoreInfoFromConfiguration()
        MakeStore()
        AreEqual("ID: 12" & vbCrLf & "Name: Corner Shop" & vbCrLf & "Phone: 555-0100" & vbCrLf & "Email: shop@example.com" & vbCrLf, New draleRex.StoreInfoClass().Info, "info")
    End Sub

    ''' <summary>
    ''' At headquarters the fixed store number is used; with no connection the error is only logged
    ''' and the details stay empty, and the new store key gets its blank values and 30-second timeout.
    ''' </summary>
    Public Sub TestStoreInfoAtHeadquartersAndWithoutDatabase()
        Connect("HQDB", draleRex.lorriLor.ProgramTypeEnum.Headquarters)
        Dim hq As New draleRex.StoreInfoClass
        AreEqual("9999999||", String.Join("|", hq.ID, hq.Name, hq.Email), "headquarters")
        Connect(Nothing)
        AreEqual("|30", TestDb.ReadValue(draleRex.BCRegKeyRMS, "Server") & "|" & TestDb.ReadValue(draleRex.BCRegKeyRMS, "Timeout"), "defaults of a new key")
        AreEqual("ID: 0" & vbCrLf & "Name: " & vbCrLf & "Phone: " & vbCrLf & "Email: " & vbCrLf, New draleRex.StoreInfoClass().Info, "no connection")
    End Sub

    ''' <summary>
    ''' The statement runs on the connection passed in, which is closed only when asked; empty text
    ''' runs nothing; a failing statement is reported and the connection still closed.
    ''' </summary>
    Public Sub TestExecuteQuery()
        MakeStore()
        Dim con = draleRex.DB.SQLConnection
        draleRex.DB.ExecuteQuery("UPDATE Configuration SET StoreName = 'Renamed'", con, False)
        AreEqual(ConnectionState.Open, con.State, "left open")
        draleRex.DB.ExecuteQuery("", con, True)
        AreEqual(ConnectionState.Open, con.State, "empty text leaves it open")
        draleRex.DB.ExecuteQuery("UPDATE Configuration SET StorePhone = '555-0199'", con, True)
        AreEqual("Renamed 555-0199", TestDb.Exec("LIBSTORE", "SELECT StoreName + ' ' + StorePhone FROM Configuration"), "both updates")
        Dim script As New UiScript
        script.Answer("NoSuchTable", DialogResult.OK).Run(Sub() draleRex.DB.ExecuteQuery("UPDATE NoSuchTable SET A = 1", con, True))
        AreEqual(ConnectionState.Closed, con.State, "closed after the failure")
    End Sub
End Module
