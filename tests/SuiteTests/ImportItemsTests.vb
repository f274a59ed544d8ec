Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports Janus.Windows.GridEX
Imports Janus.Windows.GridEX.EditControls
Imports Janus.Windows.EditControls
Imports RMSImportItems

''' <summary>
''' The item import wizard (006): its start, which ends at the licence check, and every job of
''' CreateItemsFrm behind that check, driven through the forms against the SQL Server stand-in on
''' databases laid out with the program's own script (006_RMSImportItems/sql/bcNi.sql).
''' </summary>
Module ImportItemsTests
    Private ReadOnly Program As Assembly = GetType(CreateItemsFrm).Assembly
    ''' <summary>
    ''' The program names itself by My.Application.Info, which is the entry assembly: this runner
    ''' when the program runs inside it.
    ''' </summary>
    Private ReadOnly Host As Assembly = Assembly.GetEntryAssembly()
    Private ReadOnly Title As String = Host.GetCustomAttribute(Of AssemblyTitleAttribute)().Title
    Private ReadOnly LayoutFile As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData),
        If(Host.GetCustomAttribute(Of AssemblyCompanyAttribute)()?.Company, ""), Title, "GridLayoutItems.gxl")
    Private ReadOnly ScriptFile As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "006_RMSImportItems", "sql", "bcNi.sql"))
    Private ReadOnly ThisComputer As String = Environment.MachineName
    Private ReadOnly Prepared As New HashSet(Of String)

#Region " Helpers "
    ''' <summary>Runs the program's script on the database once (batches split on GO lines) and lays out its lists.</summary>
    Private Sub PrepareDb(ByVal db As String)
        If Not Prepared.Add(db) Then Return
        For Each batch As String In Regex.Split(File.ReadAllText(ScriptFile), "^\s*GO\s*$", RegexOptions.Multiline Or RegexOptions.IgnoreCase)
            If batch.Trim() <> "" Then TestDb.Exec(db, batch)
        Next
        TestDb.Exec(db, "DELETE bcNiMain WHERE Computer = @pc", "@pc", ThisComputer)
        For Each d As String In {"Grocery|Cans|Tea", "Bakery|Bread"}
            Dim p() As String = d.Split("|"c)
            TestDb.Exec(db, "IF NOT EXISTS (SELECT * FROM Department WHERE Name = @n) INSERT INTO Department (Name, Code) VALUES (@n, @n)", "@n", p(0))
            For Each c As String In p.Skip(1)
                TestDb.Exec(db, "IF NOT EXISTS (SELECT * FROM Category WHERE Name = @c) INSERT INTO Category (DepartmentID, Name, Code) SELECT ID, @c, @c FROM Department WHERE Name = @n", "@n", p(0), "@c", c)
            Next
        Next
        For Each s As String In {"Acme Foods", "Best Bakes"}
            TestDb.Exec(db, "IF NOT EXISTS (SELECT * FROM Supplier WHERE SupplierName = @n) INSERT INTO Supplier (SupplierName, Code) VALUES (@n, LEFT(@n, 4))", "@n", s)
        Next
    End Sub

    ''' <summary>Stages an item on a computer as an import leaves it in bcNiMain.</summary>
    Private Sub Stage(ByVal db As String, ByVal code As String, ByVal description As String, ByVal price As Decimal, Optional ByVal computer As String = Nothing)
        TestDb.Exec(db, "INSERT INTO bcNiMain (ItemLookupCode, Description, Price, Computer) VALUES (@c, @d, @p, @pc)",
                    "@c", code, "@d", description, "@p", price, "@pc", If(computer, ThisComputer))
    End Sub

    Private Function Value(ByVal db As String, ByVal sql As String, ByVal ParamArray nameValues() As Object) As String
        Return Convert.ToString(TestDb.Exec(db, sql, nameValues), CultureInfo.InvariantCulture)
    End Function

    ''' <summary>Saves the program's options as Options does (bcVarsCls), from the usual values changed by change.</summary>
    Private Sub SetOptions(Optional ByVal change As Action(Of bcVarsCls) = Nothing)
        Dim v As New bcVarsCls With {.CreatePOPlanner = False, .UseStoreTax = False, .UpdateExistingItems = True, .DeletePreviousAlias = False,
            .CreateNewDepartments = True, .BlockItemWithZeroPrice = True, .DisplayTabWelcome = True, .DisplayTabFinish = True, .RestartWizard = True}
        If change IsNot Nothing Then change(v)
        v.SaveValues()
    End Sub

    ''' <summary>
    ''' Opens CreateItemsFrm on the database and drives it with the script. Its Load holds the
    ''' licence check, which refuses here, so Load's own handler is taken off and the steps Load
    ''' takes before and after the check run in its place.
    ''' </summary>
    Private Sub RunWizard(ByVal db As String, ByVal script As UiScript, Optional ByVal keepLayout As Boolean = False)
        If Not keepLayout AndAlso File.Exists(LayoutFile) Then File.Delete(LayoutFile)
        TestDb.SaveConnection(draleRex.BCRegKey & Title & "\", db)
        Dim f As New CreateItemsFrm
        GetType(Form).GetEvent("Load").RemoveEventHandler(f, [Delegate].CreateDelegate(GetType(EventHandler), f, FormStep("CreateItemsFrm_Load")))
        AddHandler f.Load, Sub() LoadBehindCheck(f)
        script.Run(Sub() f.ShowDialog())
        f.Dispose()
    End Sub

    Private Function FormStep(ByVal name As String) As MethodInfo
        Return GetType(CreateItemsFrm).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance)
    End Function

    ''' <summary>A private field, or a designer component, of the form.</summary>
    Private Function Member(ByVal f As CreateItemsFrm, ByVal name As String) As Object
        Dim fi As FieldInfo = GetType(CreateItemsFrm).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance)
        If fi IsNot Nothing Then Return fi.GetValue(f)
        Return GetType(CreateItemsFrm).GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
    End Function

    ''' <summary>CreateItemsFrm_Load (CreateItemsFrm.Startup.vb) step by step, leaving out the licence check.</summary>
    Private Sub LoadBehindCheck(ByVal f As CreateItemsFrm)
        Dim texts As Resources.ResourceManager = CType(Program.GetType("RMSImportItems.My.Resources.Strings").GetProperty("ResourceManager", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), Resources.ResourceManager)
        MainModule.Localize = New LocalizeCls(CultureInfo.CurrentUICulture, texts)
        Directory.CreateDirectory(Path.GetDirectoryName(LayoutFile))
        GetType(CreateItemsFrm).GetField("AppCommonPath", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(f, Path.GetDirectoryName(LayoutFile))
        GetType(CreateItemsFrm).GetField("GridLayoutPath", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(f, LayoutFile)
        draleRex.lorriLor.Initialize(Title, Host.GetName().Version.ToString(), draleRex.lorriLor.ProgramTypeEnum.Menu)
        ' Here Load checks the licence.
        CType(Member(f, "SQLCon"), SqlClient.SqlConnection).ConnectionString = draleRex.DB.SQLConnectionString
        FormStep("RefreshPanel").Invoke(f, New Object() {True})
        MainModule.bcVars = New bcVarsCls
        MainModule.bcFieldCaption = New bcFieldCaptionClass
        MainModule.MyColumns = New ColumnTypeClass
        FormStep("SetLabels").Invoke(f, Nothing)
        Grid(f, "GridItems").SaveLayoutFile(CType(Member(f, "GridDesignLayoutStream"), Stream))
        For Each s As String In {"GridLayoutLoad", "InitGridItems", "ValidateItems"}
            FormStep(s).Invoke(f, Nothing)
        Next
        FormStep("RefreshGrid").Invoke(f, New Object() {False})
        FormStep("RefreshStores").Invoke(f, Nothing)
        Grid(f, "GridPO").AutoSizeColumns()
        FormStep("InitTabWizard").Invoke(f, Nothing)
        FormStep("SummaryAddFormatConditions").Invoke(f, Nothing)
    End Sub

    Private Function Grid(ByVal f As Form, ByVal name As String) As GridEX
        Return UiScript.Ctl(Of GridEX)(f, name)
    End Function

    Private Sub Click(ByVal f As Form, ByVal name As String)
        UiScript.Ctl(Of Button)(f, name).PerformClick()
    End Sub

    ''' <summary>A key pressed on a control.</summary>
    Private Sub Press(ByVal c As Control, ByVal k As Keys)
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, New Object() {New KeyEventArgs(k)})
    End Sub

    ''' <summary>A mouse event (OnMouseClick, OnMouseDoubleClick ...) at a point of a control.</summary>
    Private Sub Mouse(ByVal c As Control, ByVal what As String, ByVal x As Integer, ByVal y As Integer)
        GetType(Control).GetMethod(what, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, New Object() {New MouseEventArgs(MouseButtons.Left, If(what = "OnMouseDoubleClick", 2, 1), x, y, 0)})
    End Sub

    ''' <summary>Double-clicks a grid's first shown row (its double-click handlers act on the current row).</summary>
    Private Sub DoubleClick(ByVal g As GridEX)
        Mouse(g, "OnMouseDoubleClick", 10, If(g.ColumnHeaders = InheritableBoolean.False, 0, g.Font.Height + 8) + 4)
    End Sub

    ''' <summary>Makes the record whose column holds value the grid's current row.</summary>
    Private Sub GoTo_(ByVal g As GridEX, ByVal column As String, ByVal value As Object)
        Check(g.Find(g.RootTable.Columns(column), ConditionOperator.Equal, value, -1, 1), column & " " & Convert.ToString(value) & " found")
    End Sub

    Private Function Codes(ByVal g As GridEX) As String
        Return String.Join(",", g.GetDataRows().Select(Function(r) Convert.ToString(r.Cells("ItemLookupCode").Value)).OrderBy(Function(c) c))
    End Function

    Private Function ThenExit(ByVal script As UiScript) As UiScript
        Return script.OnForm(Of CreateItemsFrm)(Sub(f) Click(f, "btnExit")).Answer("Exit the program", DialogResult.Yes)
    End Function
#End Region

    ''' <summary>
    ''' The program starts as its users start it (the application framework's Main): the splash
    ''' shows the version, the form connects, and the licence check refuses with the native licence
    ''' library absent, so the form closes, leaving the user's saved grid layout as it was.
    ''' </summary>
    Public Sub TestStartClosesAtLicenceCheck()
        TestDb.SaveConnection(draleRex.BCRegKey & Title & "\", "STORE1")
        Const savedLayout As String = "<GridEXLayout><RootTable><Column key=""Cost"" visible=""false"" /></RootTable></GridEXLayout>"
        Directory.CreateDirectory(Path.GetDirectoryName(LayoutFile))
        File.WriteAllText(LayoutFile, savedLayout)
        Dim splash As String = Nothing
        Dim script As New UiScript
        script.Do_("splash", Function(f)
                                 If Not TypeOf f Is SplashFrm Then Return False
                                 splash = UiScript.Ctl(Of Label)(f, "Version").Text
                                 Return True
                             End Function) _
            .Answer("missing required system files", DialogResult.OK)
        Dim main As MethodInfo = Program.GetType("RMSImportItems.My.MyApplication").GetMethod("Main", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic)
        script.Run(Sub() main.Invoke(Nothing, New Object() {New String() {}}))
        Application.DoEvents()
        AreEqual("Version " & Host.GetName().Version.ToString(), splash, "splash")
        Check(Application.OpenForms.OfType(Of CreateItemsFrm).All(Function(f) Not f.Visible), "the form closed")
        AreEqual(Title, draleRex.PName, "connected under the program's title")
        AreEqual(savedLayout, File.ReadAllText(LayoutFile), "saved layout kept")
        File.Delete(LayoutFile)
    End Sub

    ''' <summary>
    ''' This computer's staged rows load (another computer's do not); Clear asks, keeps them on No
    ''' and deletes only this computer's rows on Yes.
    ''' </summary>
    Public Sub TestStagedRowsLoadAndClear()
        Const db As String = "NIROWS"
        PrepareDb(db)
        SetOptions()
        Stage(db, "NI-R1", "Green tea", 2.5D)
        Stage(db, "NI-R2", "Apricot jam", 3D)
        Stage(db, "NI-R3", "Soap", 1D, "OTHER-PC")
        Dim loaded As String = Nothing, afterNo As Integer, afterYes As Integer
        Dim script As New UiScript
        script.OnForm(Of CreateItemsFrm)(Sub(f)
                                             loaded = Codes(Grid(f, "GridItems"))
                                             Click(f, "btnNext")
                                             Click(f, "btnClear")
                                         End Sub) _
            .Answer("Remove every item", DialogResult.No) _
            .OnForm(Of CreateItemsFrm)(Sub(f)
                                           afterNo = Grid(f, "GridItems").RecordCount
                                           Click(f, "btnClear")
                                       End Sub) _
            .Answer("Remove every item", DialogResult.Yes) _
            .OnForm(Of CreateItemsFrm)(Sub(f) afterYes = Grid(f, "GridItems").RecordCount)
        RunWizard(db, ThenExit(script))
        AreEqual("NI-R1,NI-R2", loaded, "this computer's rows")
        AreEqual(2, afterNo, "kept on No")
        AreEqual(0, afterYes, "cleared")
        AreEqual("0", Value(db, "SELECT COUNT(*) FROM bcNiMain WHERE Computer = @pc", "@pc", ThisComputer), "rows left here")
        AreEqual("1", Value(db, "SELECT COUNT(*) FROM bcNiMain WHERE Computer = 'OTHER-PC'"), "the other computer's row")
    End Sub

    ''' <summary>
    ''' Import of a tab-delimited file: no delimiter is refused; the preview skips the header; the
    ''' mapping is made with Add, double-click and Remove and saved; a value too long for its column
    ''' stops the import until Truncate is ticked; the rows are bulk-copied into bcNiMain, only the
    ''' imported columns are shown and the rows validated; the saved mapping loads again.
    ''' </summary>
    Public Sub TestImportDelimitedFile()
        Const db As String = "NIIMPORT"
        PrepareDb(db)
        SetOptions()
        Dim folder As String = Path.Combine(Path.GetTempPath(), "ni-import" & DateTime.Now.Ticks)
        Directory.CreateDirectory(folder)
        Dim data As String = Path.Combine(folder, "items.txt"), mapping As String = Path.Combine(folder, "mapping.xml")
        File.WriteAllText(data, "Code" & vbTab & "Name" & vbTab & "Price" & vbTab & "Department" & vbCrLf &
                                "NI-I1" & vbTab & "Green tea" & vbTab & "2.50" & vbTab & "Grocery" & vbCrLf &
                                "NI-I2" & vbTab & "Wholemeal bread with seeds, sliced" & vbTab & "4.00" & vbTab & "Bakery" & vbCrLf)
        Dim chosen As Object = Nothing, preview As Integer, headers As String = Nothing
        Dim shown As String = Nothing, hidden As Boolean, loadedMap As String = Nothing, loadedSkip As Boolean
        Dim map As Action(Of ImportFrm, String) = Sub(f, field)
                                                      GoTo_(Grid(f, "GridDatabase"), "FieldName", field)
                                                      Click(f, "btnAdd")
                                                  End Sub
        Dim script As New UiScript
        script.OnForm(Of CreateItemsFrm)(Sub(f)
                                             Click(f, "btnNext")
                                             Click(f, "btnImport")
                                         End Sub) _
            .OnForm(Of ImportFrm)(Sub(f) Click(f, "btnSelectFile")) _
            .ChooseFile(data) _
            .OnForm(Of ImportFrm)(Sub(f)
                                      chosen = UiScript.Ctl(Of UIComboBox)(f, "cbColumnDelimiter").SelectedValue
                                      UiScript.Ctl(Of UIComboBox)(f, "cbColumnDelimiter").SelectedIndex = -1
                                      Click(f, "btnNext")
                                  End Sub) _
            .Answer("Select a row delimiter", DialogResult.OK) _
            .OnForm(Of ImportFrm)(Sub(f)
                                      UiScript.Ctl(Of UIComboBox)(f, "cbColumnDelimiter").SelectedValue = vbTab
                                      UiScript.Ctl(Of CheckBox)(f, "chkSkipFirstLine").Checked = True
                                      Click(f, "btnNext")
                                      preview = Grid(f, "GridItems").RecordCount
                                      map(f, "Item Lookup Code")
                                      GoTo_(Grid(f, "GridDatabase"), "FieldName", "Description")
                                      DoubleClick(Grid(f, "GridDatabase"))
                                      map(f, "Price")
                                      map(f, "Notes")
                                      GoTo_(Grid(f, "GridMapping"), "FieldNo", "Field 4")
                                      DoubleClick(Grid(f, "GridMapping"))
                                      GoTo_(Grid(f, "GridMapping"), "FieldNo", "Field 4")
                                      map(f, "Department")
                                      UiScript.Ctl(Of CheckBox)(f, "chkSkipFirstLine").Checked = False
                                      UiScript.Ctl(Of CheckBox)(f, "chkSkipFirstLine").Checked = True
                                      headers = String.Join("|", Enumerable.Range(0, 4).Select(Function(i) Grid(f, "GridItems").RootTable.Columns(i).Caption))
                                      Click(f, "btnSave")
                                  End Sub) _
            .ChooseFile(mapping) _
            .Answer("Settings saved successfully", DialogResult.OK) _
            .OnForm(Of ImportFrm)(Sub(f) Click(f, "btnNext")) _
            .Answer("Data exceeds max field length", DialogResult.OK) _
            .OnForm(Of ImportFrm)(Sub(f)
                                      UiScript.Ctl(Of CheckBox)(f, "chkTruncateField").Checked = True
                                      Click(f, "btnNext")
                                  End Sub) _
            .Answer("Display only the columns being imported?", DialogResult.Yes) _
            .OnForm(Of CreateItemsFrm)(Sub(f)
                                           Dim cols As GridEXColumnCollection = Grid(f, "GridItems").RootTable.Columns
                                           shown = String.Join(",", {"ItemLookupCode", "Description", "Price", "Department"}.Where(Function(c) cols(c).Visible))
                                           hidden = Not cols("Cost").Visible AndAlso Not cols("Supplier").Visible
                                           Click(f, "btnImport")
                                       End Sub) _
            .OnForm(Of ImportFrm)(Sub(f) Click(f, "btnLoadSettings")) _
            .ChooseFile(mapping) _
            .OnForm(Of ImportFrm)(Sub(f)
                                      loadedMap = String.Join("|", Grid(f, "GridMapping").GetDataRows().Take(5).Select(Function(r) Convert.ToString(r.Cells("FieldName").Value)))
                                      loadedSkip = UiScript.Ctl(Of CheckBox)(f, "chkSkipFirstLine").Checked
                                      Click(f, "btnCancel")
                                  End Sub)
        RunWizard(db, ThenExit(script))
        Directory.Delete(folder, True)
        AreEqual(vbTab, chosen, "a .txt file is tab-delimited")
        AreEqual(2, preview, "preview rows without the header line")
        AreEqual("Item Lookup Code|Description|Price|Department", headers, "preview headers")
        AreEqual("Item Lookup Code|Description|Price|Department|", loadedMap, "mapping loaded")
        Check(loadedSkip, "skip first line loaded")
        AreEqual("ItemLookupCode,Description,Price,Department", shown, "imported columns shown")
        Check(hidden, "other columns hidden")
        AreEqual("2", Value(db, "SELECT COUNT(*) FROM bcNiMain WHERE Computer = @pc AND ItemStatus = 0", "@pc", ThisComputer), "rows imported and validated as new")
        AreEqual("Wholemeal bread with seeds, sl", Value(db, "SELECT Description FROM bcNiMain WHERE ItemLookupCode = 'NI-I2'"), "truncated")
        AreEqual("Bakery", Value(db, "SELECT Department FROM bcNiMain WHERE ItemLookupCode = 'NI-I2'"), "department")
        AreEqual(2.5D, CDec(TestDb.Exec(db, "SELECT Price FROM bcNiMain WHERE ItemLookupCode = 'NI-I1'")), "price")
    End Sub

    ''' <summary>
    ''' Add by hand: the lists come from the database (the department's categories on choosing it)
    ''' and the sub-description labels from CustomCaption; a missing description is refused; with
    ''' "do not clear" the lookup code and lists stay for the next item; the rows reach bcNiMain.
    ''' </summary>
    Public Sub TestAddItemsByHand()
        Const db As String = "NIADD"
        PrepareDb(db)
        SetOptions()
        TestDb.Exec(db, "DELETE CustomCaption; INSERT INTO CustomCaption (Style, Caption) VALUES (16, 'Size')")
        Dim grocery As Integer = CInt(TestDb.Exec(db, "SELECT ID FROM Department WHERE Name = 'Grocery'"))
        Dim cans As Integer = CInt(TestDb.Exec(db, "SELECT ID FROM Category WHERE Name = 'Cans'"))
        Dim acme As Integer = CInt(TestDb.Exec(db, "SELECT ID FROM Supplier WHERE SupplierName = 'Acme Foods'"))
        Dim suppliers, categories As Integer, labels As String = Nothing, kept As String = Nothing, shown As String = Nothing
        Dim script As New UiScript
        script.OnForm(Of CreateItemsFrm)(Sub(f)
                                             Click(f, "btnNext")
                                             Click(f, "btnAdd")
                                         End Sub) _
            .OnForm(Of NewItemFrm)(Sub(f)
                                       suppliers = UiScript.Ctl(Of MultiColumnCombo)(f, "cboSupplier").Items.Count
                                       labels = UiScript.Ctl(Of Label)(f, "lblSubDescription1").Text & "|" & UiScript.Ctl(Of Label)(f, "lblSubDescription2").Text
                                       UiScript.Ctl(Of EditBox)(f, "txtItemLookupCode").Text = "NI-A1"
                                       Click(f, "btnAdd")
                                   End Sub) _
            .Answer("Enter the description", DialogResult.OK) _
            .OnForm(Of NewItemFrm)(Sub(f)
                                       UiScript.Ctl(Of EditBox)(f, "txtDescription").Text = "Peach halves"
                                       UiScript.Ctl(Of EditBox)(f, "txtSubDesc1").Text = "Large"
                                       UiScript.Ctl(Of MultiColumnCombo)(f, "cboSupplier").Value = acme
                                       UiScript.Ctl(Of EditBox)(f, "txtReference").Text = "R-100"
                                       UiScript.Ctl(Of MultiColumnCombo)(f, "cboDepartment").Value = grocery
                                       UiScript.Ctl(Of MultiColumnCombo)(f, "cboCategory").Value = cans
                                       categories = UiScript.Ctl(Of MultiColumnCombo)(f, "cboCategory").Items.Count
                                       UiScript.Ctl(Of NumericEditBox)(f, "txtPrice").Value = 3.5D
                                       UiScript.Ctl(Of NumericEditBox)(f, "txtItemCost").Value = 1.25D
                                       UiScript.Ctl(Of CheckBox)(f, "chkDoNotClearDetails").Checked = True
                                       Click(f, "btnAdd")
                                       kept = UiScript.Ctl(Of EditBox)(f, "txtItemLookupCode").Text & "|" & UiScript.Ctl(Of EditBox)(f, "txtDescription").Text & "|" &
                                              UiScript.Ctl(Of MultiColumnCombo)(f, "cboCategory").Text
                                       UiScript.Ctl(Of EditBox)(f, "txtItemLookupCode").Text = "NI-A2"
                                       UiScript.Ctl(Of EditBox)(f, "txtDescription").Text = "Pear halves"
                                       UiScript.Ctl(Of NumericEditBox)(f, "txtPrice").Value = 3.75D
                                       Click(f, "btnAdd")
                                       Click(f, "btnClose")
                                   End Sub) _
            .OnForm(Of CreateItemsFrm)(Sub(f) shown = Codes(Grid(f, "GridItems")))
        RunWizard(db, ThenExit(script))
        AreEqual(2, suppliers, "suppliers listed")
        AreEqual(2, categories, "the department's categories")
        AreEqual("Size:|Sub Description 2:", labels, "captions")
        AreEqual("NI-A1||Cans", kept, "kept for the next item")
        AreEqual("NI-A1,NI-A2", shown, "rows in the grid")
        AreEqual("Peach halves|Large|Acme Foods|R-100|Grocery|Cans", Value(db, "SELECT '' + Description + '|' + SubDescription1 + '|' + Supplier + '|' + ReorderNumber + '|' + Department + '|' + Category FROM bcNiMain WHERE ItemLookupCode = 'NI-A1'"), "first item")
        AreEqual(3.5D, CDec(TestDb.Exec(db, "SELECT Price FROM bcNiMain WHERE ItemLookupCode = 'NI-A1'")), "first price")
        AreEqual(1.25D, CDec(TestDb.Exec(db, "SELECT Cost FROM bcNiMain WHERE ItemLookupCode = 'NI-A1'")), "first cost")
        AreEqual("Pear halves|Grocery|Cans", Value(db, "SELECT '' + Description + '|' + Department + '|' + Category FROM bcNiMain WHERE ItemLookupCode = 'NI-A2'"), "second item")
        AreEqual(3.75D, CDec(TestDb.Exec(db, "SELECT Price FROM bcNiMain WHERE ItemLookupCode = 'NI-A2'")), "second price")
    End Sub

    ''' <summary>
    ''' Validation: rows are grouped by status with counts, coloured, and an error's text is its
    ''' tooltip; a zero price is blocked; an edit in the grid is saved and validated again, the
    ''' error columns show and F2 on the error opens it read-only; Remove deletes after asking.
    ''' </summary>
    Public Sub TestValidateShowsStatusAndRemoves()
        Const db As String = "NIVALID"
        PrepareDb(db)
        SetOptions()
        TestDb.Exec(db, "INSERT INTO Item (ItemLookupCode, Description, Price) VALUES ('NI-V1', 'Old name', 1)")
        Stage(db, "NI-V1", "New name", 5D)
        Stage(db, "NI-V2", "Rye bread", 2D)
        Stage(db, "NI-V3", "Free sample", 0D)
        Stage(db, "NI-V4", "", 1D)
        Dim groups As String = Nothing, colours As String = Nothing, tip As String = Nothing, after As String = Nothing
        Dim errorColumns As String = Nothing, remark As String = Nothing, readOnly_ As Boolean, left As String = Nothing
        Dim script As New UiScript
        script.OnForm(Of CreateItemsFrm)(Sub(f)
                                             Dim g As GridEX = Grid(f, "GridItems")
                                             Click(f, "btnNext")
                                             groups = String.Join("|", g.GetRows().Select(Function(r) r.GroupCaption))
                                             colours = String.Join("|", g.RootTable.FormatConditions.Cast(Of GridEXFormatCondition)().Select(Function(c) c.Key & "=" & c.FormatStyle.ForeColor.Name))
                                             GoTo_(g, "ItemLookupCode", "NI-V3")
                                             tip = g.GetRow().Cells("LogText").ToolTipText
                                             GoTo_(g, "ItemLookupCode", "NI-V4")
                                             g.GetRow().Cells("Description").Value = "Oat bread"
                                             Click(f, "btnValidate")
                                             after = String.Join("|", g.GetRows().Select(Function(r) r.GroupCaption))
                                             errorColumns = g.RootTable.Columns("LogTime").Position & "," & g.RootTable.Columns("LogText").Position & "," & g.RootTable.Columns("LogText").Visible
                                             GoTo_(g, "ItemLookupCode", "NI-V3")
                                             Press(g, Keys.Right)
                                             Press(g, Keys.F2)
                                         End Sub) _
            .OnForm(Of getRemarksFrm)(Sub(f)
                                          remark = UiScript.Ctl(Of EditBox)(f, "txtRemarks").Text
                                          readOnly_ = UiScript.Ctl(Of EditBox)(f, "txtRemarks").ReadOnly
                                          Click(f, "btnOK")
                                      End Sub) _
            .OnForm(Of CreateItemsFrm)(Sub(f)
                                           GoTo_(Grid(f, "GridItems"), "ItemLookupCode", "NI-V2")
                                           Click(f, "btnRemove")
                                       End Sub) _
            .Answer("Delete the selected items", DialogResult.Yes) _
            .OnForm(Of CreateItemsFrm)(Sub(f)
                                           Click(f, "btnValidate")
                                           left = Codes(Grid(f, "GridItems"))
                                       End Sub)
        RunWizard(db, ThenExit(script))
        AreEqual("Items with errors (2)|Items to update (1)|Items to create (1)", groups, "groups")
        AreEqual("Add=Black|Edit=Green|Error=Red", colours, "colours")
        AreEqual("The price must be greater than zero.", tip, "error tooltip")
        AreEqual("Items with errors (1)|Items to update (1)|Items to create (2)", after, "after the edit")
        AreEqual("0,1,True", errorColumns, "error columns first")
        AreEqual("The price must be greater than zero.", remark, "F2 shows the error")
        Check(readOnly_, "read-only")
        AreEqual("NI-V1,NI-V3,NI-V4", left, "removed from the grid")
        AreEqual("0", Value(db, "SELECT COUNT(*) FROM bcNiMain WHERE ItemLookupCode = 'NI-V2'"), "removed from bcNiMain")
        AreEqual("Oat bread", Value(db, "SELECT Description FROM bcNiMain WHERE ItemLookupCode = 'NI-V4'"), "edit saved")
    End Sub

    ''' <summary>
    ''' On a headquarters database with the PO planner on (set in Options): at least one store must
    ''' be ticked and a warehouse chosen; the summary lists counts, stores and warehouse; Finish
    ''' creates the items in the ticked store with a PO planner worksheet of the quantities given.
    ''' </summary>
    Public Sub TestHeadquartersStoresPlannerAndCreate()
        Const db As String = "HQDB"
        PrepareDb(db)
        SetOptions()
        For Each s As String In {"North", "South"}
            TestDb.Exec(db, "IF NOT EXISTS (SELECT * FROM Store WHERE Name = @n) INSERT INTO Store (Name, StoreCode) VALUES (@n, LEFT(@n, 1))", "@n", s)
        Next
        TestDb.Exec(db, "DELETE Item WHERE ItemLookupCode LIKE 'NI-H%'")
        Dim north As Integer = CInt(TestDb.Exec(db, "SELECT ID FROM Store WHERE Name = 'North'"))
        Dim south As Integer = CInt(TestDb.Exec(db, "SELECT ID FROM Store WHERE Name = 'South'"))
        Stage(db, "NI-H1", "Ground coffee", 6D)
        Stage(db, "NI-H2", "Coffee filters", 2D)
        Dim summary As String = Nothing, restarted As Boolean
        Dim script As New UiScript
        script.OnForm(Of CreateItemsFrm)(Sub(f) Click(f, "btnConfig")) _
            .OnForm(Of ConfigFrm)(Sub(f)
                                      CType(UiScript.Ctl(Of PropertyGrid)(f, "pgOptions").SelectedObject, bcVarsCls).CreatePOPlanner = True
                                      Click(f, "btnOK")
                                  End Sub) _
            .OnForm(Of CreateItemsFrm)(Sub(f)
                                           Click(f, "btnNext")
                                           Click(f, "btnNext")
                                           Dim stores As GridEX = Grid(f, "gridStore")
                                           For Each r As GridEXRow In stores.GetCheckedRows()
                                               GoTo_(stores, "ID", r.Cells("ID").Value)
                                               Press(stores, Keys.Space)
                                           Next
                                           Click(f, "btnNext")
                                       End Sub) _
            .Answer("Select at least one store", DialogResult.OK) _
            .OnForm(Of CreateItemsFrm)(Sub(f)
                                           GoTo_(Grid(f, "gridStore"), "Name", "North")
                                           Press(Grid(f, "gridStore"), Keys.Space)
                                           Click(f, "btnNext")
                                           Click(f, "btnNext")
                                       End Sub) _
            .Answer("Select the warehouse", DialogResult.OK) _
            .OnForm(Of CreateItemsFrm)(Sub(f)
                                           UiScript.Ctl(Of UIComboBox)(f, "cbWarehouse").SelectedValue = south
                                           GoTo_(Grid(f, "GridPO"), "ItemLookupCode", "NI-H1")
                                           Grid(f, "GridPO").GetRow().Cells("QuantityPOPlanner").Value = 12
                                           Click(f, "btnNext")
                                           summary = String.Join("|", Grid(f, "GridLog").GetDataRows().Select(Function(r) Convert.ToString(r.Cells("SText").Value)))
                                           Click(f, "btnNext")
                                       End Sub) _
            .Answer("Create the new items", DialogResult.Yes) _
            .Answer("The new items were created", DialogResult.OK) _
            .OnForm(Of CreateItemsFrm)(Sub(f) restarted = Grid(f, "GridItems").RecordCount = 0 AndAlso CType(UiScript.Ctl(Of Control)(f, "tabWizard"), Janus.Windows.UI.Tab.UITab).SelectedTab.Key = "Welcome")
        RunWizard(db, ThenExit(script))
        AreEqual("Summary|Items with errors: 0|Items to update: 0|Items to create: 2| |Stores: North|PO Planner warehouse: South", summary, "summary")
        Check(restarted, "the wizard starts again")
        AreEqual("2", Value(db, "SELECT COUNT(*) FROM Item WHERE ItemLookupCode IN ('NI-H1', 'NI-H2')"), "items created")
        AreEqual("2|0", Value(db, "SELECT COUNT(*) FROM ItemDynamic INNER JOIN Item ON Item.ID = ItemDynamic.ItemID WHERE ItemLookupCode LIKE 'NI-H%' AND StoreID = @s", "@s", north) & "|" &
                        Value(db, "SELECT COUNT(*) FROM ItemDynamic INNER JOIN Item ON Item.ID = ItemDynamic.ItemID WHERE ItemLookupCode LIKE 'NI-H%' AND StoreID = @s", "@s", south), "in the ticked store only")
        AreEqual("12", Value(db, "SELECT CAST(WorksheetEntry.Quantity AS int) FROM WorksheetEntry INNER JOIN Item ON Item.ID = WorksheetEntry.ItemID WHERE ItemLookupCode = 'NI-H1' AND StoreID = @s", "@s", south), "PO planner quantity")
        AreEqual("0", Value(db, "SELECT COUNT(*) FROM bcNiMain WHERE Computer = @pc", "@pc", ThisComputer), "staged rows cleared")
    End Sub

    ''' <summary>
    ''' On a store database, with a row in error and a column shown through the column chooser:
    ''' Next asks about the errors, the summary counts, and Finish creates the new item (with its
    ''' new department) and updates the existing one (the generated batch, then the prices, cost and
    ''' sale start date of bcNiUpdateItemPart2).
    ''' </summary>
    Public Sub TestStoreCreateAndUpdate()
        Const db As String = "NIUPDATE"
        PrepareDb(db)
        SetOptions(Sub(v) v.DisplayTabWelcome = False)
        TestDb.Exec(db, "INSERT INTO Item (ItemLookupCode, Description, Price, Cost) VALUES ('NI-U1', 'Cola', 1, 0.5)")
        Stage(db, "NI-U1", "Cola 330ml", 1.25D)
        TestDb.Exec(db, "UPDATE bcNiMain SET Cost = 0.6, SaleStartDate = '2031-05-01' WHERE ItemLookupCode = 'NI-U1'")
        Stage(db, "NI-U2", "Lemonade", 1.1D)
        TestDb.Exec(db, "UPDATE bcNiMain SET Department = 'Drinks' WHERE ItemLookupCode = 'NI-U2'")
        Stage(db, "NI-U3", "Sample", 0D)
        Dim summary As String = Nothing
        Dim script As New UiScript
        script.OnForm(Of CreateItemsFrm)(Sub(f) CType(Member(f, "miHideUnhide"), ToolStripMenuItem).PerformClick()) _
            .OnForm(Of ShowFieldsFrm)(Sub(f)
                                          Dim avail As ListBox = UiScript.Ctl(Of ListBox)(f, "lbAvail")
                                          avail.SelectedIndex = avail.Items.IndexOf("Sale Start Date")
                                          Click(f, "btnAdd")
                                          Click(f, "btnOk")
                                      End Sub) _
            .OnForm(Of CreateItemsFrm)(Sub(f) Click(f, "btnNext")) _
            .Answer("have errors", DialogResult.Yes) _
            .OnForm(Of CreateItemsFrm)(Sub(f)
                                           summary = String.Join("|", Grid(f, "GridLog").GetDataRows().Select(Function(r) Convert.ToString(r.Cells("SText").Value)))
                                           Click(f, "btnNext")
                                       End Sub) _
            .Answer("Create the new items", DialogResult.Yes) _
            .Answer("The new items were created", DialogResult.OK) _
            .Answer("The existing items were updated", DialogResult.OK)
        RunWizard(db, ThenExit(script))
        AreEqual("Summary|Items with errors: 1|Items to update: 1|Items to create: 1| ", summary, "summary")
        AreEqual("Cola 330ml", Value(db, "SELECT Description FROM Item WHERE ItemLookupCode = 'NI-U1'"), "updated description")
        AreEqual(1.25D, CDec(TestDb.Exec(db, "SELECT Price FROM Item WHERE ItemLookupCode = 'NI-U1'")), "updated price")
        AreEqual(0.6D, CDec(TestDb.Exec(db, "SELECT Cost FROM Item WHERE ItemLookupCode = 'NI-U1'")), "updated cost")
        AreEqual(#5/1/2031#, CDate(TestDb.Exec(db, "SELECT SaleStartDate FROM Item WHERE ItemLookupCode = 'NI-U1'")).Date, "sale start date updated")
        AreEqual("Drinks", Value(db, "SELECT Department.Name FROM Item INNER JOIN Department ON Department.ID = Item.DepartmentID WHERE ItemLookupCode = 'NI-U2'"), "created with its new department")
        AreEqual("0", Value(db, "SELECT COUNT(*) FROM Item WHERE ItemLookupCode = 'NI-U3'"), "the row in error is not created")
    End Sub

    ''' <summary>
    ''' The column chooser hides and shows columns and orders them; the layout is kept for the next
    ''' run; Reset grid columns brings the designer's layout back.
    ''' </summary>
    Public Sub TestColumnChooserLayoutAndReset()
        Const db As String = "NICOLUMNS"
        PrepareDb(db)
        SetOptions()
        Stage(db, "NI-C1", "Milk", 1D)
        Stage(db, "NI-C2", "Cream", 2D)
        Dim chosen As String = Nothing, kept As String = Nothing, reset As String = Nothing, saved As Boolean
        Dim state As Func(Of Form, String) = Function(f)
                                                 Dim cols As GridEXColumnCollection = Grid(f, "GridItems").RootTable.Columns
                                                 Return cols("Cost").Visible & "," & cols("Weight").Visible & "," & (cols("Weight").Position < cols("Description").Position)
                                             End Function
        Dim script As New UiScript
        script.OnForm(Of CreateItemsFrm)(Sub(f)
                                             Click(f, "btnNext")
                                             CType(Member(f, "miHideUnhide"), ToolStripMenuItem).PerformClick()
                                         End Sub) _
            .OnForm(Of ShowFieldsFrm)(Sub(f)
                                          Dim visible As ListBox = UiScript.Ctl(Of ListBox)(f, "lbVisible"), avail As ListBox = UiScript.Ctl(Of ListBox)(f, "lbAvail")
                                          visible.SelectedIndex = visible.Items.IndexOf("Cost")
                                          Click(f, "btnRemove")
                                          visible.SelectedIndex = visible.Items.IndexOf("Description")
                                          avail.SelectedIndex = avail.Items.IndexOf("Weight")
                                          Click(f, "btnAdd")
                                          visible.SelectedIndex = visible.Items.IndexOf("Weight")
                                          Click(f, "btnUp")
                                          Click(f, "btnOk")
                                      End Sub) _
            .OnForm(Of CreateItemsFrm)(Sub(f) chosen = state(f))
        RunWizard(db, ThenExit(script))
        saved = File.Exists(LayoutFile)
        script = New UiScript
        script.OnForm(Of CreateItemsFrm)(Sub(f)
                                             kept = state(f)
                                             CType(Member(f, "miResetGridColumns"), ToolStripMenuItem).PerformClick()
                                         End Sub) _
            .Answer("Reset grid columns", DialogResult.Yes) _
            .OnForm(Of CreateItemsFrm)(Sub(f) reset = state(f) & "," & File.Exists(LayoutFile))
        RunWizard(db, ThenExit(script), True)
        AreEqual("False,True,True", chosen, "chosen columns")
        Check(saved, "layout saved on closing")
        AreEqual("False,True,True", kept, "layout kept for the next run")
        AreEqual("True,False,False,False", reset, "designer layout back, saved layout gone")
    End Sub

    ''' <summary>Drops a column on a list as Windows Forms does: DragOver, then DragDrop only if the list took it.</summary>
    Private Sub Drop(ByVal target As Control, ByVal column As GridEXColumn)
        Dim e As New DragEventArgs(New DataObject(column), 0, 0, 0, DragDropEffects.Move, DragDropEffects.None)
        GetType(Control).GetMethod("OnDragOver", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, New Object() {e})
        If e.Effect <> DragDropEffects.None Then GetType(Control).GetMethod("OnDragDrop", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, New Object() {e})
    End Sub

    ''' <summary>
    ''' In the column chooser, an available column dropped back on the available list changes
    ''' neither list; with every column hidden, one dropped on the empty visible list is shown.
    ''' </summary>
    Public Sub TestColumnChooserDrops()
        Const db As String = "NICOLUMNS"
        PrepareDb(db)
        SetOptions()
        Dim items As GridEX = Nothing, before As String = Nothing, after As String = Nothing, shown As String = Nothing
        Dim lists As Func(Of Form, String) = Function(f) String.Join(",", UiScript.Ctl(Of ListBox)(f, "lbVisible").Items.Cast(Of String)()) & "|" &
                                                          String.Join(",", UiScript.Ctl(Of ListBox)(f, "lbAvail").Items.Cast(Of String)())
        Dim script As New UiScript
        script.OnForm(Of CreateItemsFrm)(Sub(f)
                                             items = Grid(f, "GridItems")
                                             CType(Member(f, "miHideUnhide"), ToolStripMenuItem).PerformClick()
                                         End Sub) _
            .OnForm(Of ShowFieldsFrm)(Sub(f)
                                          Dim visible As ListBox = UiScript.Ctl(Of ListBox)(f, "lbVisible")
                                          visible.SelectedIndex = visible.Items.IndexOf("Cost")
                                          before = lists(f)
                                          Drop(UiScript.Ctl(Of ListBox)(f, "lbAvail"), items.RootTable.Columns("Weight"))
                                          after = lists(f)
                                          For n As Integer = visible.Items.Count To 1 Step -1
                                              visible.SelectedIndex = 0
                                              Click(f, "btnRemove")
                                          Next
                                          Click(f, "btnOk")
                                      End Sub) _
            .OnForm(Of CreateItemsFrm)(Sub(f) CType(Member(f, "miHideUnhide"), ToolStripMenuItem).PerformClick()) _
            .OnForm(Of ShowFieldsFrm)(Sub(f)
                                          Drop(UiScript.Ctl(Of ListBox)(f, "lbVisible"), items.RootTable.Columns("Cost"))
                                          shown = String.Join(",", UiScript.Ctl(Of ListBox)(f, "lbVisible").Items.Cast(Of String)())
                                          Click(f, "btnCancel")
                                      End Sub)
        RunWizard(db, ThenExit(script))
        AreEqual(before, after, "both lists after the drop on the available list")
        AreEqual("Cost", shown, "the column dropped on the empty visible list")
    End Sub

    ''' <summary>The grid exports to an Excel XML spreadsheet chosen in a save dialog.</summary>
    Public Sub TestExportToExcel()
        Const db As String = "NIEXPORT"
        PrepareDb(db)
        SetOptions()
        Stage(db, "NI-X1", "Butter", 2D)
        Stage(db, "NI-X2", "Cheese", 4D)
        Dim target As String = Path.Combine(Path.GetTempPath(), "ni-export" & DateTime.Now.Ticks & ".xml")
        Dim script As New UiScript
        script.OnForm(Of CreateItemsFrm)(Sub(f)
                                             Click(f, "btnNext")
                                             CType(Member(f, "miExportToExcel"), ToolStripMenuItem).PerformClick()
                                         End Sub) _
            .ChooseFile(target)
        RunWizard(db, ThenExit(script))
        Dim text As String = File.ReadAllText(target)
        File.Delete(target)
        Check(text.Contains("progid=""Excel.Sheet""") AndAlso text.Contains("Items"), "an Excel spreadsheet named Items")
        Check(text.Contains("NI-X1") AndAlso text.Contains("Cheese"), "the rows")
    End Sub

    ''' <summary>
    ''' The status bar shows the computer and the server and database; About opens the splash,
    ''' which a click closes; Options shows the settings and saves them on OK; the next Validate
    ''' follows them (a zero price allowed), and so does the next run (no welcome page).
    ''' </summary>
    Public Sub TestStatusAboutAndOptions()
        Const db As String = "NIOPTIONS"
        PrepareDb(db)
        SetOptions()
        Stage(db, "NI-O1", "Giveaway pen", 0D)
        Dim panels As String = Nothing, about As String = Nothing, shownBlock As Boolean, firstTab As String = Nothing, status As String = Nothing
        Dim script As New UiScript
        script.OnForm(Of CreateItemsFrm)(Sub(f)
                                             Dim bar As Janus.Windows.UI.StatusBar.UIStatusBar = UiScript.Ctl(Of Janus.Windows.UI.StatusBar.UIStatusBar)(f, "sBar")
                                             panels = bar.Panels("cComputer").Text.Trim() & "|" & bar.Panels("cServerDatabase").Text.Trim()
                                             Mouse(bar, "OnMouseClick", bar.Width - 6, bar.Height \ 2)
                                         End Sub) _
            .OnForm(Of SplashFrm)(Sub(f)
                                      about = UiScript.Ctl(Of Label)(f, "Version").Text
                                      GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(UiScript.Ctl(Of Control)(f, "MainLayoutPanel"), New Object() {EventArgs.Empty})
                                  End Sub) _
            .OnForm(Of CreateItemsFrm)(Sub(f) Click(f, "btnConfig")) _
            .OnForm(Of ConfigFrm)(Sub(f)
                                      Dim v As bcVarsCls = CType(UiScript.Ctl(Of PropertyGrid)(f, "pgOptions").SelectedObject, bcVarsCls)
                                      shownBlock = v.BlockItemWithZeroPrice
                                      v.BlockItemWithZeroPrice = False
                                      v.DisplayTabWelcome = False
                                      Click(f, "btnOK")
                                  End Sub) _
            .OnForm(Of CreateItemsFrm)(Sub(f)
                                           Click(f, "btnNext")
                                           Click(f, "btnValidate")
                                           status = Convert.ToString(Grid(f, "GridItems").GetDataRows()(0).Cells("ItemStatus").Value)
                                       End Sub)
        RunWizard(db, ThenExit(script))
        script = New UiScript
        script.OnForm(Of CreateItemsFrm)(Sub(f) firstTab = CType(UiScript.Ctl(Of Control)(f, "tabWizard"), Janus.Windows.UI.Tab.UITab).SelectedTab.Key)
        RunWizard(db, ThenExit(script))
        AreEqual(ThisComputer & "|" & TestDb.Server & " - " & db, panels, "status bar")
        AreEqual("Version " & Host.GetName().Version.ToString(), about, "about")
        Check(shownBlock, "Options shows the saved settings")
        AreEqual("Items", firstTab, "no welcome page")
        AreEqual("0", status, "a zero price allowed at once")
    End Sub

    ''' <summary>
    ''' Errors in the form's steps are reported through ErrorMod with the step's name, and the form
    ''' goes on when the event log cannot be written.
    ''' </summary>
    Public Sub TestErrorsReported()
        SetOptions()
        Dim script As New UiScript
        script.Answer("(Method: ValidateItems)", DialogResult.OK) _
            .Answer("(Method: RefreshGrid)", DialogResult.OK)
        Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", "local:/dev/null/eventlog")
        Try
            RunWizard("NIERRORS", ThenExit(script))
        Finally
            Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", Nothing)
        End Try
        Check(script.Messages.Any(Function(m) m.Contains("bcNiValidate")), "the server's error: " & String.Join(" / ", script.Messages))
    End Sub
End Module
