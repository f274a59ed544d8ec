Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports HQ_DistributionList
Imports Janus.Windows.GridEX

''' <summary>
''' HQ Distribution List (004): its start up to the licence check, and behind it MainFrm opened as
''' the program opens it, each job driven through its controls against the headquarters database.
''' </summary>
Module DistributionListTests
    Private Const Title As String = "HQ Distribution List"
    Private ReadOnly Root As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", ".."))
    Private ReadOnly Desktop As String = Path.Combine(Environment.GetEnvironmentVariable("HOME"), "Desktop")

    ''' <summary>
    ''' Saves the program's connection, runs 004's script batch by batch on GO lines, and lays out
    ''' a cashier, two items, two stores in the list's columns 1 and 2, and one row of another
    ''' computer's list.
    ''' </summary>
    Private Sub Prepare()
        TestDb.SaveConnection(renleNo.lorriLor.BCRegKey & Title & "\", "HQDB")
        Dim script As String = File.ReadAllText(Path.Combine(Root, "004_HQDistributionList", "sql", "bcIDL.sql"))
        For Each batch As String In Regex.Split(script, "^\s*GO\s*$", RegexOptions.Multiline Or RegexOptions.IgnoreCase)
            If batch.Trim() <> "" Then TestDb.Exec("HQDB", batch)
        Next
        TestDb.Exec("HQDB", "DELETE FROM bcIDL_TmpDistribution; DELETE FROM bcIDL_StoreOrder; DELETE FROM Cashier WHERE Number = '100'; DELETE FROM Item WHERE ItemLookupCode LIKE 'DL-%'; " &
                    "DELETE FROM WorksheetEntry WHERE WorksheetID IN (SELECT ID FROM Worksheet WHERE Title = 'Distribution List'); " &
                    "DELETE FROM WorksheetStore WHERE WorksheetID IN (SELECT ID FROM Worksheet WHERE Title = 'Distribution List'); DELETE FROM Worksheet WHERE Title = 'Distribution List'; " &
                    "INSERT INTO Cashier (Number, Name, Password) VALUES ('100', 'Ann', 'secret'); " &
                    "INSERT INTO Item (ItemLookupCode, Description) VALUES ('DL-001', 'Blue shirt'); INSERT INTO Item (ItemLookupCode, Description) VALUES ('DL-002', 'Red shirt'); " &
                    "INSERT INTO bcIDL_StoreOrder (ColumnOrder, StoreID, TypeID) VALUES (1, 4, 2); INSERT INTO bcIDL_StoreOrder (ColumnOrder, StoreID, TypeID) VALUES (2, 7, 2); " &
                    "INSERT INTO bcIDL_TmpDistribution (ItemID, ItemLookupCode, Description, Computer) VALUES (1, 'DL-001', 'Blue shirt', 'OTHERPC'); " &
                    "INSERT INTO bcIDL_TmpDistribution (ItemID, ItemLookupCode, Description, Computer) VALUES (1, 'DL-001', 'Blue shirt', @Computer)", "@Computer", Environment.MachineName)
        Directory.CreateDirectory(Desktop)
    End Sub

    ''' <summary>Connects as My.Application's Startup does, then opens MainFrm as the framework does after the licence check.</summary>
    Private Sub RunProgram(ByVal script As UiScript)
        renleNo.lorriLor.Initialize(Title, renleNo.lorriLor.ProgramVersionEnum.ProductionVersion, True, renleNo.lorriLor.LanguageEnum.English, True, False)
        script.Run(Sub() Application.Run(New MainFrm))
    End Sub

    Private Function Login(ByVal script As UiScript, ByVal password As String) As UiScript
        Return script.OnForm(Of renleNo.CashierLoginFrm)(
            Sub(f)
                UiScript.Ctl(Of TextBox)(f, "txtUsername").Text = "100"
                UiScript.Ctl(Of TextBox)(f, "txtPassword").Text = password
                UiScript.Ctl(Of Button)(f, "btnOK").PerformClick()
            End Sub)
    End Function

    Private Function Click(ByVal script As UiScript, ByVal button As String) As UiScript
        Return script.OnForm(Of MainFrm)(Sub(f) UiScript.Ctl(Of Button)(f, button).PerformClick())
    End Function

    ''' <summary>Acts on MainFrm once no import runs (New enabled again).</summary>
    Private Function WhenIdle(ByVal script As UiScript, ByVal act As Action(Of MainFrm)) As UiScript
        Return script.Do_("MainFrm idle", Function(f) TypeOf f Is MainFrm AndAlso UiScript.Ctl(Of Button)(f, "btnNew").Enabled).OnForm(act)
    End Function

    ''' <summary>The rows of a query on HQDB, values joined with ":" and rows with "|" (dates as yyyy-MM-dd).</summary>
    Private Function Rows(ByVal sql As String) As String
        Dim all As New List(Of String)
        Using con As New SqlClient.SqlConnection(TestDb.ConnectionString("HQDB")), cmd As New SqlClient.SqlCommand(sql, con)
            con.Open()
            Using r As SqlClient.SqlDataReader = cmd.ExecuteReader()
                Do While r.Read()
                    all.Add(String.Join(":", Enumerable.Range(0, r.FieldCount).Select(Function(i) If(TypeOf r(i) Is Date, CDate(r(i)).ToString("yyyy-MM-dd"), CStr(r(i))))))
                Loop
            End Using
        End Using
        Return String.Join("|", all)
    End Function

    Private Function Grid(ByVal f As Form) As GridEX
        Return UiScript.Ctl(Of GridEX)(f, "GridDistribution")
    End Function

    ''' <summary>Writes a tab-delimited distribution file: item lookup code and quantities, one item a line.</summary>
    Private Function DistributionFile(ByVal ParamArray lines() As String) As String
        Dim name As String = Path.Combine(Path.GetTempPath(), "distribution.txt")
        File.WriteAllText(name, String.Join(vbCrLf, lines).Replace("|", vbTab) & vbCrLf)
        Return name
    End Function

    ''' <summary>
    ''' The start command runs Startup: it connects with the settings saved for "HQ Distribution
    ''' List", the licence check refuses with its message (the only window, titled with the
    ''' program's name), and the program ends once the message is closed.
    ''' </summary>
    Public Sub TestStartEndsAtLicenceCheck()
        Prepare()
        ' Mono writes registry changes to its files a moment later; the program reads them at once.
        Using k As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(renleNo.lorriLor.BCRegKey & Title & "\", True)
            k.Flush()
        End Using
        Dim exe As String = Path.Combine(Root, "004_HQDistributionList", "src", "bin", "Release", "HQDistributionList.exe")
        Using p As Process = Process.Start(New ProcessStartInfo("mono", """" & exe & """") With {.UseShellExecute = False})
            Dim shown As Boolean = X11.CloseWindow(Title, p, 60000)
            Dim ended As Boolean = p.WaitForExit(30000)
            If Not ended Then p.Kill()
            Check(shown, "licence message window")
            Check(ended, "program ended")
            AreEqual(0, p.ExitCode, "exit code")
        End Using
    End Sub

    ''' <summary>
    ''' Login asks again after a wrong password, then MainFrm shows this computer's list, emptied
    ''' for a new start, with Col1 and Col2 captioned from bcIDL_StoreOrder; another computer's
    ''' rows stay. Cancelling the login closes MainFrm before any database work.
    ''' </summary>
    Public Sub TestLoginAndList()
        Prepare()
        Dim captions As String = Nothing, rows As Integer = -1, postEnabled As Boolean = True
        Dim script As New UiScript
        Login(script, "wrong").Answer("incorrect password", DialogResult.OK)
        Login(script, "secret").OnForm(Of MainFrm)(
            Sub(f)
                Dim cols As GridEXColumnCollection = Grid(f).RootTable.Columns
                captions = cols(4).Caption & "|" & cols(5).Caption & "|" & cols(6).Caption
                rows = Grid(f).RecordCount
                postEnabled = UiScript.Ctl(Of Button)(f, "btnPost").Enabled
                UiScript.Ctl(Of Button)(f, "btnClose").PerformClick()
            End Sub)
        RunProgram(script)
        AreEqual("Store 4|Store 7|Col3", captions, "captions")
        AreEqual(0, rows, "this computer's list starts empty")
        Check(Not postEnabled, "Post waits for an import")
        AreEqual("Ann", renleNo.lorriLor.Cashier.Name, "cashier")
        AreEqual(1, CInt(TestDb.Exec("HQDB", "SELECT COUNT(*) FROM bcIDL_TmpDistribution")), "other computer's row kept")

        TestDb.Exec("HQDB", "INSERT INTO bcIDL_TmpDistribution (ItemID, Computer) VALUES (1, @Computer)", "@Computer", Environment.MachineName)
        script = New UiScript
        script.OnForm(Of renleNo.CashierLoginFrm)(Sub(f) UiScript.Ctl(Of Button)(f, "btnCancel").PerformClick())
        RunProgram(script)
        AreEqual(2, CInt(TestDb.Exec("HQDB", "SELECT COUNT(*) FROM bcIDL_TmpDistribution")), "no database work after a cancelled login")
    End Sub

    ''' <summary>
    ''' New: a cancelled file dialog changes nothing; a file of three lines adds the two items that
    ''' exist with their quantities, writes the unknown code to the desktop and says how many were
    ''' not found.
    ''' </summary>
    Public Sub TestNewImportsFile()
        Prepare()
        Dim missing As String = Path.Combine(Desktop, "ItemsNotFound-" & Today.ToString("MM-dd-yyyy") & ".txt")
        If File.Exists(missing) Then File.Delete(missing)
        Dim name As String = DistributionFile("DL-001|3|5", "NOPE-9|1|1", "DL-002|0|2|9")
        Dim afterCancel As Integer = -1, codes As String = Nothing, quantities As String = Nothing
        Dim script As New UiScript, shown As Integer = 0
        ' Left two seconds first, as ChooseFile does.
        Click(Login(script, "secret"), "btnNew").Do_("cancel the file dialog", Function(f)
                                                                                   If f.GetType().Name <> "DialogForm" Then Return False
                                                                                   shown += 1
                                                                                   If shown < 20 Then Return False
                                                                                   f.DialogResult = DialogResult.Cancel
                                                                                   Return True
                                                                               End Function)
        WhenIdle(script, Sub(f)
                             afterCancel = Grid(f).RecordCount
                             UiScript.Ctl(Of Button)(f, "btnNew").PerformClick()
                         End Sub) _
            .ChooseFile(name).Answer("1 items not found", DialogResult.OK)
        WhenIdle(script, Sub(f)
                             Dim r As GridEXRow() = Grid(f).GetDataRows()
                             codes = String.Join("|", r.Select(Function(x) CStr(x.Cells("ItemLookupCode").Value)))
                             quantities = String.Join("|", r.Select(Function(x) x.Cells("Col1").Value & "," & x.Cells("Col2").Value & "," & x.Cells("Col3").Value))
                             f.Close()
                         End Sub)
        RunProgram(script)
        AreEqual(0, afterCancel, "nothing imported after a cancelled dialog")
        AreEqual("DL-001|DL-002", codes, "items listed")
        AreEqual("3,5,0|0,2,9", quantities, "quantities")
        AreEqual("NOPE-9", File.ReadAllText(missing).Trim(), "items not found file")
    End Sub

    ''' <summary>
    ''' Post after an import: a cancelled effective date posts nothing; a confirmed one makes one
    ''' worksheet for each store of bcIDL_StoreOrder with a quantity, holding that store's non-zero
    ''' quantities, and none for a third store that the file gives no quantity.
    ''' </summary>
    Public Sub TestPostCreatesWorksheets()
        Prepare()
        TestDb.Exec("HQDB", "INSERT INTO bcIDL_StoreOrder (ColumnOrder, StoreID, TypeID) VALUES (3, 9, 2)")
        Dim name As String = DistributionFile("DL-001|3|5", "DL-002|0|2")
        Dim afterCancel As Integer = -1
        Dim script As New UiScript
        Click(Login(script, "secret"), "btnNew").ChooseFile(name).Answer("Todo bien", DialogResult.OK)
        WhenIdle(script, Sub(f) UiScript.Ctl(Of Button)(f, "btnPost").PerformClick()) _
            .OnForm(Of EffectiveDateFrm)(Sub(f) UiScript.Ctl(Of Button)(f, "btnCancel").PerformClick())
        WhenIdle(script, Sub(f)
                             afterCancel = CInt(TestDb.Exec("HQDB", "SELECT COUNT(*) FROM Worksheet WHERE Title = 'Distribution List'"))
                             UiScript.Ctl(Of Button)(f, "btnPost").PerformClick()
                         End Sub) _
            .OnForm(Of EffectiveDateFrm)(
            Sub(f)
                UiScript.Ctl(Of DateTimePicker)(f, "dtpEffectiveDate").Value = New Date(2030, 5, 17, 10, 30, 0)
                UiScript.Ctl(Of Button)(f, "btnOK").PerformClick()
            End Sub) _
            .Answer("saved succesfully", DialogResult.OK)
        WhenIdle(script, Sub(f) f.Close())
        RunProgram(script)
        AreEqual(0, afterCancel, "nothing posted after a cancelled date")
        AreEqual("4:2:2030-05-17|7:2:2030-05-17", Rows("SELECT s.StoreID, w.Style, w.EffectiveDate FROM Worksheet w INNER JOIN WorksheetStore s ON s.WorksheetID = w.ID WHERE w.Title = 'Distribution List' ORDER BY s.StoreID"), "worksheets")
        AreEqual("4:DL-001:3|7:DL-001:5|7:DL-002:2", Rows("SELECT e.StoreID, i.ItemLookupCode, e.Quantity FROM WorksheetEntry e INNER JOIN Worksheet w ON w.ID = e.WorksheetID INNER JOIN Item i ON i.ID = e.ItemID WHERE w.Title = 'Distribution List' ORDER BY e.StoreID, i.ItemLookupCode"), "entries")
    End Sub

    ''' <summary>Close is refused while an import runs (its message still open), and closes the program after it.</summary>
    Public Sub TestCloseRefusedWhileImporting()
        Prepare()
        Dim name As String = DistributionFile("DL-001|1", "GONE-1|1", "GONE-2|2")
        Dim refused As Boolean = False
        Dim script As New UiScript
        Click(Login(script, "secret"), "btnNew").ChooseFile(name) _
            .Do_("close during the import", Function(f)
                                                Dim text As String = UiScript.MessageText(f)
                                                If text Is Nothing OrElse Not text.Contains("2 items not found") Then Return False
                                                Dim main As MainFrm = Application.OpenForms.OfType(Of MainFrm)().First()
                                                main.Close()
                                                refused = main.Visible AndAlso Not main.IsDisposed
                                                f.DialogResult = DialogResult.OK
                                                Return True
                                            End Function)
        WhenIdle(script, Sub(f) UiScript.Ctl(Of Button)(f, "btnClose").PerformClick())
        RunProgram(script)
        Check(refused, "close refused while importing")
    End Sub

    ''' <summary>
    ''' Closes a top-level window of a child program on the X display by its title, as a window
    ''' manager's close button does (WM_DELETE_WINDOW), once it is shown.
    ''' </summary>
    Private Class X11
        Private Declare Function XOpenDisplay Lib "libX11.so.6" (ByVal name As IntPtr) As IntPtr
        Private Declare Function XCloseDisplay Lib "libX11.so.6" (ByVal display As IntPtr) As Integer
        Private Declare Function XDefaultRootWindow Lib "libX11.so.6" (ByVal display As IntPtr) As IntPtr
        Private Declare Function XQueryTree Lib "libX11.so.6" (ByVal display As IntPtr, ByVal w As IntPtr, ByRef root As IntPtr, ByRef parent As IntPtr, ByRef children As IntPtr, ByRef count As Integer) As Integer
        Private Declare Function XFetchName Lib "libX11.so.6" (ByVal display As IntPtr, ByVal w As IntPtr, ByRef name As IntPtr) As Integer
        Private Declare Function XFree Lib "libX11.so.6" (ByVal data As IntPtr) As Integer
        Private Declare Function XInternAtom Lib "libX11.so.6" (ByVal display As IntPtr, ByVal name As String, ByVal onlyIfExists As Boolean) As IntPtr
        Private Declare Function XSendEvent Lib "libX11.so.6" (ByVal display As IntPtr, ByVal w As IntPtr, ByVal propagate As Boolean, ByVal mask As IntPtr, ByVal ev As Long()) As Integer
        Private Declare Function XFlush Lib "libX11.so.6" (ByVal display As IntPtr) As Integer

        Public Shared Function CloseWindow(ByVal title As String, ByVal owner As Process, ByVal timeoutMs As Integer) As Boolean
            Dim display As IntPtr = XOpenDisplay(IntPtr.Zero)
            Try
                Dim until As Date = Now.AddMilliseconds(timeoutMs)
                Do While Now < until AndAlso Not owner.HasExited
                    Dim w As IntPtr = Find(display, XDefaultRootWindow(display), title)
                    If w <> IntPtr.Zero Then
                        ' XClientMessageEvent: type ClientMessage (33), serial, send_event, display, window, message_type, format 32, data.
                        Dim ev(23) As Long
                        ev(0) = 33 : ev(4) = w.ToInt64() : ev(5) = XInternAtom(display, "WM_PROTOCOLS", False).ToInt64() : ev(6) = 32
                        ev(7) = XInternAtom(display, "WM_DELETE_WINDOW", False).ToInt64()
                        XSendEvent(display, w, False, IntPtr.Zero, ev)
                        XFlush(display)
                        Return True
                    End If
                    Threading.Thread.Sleep(200)
                Loop
                Return False
            Finally
                XCloseDisplay(display)
            End Try
        End Function

        Private Shared Function Find(ByVal display As IntPtr, ByVal w As IntPtr, ByVal title As String) As IntPtr
            Dim name As IntPtr
            If XFetchName(display, w, name) <> 0 AndAlso name <> IntPtr.Zero Then
                Dim text As String = Marshal.PtrToStringAnsi(name)
                XFree(name)
                If text = title Then Return w
            End If
            Dim root, parent, children As IntPtr, count As Integer
            If XQueryTree(display, w, root, parent, children, count) = 0 Then Return IntPtr.Zero
            Try
                For i As Integer = 0 To count - 1
                    Dim found As IntPtr = Find(display, Marshal.ReadIntPtr(children, i * IntPtr.Size), title)
                    If found <> IntPtr.Zero Then Return found
                Next
            Finally
                If children <> IntPtr.Zero Then XFree(children)
            End Try
            Return IntPtr.Zero
        End Function
    End Class
End Module
