' Part of the SQL Server stand-in: one connection's T-SQL interpreter over SQLite (stands in for SQL Server's engine).
Imports System.Text
Imports System.Xml.Linq
Imports System.Xml.XPath
Imports Microsoft.Data.Sqlite

' A parsed statement: S simple (tokens in T), B block (L), I if (T condition, A then, B else), W while (T, A).
Public Class Stmt
    Public Kind As Char
    Public T As List(Of Tok)
    Public A As Stmt
    Public B As Stmt
    Public L As List(Of Stmt)
End Class

Public Class SVar
    Public Type As SqlType
    Public Value As Object = DBNull.Value
End Class

' Variables of a batch or procedure call, and the temp tables a procedure made.
Public Class Scope
    Public ReadOnly Vars As New Dictionary(Of String, SVar)(StringComparer.OrdinalIgnoreCase)
    Public ReturnValue As Integer
    Public ReadOnly Temps As New List(Of String)
End Class

Public Class Result
    Public Names As String()
    Public Types As SqlType()
    Public ReadOnly Rows As New List(Of Object())
End Class

Public Enum Flow
    Normal
    Ret
    Brk
    Cont
End Enum

Partial Public Class Session
    Implements IDisposable

    Private Conn As SqliteConnection
    Public ReadOnly Out As IResults
    Public Depth As Integer
    Public PendingBulk As String
    Private ReadOnly FilePath As String
    Private ReadOnly DbName As String
    Private NoCount, FmtOnly As Boolean
    Private TranCount, LastError As Integer
    Private RowCount As Long
    Private Src As String = ""
    Private ReadOnly Docs As New Dictionary(Of Integer, XDocument)
    Private Seq As Integer

    Public Sub New(path As String, db As String, out As IResults)
        FilePath = path : DbName = db : Me.Out = out
        Open()
    End Sub

    Private Sub Open()
        Conn = New SqliteConnection("Data Source=" & FilePath & ";Pooling=False;Default Timeout=120")
        Conn.Open()
        Using c = Conn.CreateCommand()
            c.CommandText = "PRAGMA journal_mode=WAL"
            c.ExecuteScalar()
        End Using
        RegisterFunctions()
        Exec("PRAGMA busy_timeout=120000")
        Exec("CREATE TABLE IF NOT EXISTS __procs (name TEXT PRIMARY KEY COLLATE NOCASE, definition TEXT)")
        Const userObjects = "FROM main.sqlite_master WHERE type IN ('table','view') AND name NOT LIKE 'sqlite!_%' ESCAPE '!' AND name <> '__procs'"
        ' The sysobjects view here lists only user tables (U), views (V) and procedures from
        ' __procs (P), with ids computed by objid. SQL Server also lists system objects,
        ' constraints, functions and triggers, and assigns ids independently.
        Exec("CREATE TEMP VIEW sysobjects AS SELECT name COLLATE NOCASE AS name, objid(name, xtype) AS id, xtype, xtype AS type FROM " &
             "(SELECT name, CASE type WHEN 'table' THEN 'U' ELSE 'V' END AS xtype " & userObjects & " UNION ALL SELECT name, 'P' FROM main.__procs)")
        Exec("CREATE TEMP VIEW __objects AS SELECT name, id, xtype FROM sysobjects UNION ALL " &
             "SELECT name COLLATE NOCASE, objid(name, 'U'), 'U' FROM temp.sqlite_master WHERE type = 'table' AND name LIKE '#%'")
        ' TABLE_SCHEMA is always 'dbo' and TABLE_CATALOG is always the session's database name
        ' here, while SQL Server reports each object's real schema.
        Exec("CREATE TEMP VIEW information_schema_tables AS SELECT '" & DbName & "' AS TABLE_CATALOG, 'dbo' AS TABLE_SCHEMA, name COLLATE NOCASE AS TABLE_NAME, " &
             "CASE type WHEN 'table' THEN 'BASE TABLE' ELSE 'VIEW' END AS TABLE_TYPE " & userObjects)
        Exec("CREATE TEMP VIEW information_schema_columns AS SELECT '" & DbName & "' AS TABLE_CATALOG, 'dbo' AS TABLE_SCHEMA, m.name COLLATE NOCASE AS TABLE_NAME, " &
             "p.name COLLATE NOCASE AS COLUMN_NAME, p.cid + 1 AS ORDINAL_POSITION, p.dflt_value AS COLUMN_DEFAULT, " &
             "CASE p.""notnull"" WHEN 1 THEN 'NO' ELSE 'YES' END AS IS_NULLABLE, tsql_typename(p.type) AS DATA_TYPE " &
             "FROM main.sqlite_master m JOIN pragma_table_info(m.name) p WHERE m.type = 'table' AND m.name NOT LIKE 'sqlite!_%' ESCAPE '!' AND m.name <> '__procs'")
    End Sub

    Public Sub Reset()
        Conn.Dispose()
        TranCount = 0 : NoCount = False : FmtOnly = False : Docs.Clear() : PendingBulk = Nothing
        Open()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Conn.Dispose()
    End Sub

    Public Shared Function Q(name As String) As String
        Return """" & name.Replace("""", """""") & """"
    End Function

    ' The object name in [db.][schema.]name, [dbo].[x], 'tempdb..#x' and the like.
    Public Shared Function NormName(s As String) As String
        If s Is Nothing Then Return Nothing
        Dim ts = Tokenize(s.Trim())
        Dim i = 0
        Return If(ts.Count = 0, "", ReadObjName(ts, i))
    End Function

    Private Shared Function ObjId(name As String, xtype As String) As Long
        Dim h As UInteger = 2166136261UI
        For Each c In name.ToLowerInvariant()
            h = CUInt(((CULng(h Xor AscW(c)) * 16777619UL) And &HFFFFFFFFUL))
        Next
        ' In SQL Server, object ids are assigned independently of the name. Here an id is the low
        ' 24 bits of an FNV-1a hash of the lowercased name, shifted left 3, with the type code in
        ' the low 3 bits (U=1, P=2, V=3, any other 0). So the same name and type always give the
        ' same id, and tsql_objectproperty can read the type back from id And 7.
        Return ((CLng(h) And &HFFFFFFL) << 3) Or CLng("UPV".IndexOf(xtype.Trim()) + 1)
    End Function

    Private Sub RegisterFunctions()
        Dim nul = Function(v As Object) v Is Nothing OrElse v Is DBNull.Value
        Conn.CreateFunction(Of Object, Object)("objname", Function(s) If(nul(s), Nothing, NormName(CStr(s))), True)
        Conn.CreateFunction(Of String, String, Long)("objid", Function(n, x) ObjId(n, x), True)
        Conn.CreateFunction(Of Object, Object, Object)("tsql_objectproperty",
            Function(id, p)
                If nul(id) OrElse nul(p) Then Return Nothing
                Dim code = CLng(id) And 7
                Select Case CStr(p).ToLowerInvariant()
                    Case "isusertable", "istable" : Return If(code = 1, 1L, 0L)
                    Case "isprocedure" : Return If(code = 2, 1L, 0L)
                    Case "isview" : Return If(code = 3, 1L, 0L)
                    ' Any property other than these table, procedure and view tests gives NULL
                    ' here, where SQL Server's OBJECTPROPERTY answers many more.
                    Case Else : Return Nothing
                End Select
            End Function, True)
        Conn.CreateFunction(Of Object, Object)("tsql_len", Function(s) If(nul(s), Nothing, CObj(CLng(SqlType.Text(s).TrimEnd(" "c).Length))), True)
        Conn.CreateFunction(Of Object, Object, Object)("tsql_left", Function(s, n) If(nul(s) OrElse nul(n), Nothing, CObj(Left(SqlType.Text(s), CInt(n)))), True)
        Conn.CreateFunction(Of Object, Object, Object)("tsql_right", Function(s, n) If(nul(s) OrElse nul(n), Nothing, CObj(Right(SqlType.Text(s), CInt(n)))), True)
        Dim charIndex = Function(a As Object, b As Object, start As Long) As Object
                            If nul(a) OrElse nul(b) Then Return Nothing
                            Dim hay = SqlType.Text(b)
                            Dim st = CInt(Math.Max(0, start - 1))
                            If st > hay.Length Then Return 0L
                            Return CLng(hay.IndexOf(SqlType.Text(a), st, StringComparison.OrdinalIgnoreCase) + 1)
                        End Function
        Conn.CreateFunction(Of Object, Object, Object)("tsql_charindex", Function(a, b) charIndex(a, b, 1), True)
        Conn.CreateFunction(Of Object, Object, Long, Object)("tsql_charindex", Function(a, b, s) charIndex(a, b, s), True)
        Conn.CreateFunction(Of String)("tsql_newid", Function() Guid.NewGuid().ToString().ToUpperInvariant(), False)
        Conn.CreateFunction(Of Object, Object)("tsql_date", Function(v) If(nul(v), Nothing, SqlType.Make("datetime").Coerce(v)), True)
        Conn.CreateFunction(Of String, String)("tsql_typename", Function(d) If(d Is Nothing, Nothing, d.Split("_"c)(0)), True)
    End Sub

    ' ---- running SQLite ----

    Private Function MakeCmd(text As String, used As IEnumerable(Of String), sc As Scope) As SqliteCommand
        Dim c = Conn.CreateCommand()
        c.CommandText = text
        If used IsNot Nothing Then
            For Each n In used
                Dim v As SVar = Nothing
                If sc Is Nothing OrElse Not sc.Vars.TryGetValue(n, v) Then Throw New SqlError(137, "Must declare the scalar variable ""@" & n & """.", 15)
                c.Parameters.AddWithValue("@" & n, v.Value)
            Next
        End If
        Return c
    End Function

    Private Function Exec(text As String, Optional used As IEnumerable(Of String) = Nothing, Optional sc As Scope = Nothing) As Integer
        Using c = MakeCmd(text, used, sc)
            Return c.ExecuteNonQuery()
        End Using
    End Function

    Private Function RunQuery(text As String, used As IEnumerable(Of String), sc As Scope) As Result
        Dim res As New Result
        Using c = MakeCmd(text, used, sc), r = c.ExecuteReader()
            Dim n = r.FieldCount
            res.Names = Enumerable.Range(0, n).Select(Function(i) ColName(r.GetName(i))).ToArray()
            Dim decl = Enumerable.Range(0, n).Select(Function(i) r.GetDataTypeName(i)).ToArray()
            res.Types = decl.Select(AddressOf SqlType.FromDecl).ToArray()
            While r.Read()
                Dim vals(n - 1) As Object
                r.GetValues(vals)
                res.Rows.Add(vals)
            End While
            ' With no rows SQLite names a type only for a declared column: INTEGER is then an identity column.
            If res.Rows.Count = 0 Then
                For i = 0 To n - 1
                    If decl(i) = "INTEGER" Then res.Types(i) = SqlType.Make("int")
                Next
            End If
        End Using
        Return res
    End Function

    ' SQL Server gives no name to an expression column without an alias.
    Private Shared Function ColName(n As String) As String
        ' An alias that holds a space or another character outside this pattern, such as [my col],
        ' also gets an empty name here, while SQL Server keeps the alias as written.
        Return If(System.Text.RegularExpressions.Regex.IsMatch(n, "^[\p{L}_#$@][\p{L}\p{N}_#$@]*$"), n, "")
    End Function

    Private Function Scalar(text As String, ParamArray args() As Object) As Object
        Using c = Conn.CreateCommand()
            c.CommandText = text
            For i = 0 To args.Length - 1 : c.Parameters.AddWithValue("@p" & i, args(i)) : Next
            Dim v = c.ExecuteScalar()
            Return If(v, DBNull.Value)
        End Using
    End Function

    Private Function Eval(ts As List(Of Tok), sc As Scope) As Object
        If ts.Count = 1 AndAlso ts(0).K = TK.Var Then Return GetVar(sc, ts(0).T).Value
        If ts.Count = 1 AndAlso ts(0).K = TK.Str Then Return ts(0).T
        Dim used As New HashSet(Of String)
        Dim r = RunQuery("SELECT " & Sql(ts, sc, used), used, sc)
        Return If(r.Rows.Count = 0, DBNull.Value, r.Rows(0)(0))
    End Function

    Private Function Cond(ts As List(Of Tok), sc As Scope) As Boolean
        Dim used As New HashSet(Of String)
        Dim r = RunQuery("SELECT CASE WHEN (" & Sql(ts, sc, used) & ") THEN 1 ELSE 0 END", used, sc)
        Return CLng(r.Rows(0)(0)) = 1
    End Function

    Private Shared Function GetVar(sc As Scope, name As String) As SVar
        Dim v As SVar = Nothing
        If Not sc.Vars.TryGetValue(name, v) Then Throw New SqlError(137, "Must declare the scalar variable ""@" & name & """.", 15)
        Return v
    End Function

    Private Shared Sub SetVar(sc As Scope, name As String, value As Object)
        Dim v = GetVar(sc, name)
        v.Value = v.Type.Coerce(value)
    End Sub

    ' ---- entry points ----

    Private Sub Fail(e As Exception)
        Out.Message(MapError(e), False)
        ' Any error rolls back an open transaction here. SQL Server leaves the transaction open
        ' after most statement errors unless XACT_ABORT is on.
        If TranCount > 0 Then
            TranCount = 0
            Try
                Exec("ROLLBACK")
            Catch ex As SqliteException
            End Try
        End If
    End Sub

    Private Shared Function MapError(e As Exception) As SqlError
        If TypeOf e Is SqlError Then Return CType(e, SqlError)
        If Not TypeOf e Is SqliteException Then Return New SqlError(50000, e.Message)
        Dim m = CType(e, SqliteException).Message
        Dim mm = System.Text.RegularExpressions.Regex.Match(m, "^SQLite Error \d+: '(.*)'\.?$", System.Text.RegularExpressions.RegexOptions.Singleline)
        If mm.Success Then m = mm.Groups(1).Value
        Dim rx = Function(p As String) System.Text.RegularExpressions.Regex.Match(m, p)
        Dim g = rx("^no such table: (?:\w+\.)?(.+)$")
        If g.Success Then Return New SqlError(208, "Invalid object name '" & g.Groups(1).Value & "'.")
        g = rx("^no such column: (?:.+\.)?(.+)$")
        If g.Success Then Return New SqlError(207, "Invalid column name '" & g.Groups(1).Value & "'.")
        g = rx("^table ""?([^""]+)""? already exists$")
        If g.Success Then Return New SqlError(2714, "There is already an object named '" & g.Groups(1).Value & "' in the database.")
        g = rx("^NOT NULL constraint failed: (.+)\.(.+)$")
        If g.Success Then Return New SqlError(515, "Cannot insert the value NULL into column '" & g.Groups(2).Value & "', table '" & g.Groups(1).Value & "'; column does not allow nulls. INSERT fails.")
        g = rx("^UNIQUE constraint failed: (.+?)\.")
        ' Every UNIQUE failure becomes error 2627 here, naming the table where SQL Server names
        ' the constraint. SQL Server reports a duplicate in a unique index as error 2601 instead.
        If g.Success Then Return New SqlError(2627, "Violation of PRIMARY KEY or UNIQUE KEY constraint. Cannot insert duplicate key in object 'dbo." & g.Groups(1).Value & "'.", 14)
        g = rx("^near ""(.*)"": syntax error$")
        If g.Success Then Return New SqlError(102, "Incorrect syntax near '" & g.Groups(1).Value & "'.", 15)
        Return New SqlError(50000, m)
    End Function

    ' A SQL batch (Depth 0).
    Public Sub RunBatch(text As String)
        Try
            RunText(text, New Scope)
        Catch e As Exception
            Fail(e)
        End Try
    End Sub

    Private Function RunText(text As String, sc As Scope) As Flow
        Dim saved = Src
        Src = text
        Try
            Dim ts = Tokenize(text)
            Dim i = 0
            Return RunList(ParseList(ts, i, False), sc)
        Finally
            Src = saved
        End Try
    End Function

    ' sp_executesql: text with parameters; output parameters get their values back.
    Public Function ExecSql(text As String, args As List(Of Arg)) As Boolean
        Dim sc As New Scope
        Try
            For Each a In args
                sc.Vars(a.Name) = New SVar With {.Type = a.Type, .Value = a.Type.Coerce(a.Value)}
            Next
            Depth += 1
            Dim savedNoCount = NoCount
            RunText(text, sc)
            NoCount = savedNoCount
            For Each a In args
                If a.IsOut Then a.Value = sc.Vars(a.Name).Value
            Next
            Return True
        Catch e As Exception
            Fail(e)
            Return False
        Finally
            Depth -= 1
        End Try
    End Function

    ' A stored procedure called by name (RPC). Returns its return status, or Nothing after an error.
    Public Function CallProc(name As String, args As List(Of Arg)) As Integer?
        Try
            Return Invoke(NormName(name), args)
        Catch e As Exception
            Fail(e)
            Return Nothing
        End Try
    End Function

    Public Sub BeginTran()
        If TranCount = 0 Then Exec("BEGIN IMMEDIATE")
        TranCount += 1
    End Sub

    Public Sub CommitTran()
        If TranCount = 0 Then Throw New SqlError(3902, "The COMMIT TRANSACTION request has no corresponding BEGIN TRANSACTION.")
        TranCount -= 1
        If TranCount = 0 Then Exec("COMMIT")
    End Sub

    Public Sub RollbackTran()
        If TranCount = 0 Then Throw New SqlError(3903, "The ROLLBACK TRANSACTION request has no corresponding BEGIN TRANSACTION.")
        TranCount = 0
        Exec("ROLLBACK")
    End Sub

    ' The rows of a BULK LOAD, into the table named by the preceding INSERT BULK. NULLs leave column defaults.
    Public Function BulkInsert(names As List(Of String), rows As List(Of Object())) As Long
        If PendingBulk Is Nothing Then Throw New SqlError(4804, "Bulk load data was not preceded by INSERT BULK.")
        Try
            InsertRows(PendingBulk, names, rows, True)
        Catch e As Exception
            Throw MapError(e)
        End Try
        Return rows.Count
    End Function

    ' ---- parsing ----

    Private Shared ReadOnly Starts As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        "SELECT", "INSERT", "UPDATE", "DELETE", "CREATE", "ALTER", "DROP", "TRUNCATE", "DECLARE", "SET", "IF", "ELSE", "WHILE",
        "BEGIN", "END", "RETURN", "EXEC", "EXECUTE", "PRINT", "RAISERROR", "COMMIT", "ROLLBACK", "SAVE", "USE", "BREAK",
        "CONTINUE", "GO", "GRANT", "DENY", "REVOKE"}

    Private Function ParseList(ts As List(Of Tok), ByRef i As Integer, block As Boolean) As List(Of Stmt)
        Dim r As New List(Of Stmt)
        Do
            While i < ts.Count AndAlso ts(i).IsSym(";") : i += 1 : End While
            If i >= ts.Count Then
                If block Then Throw New SqlError(102, "Incorrect syntax near the end of the batch: BEGIN without END.", 15)
                Return r
            End If
            If ts(i).Iss("END") Then
                If Not block Then Throw New SqlError(156, "Incorrect syntax near the keyword 'END'.", 15)
                i += 1
                Return r
            End If
            r.Add(ParseOne(ts, i))
        Loop
    End Function

    Private Function ParseOne(ts As List(Of Tok), ByRef i As Integer) As Stmt
        While i < ts.Count AndAlso ts(i).IsSym(";") : i += 1 : End While
        If i >= ts.Count Then Throw New SqlError(102, "Incorrect syntax near the end of the batch.", 15)
        Dim t = ts(i)
        Dim at = i
        Dim nx = Function(k As Integer) If(at + k < ts.Count, ts(at + k), New Tok(TK.Sym, "", 0))
        If t.Iss("BEGIN") AndAlso Not nx(1).Iss("TRAN", "TRANSACTION", "DISTRIBUTED") Then
            i += 1
            Return New Stmt With {.Kind = "B"c, .L = ParseList(ts, i, True)}
        End If
        If t.Iss("IF", "WHILE") Then
            i += 1
            Dim s As New Stmt With {.Kind = If(t.Iss("IF"), "I"c, "W"c), .T = Collect(ts, i, False)}
            s.A = ParseOne(ts, i)
            If s.Kind = "I"c Then
                Dim j = i
                While j < ts.Count AndAlso ts(j).IsSym(";") : j += 1 : End While
                If j < ts.Count AndAlso ts(j).Iss("ELSE") Then
                    i = j + 1
                    s.B = ParseOne(ts, i)
                End If
            End If
            Return s
        End If
        If t.Iss("CREATE", "ALTER") AndAlso (nx(1).Iss("PROC", "PROCEDURE", "VIEW", "FUNCTION", "TRIGGER") OrElse (nx(1).Iss("OR") AndAlso nx(3).Iss("PROC", "PROCEDURE", "VIEW"))) Then
            Dim s As New Stmt With {.Kind = "S"c, .T = ts.GetRange(i, ts.Count - i)}
            i = ts.Count
            Return s
        End If
        Return New Stmt With {.Kind = "S"c, .T = Collect(ts, i, True)}
    End Function

    ' The tokens of one statement (or an IF/WHILE condition): up to a ';' or the next statement keyword outside parentheses and CASE.
    Private Function Collect(ts As List(Of Tok), ByRef i As Integer, isStmt As Boolean) As List(Of Tok)
        Dim start = i, depth = 0, cases = 0
        Dim first = If(isStmt, ts(i), New Tok(TK.Sym, "", 0))
        Dim sawSet = False, sawSelect = False, sawValues = False
        If isStmt Then i += 1
        While i < ts.Count
            Dim t = ts(i)
            If t.IsSym("(") Then
                depth += 1
            ElseIf t.IsSym(")") Then
                depth -= 1
            ElseIf depth = 0 Then
                If t.IsSym(";") Then Exit While
                If t.Iss("CASE") Then
                    cases += 1
                ElseIf t.Iss("END") AndAlso cases > 0 Then
                    cases -= 1
                ElseIf t.Iss("VALUES") Then
                    sawValues = True
                ElseIf cases = 0 AndAlso t.K = TK.Word AndAlso Starts.Contains(t.T) Then
                    Dim prev = ts(i - 1)
                    Dim cont = False
                    If first.Iss("GRANT", "DENY", "REVOKE") AndAlso Not t.Iss("GO") Then
                        cont = True
                    ElseIf t.Iss("SELECT") Then
                        cont = prev.Iss("UNION", "ALL", "EXCEPT", "INTERSECT") OrElse (first.Iss("INSERT") AndAlso Not sawSelect AndAlso Not sawValues)
                        sawSelect = True
                    ElseIf t.Iss("SET") Then
                        cont = first.Iss("UPDATE") AndAlso Not sawSet
                        sawSet = True
                    ElseIf t.Iss("IF") Then
                        cont = prev.Iss("TABLE", "PROCEDURE", "PROC", "VIEW", "INDEX")
                    End If
                    If Not cont Then Exit While
                End If
            End If
            i += 1
        End While
        Dim r = ts.GetRange(start, i - start)
        If i < ts.Count AndAlso ts(i).IsSym(";") Then i += 1
        If r.Count = 0 Then Throw New SqlError(102, "Incorrect syntax near '" & If(i < ts.Count, ts(i).T, "end of batch") & "'.", 15)
        Return r
    End Function

    ' Reads [db.][schema.]name (also ..name) at i and returns the last part.
    Public Shared Function ReadObjName(ts As List(Of Tok), ByRef i As Integer) As String
        Dim name As String = Nothing
        While i < ts.Count
            If ts(i).IsSym(".") Then
                i += 1
            ElseIf ts(i).IsName AndAlso (name Is Nothing OrElse ts(i - 1).IsSym(".")) Then
                name = ts(i).T : i += 1
            Else
                Exit While
            End If
        End While
        If name Is Nothing Then Throw New SqlError(102, "Incorrect syntax near '" & If(i < ts.Count, ts(i).T, "end of batch") & "'.", 15)
        Return name
    End Function

    ' Index of the ')' that closes the '(' at i.
    Public Shared Function Match(ts As List(Of Tok), i As Integer) As Integer
        Dim d = 0
        For j = i To ts.Count - 1
            If ts(j).IsSym("(") Then d += 1
            If ts(j).IsSym(")") Then
                d -= 1
                If d = 0 Then Return j
            End If
        Next
        Throw New SqlError(102, "Incorrect syntax: missing ')'.", 15)
    End Function

    ' Splits ts(a..b-1) at commas outside parentheses.
    Public Shared Function SplitTop(ts As List(Of Tok), a As Integer, b As Integer) As List(Of List(Of Tok))
        Dim r As New List(Of List(Of Tok)), cur As New List(Of Tok), d = 0
        For j = a To b - 1
            Dim t = ts(j)
            If t.IsSym("(") Then d += 1
            If t.IsSym(")") Then d -= 1
            If d = 0 AndAlso t.IsSym(",") Then
                r.Add(cur) : cur = New List(Of Tok)
            Else
                cur.Add(t)
            End If
        Next
        If cur.Count > 0 Then r.Add(cur)
        Return r
    End Function

    ' Index of the first keyword w at parenthesis depth 0 in ts(from..), or -1.
    Public Shared Function FindTop(ts As List(Of Tok), from As Integer, ParamArray w() As String) As Integer
        Dim d = 0
        For j = from To ts.Count - 1
            If ts(j).IsSym("(") Then d += 1
            If ts(j).IsSym(")") Then d -= 1
            If d = 0 AndAlso ts(j).Iss(w) Then Return j
        Next
        Return -1
    End Function

    ' ---- executing ----

    Private Function RunList(l As List(Of Stmt), sc As Scope) As Flow
        For Each s In l
            Dim f = ExecStmt(s, sc)
            If f <> Flow.Normal Then Return f
        Next
        Return Flow.Normal
    End Function

    Private Function ExecStmt(s As Stmt, sc As Scope) As Flow
        Select Case s.Kind
            Case "B"c : Return RunList(s.L, sc)
            Case "I"c
                ErrSeen = LastError
                If Cond(s.T, sc) Then Return ExecStmt(s.A, sc)
                If s.B IsNot Nothing Then Return ExecStmt(s.B, sc)
                Return Flow.Normal
            Case "W"c
                While Cond(s.T, sc)
                    Dim f = ExecStmt(s.A, sc)
                    If f = Flow.Brk Then Exit While
                    If f = Flow.Ret Then Return f
                End While
                Return Flow.Normal
            Case Else
                Dim drops As New List(Of String)
                Try
                    Return ExecSimple(If(s.T(0).Iss("SELECT", "INSERT", "UPDATE", "DELETE"), OpenXml(s.T, sc, drops), s.T), sc)
                Finally
                    For Each d In drops : Exec("DROP TABLE IF EXISTS " & Q(d)) : Next
                End Try
        End Select
    End Function

    Private Function ExecSimple(ts As List(Of Tok), sc As Scope) As Flow
        Dim w = ts(0).U
        ErrSeen = LastError
        LastError = 0
        Dim rest = ts.GetRange(1, ts.Count - 1)
        Select Case w
            Case "SELECT" : ExecSelect(ts, sc)
            Case "INSERT", "UPDATE", "DELETE"
                If w = "INSERT" AndAlso ts(1).Iss("BULK") Then
                    Dim i = 2
                    PendingBulk = ReadObjName(ts, i)
                Else
                    ExecDml(ts, sc)
                End If
            Case "CREATE" : ExecCreate(ts, sc)
            Case "ALTER" : ExecAlter(ts, sc)
            Case "DROP" : ExecDrop(ts)
            Case "TRUNCATE"
                Dim i = 2
                Dim n = ReadObjName(ts, i)
                Exec("DELETE FROM " & Q(n))
                If CLng(Scalar("SELECT COUNT(*) FROM " & If(n.StartsWith("#"), "temp", "main") & ".sqlite_master WHERE name = 'sqlite_sequence'")) > 0 Then
                    Exec("DELETE FROM " & If(n.StartsWith("#"), "temp", "main") & ".sqlite_sequence WHERE name = " & "'" & n.Replace("'", "''") & "'")
                End If
            Case "DECLARE" : ExecDeclare(ts, sc)
            Case "SET" : ExecSet(ts, sc)
            Case "EXEC", "EXECUTE" : ExecExec(ts, sc)
            Case "RETURN"
                sc.ReturnValue = If(rest.Count = 0, 0, CInt(SqlType.Make("int").Coerce(Eval(rest, sc))))
                Return Flow.Ret
            Case "BREAK" : Return Flow.Brk
            Case "CONTINUE" : Return Flow.Cont
            Case "PRINT" : Out.Message(New SqlError(0, SqlType.Text(Eval(rest, sc)), 0), True)
            Case "RAISERROR" : ExecRaise(ts, sc)
            Case "BEGIN" : BeginTran()
            Case "COMMIT" : CommitTran()
            Case "ROLLBACK" : RollbackTran()
            ' SAVE TRANSACTION creates no savepoint here, and GRANT, DENY and REVOKE change
            ' nothing; each is accepted and skipped.
            Case "SAVE", "GO", "GRANT", "DENY", "REVOKE"
            Case "USE"
                ' USE cannot switch databases here. Only the session's own database name is
                ' accepted, and any other name raises error 911, where SQL Server would change the
                ' current database.
                If Not NormName(String.Join("", rest.Select(Function(t) t.T))).Equals(DbName, StringComparison.OrdinalIgnoreCase) Then
                    Throw New SqlError(911, "The SQL Server stand-in keeps this connection on database '" & DbName & "'.")
                End If
            Case Else
                Throw New SqlError(102, "Incorrect syntax near '" & ts(0).T & "'.", 15)
        End Select
        Return Flow.Normal
    End Function

    Private Sub ExecDeclare(ts As List(Of Tok), sc As Scope)
        For Each item In SplitTop(ts, 1, ts.Count)
            If item(0).K <> TK.Var Then Throw New SqlError(102, "Incorrect syntax near '" & item(0).T & "'.", 15)
            Dim j = 1
            If item(j).Iss("AS") Then j += 1
            If item(j).Iss("TABLE", "CURSOR") Then Throw New SqlError(50000, "DECLARE ... " & item(j).T & " is not supported by the SQL Server stand-in.")
            Dim v As New SVar With {.Type = SqlType.Parse(item, j)}
            Dim old As SVar = Nothing
            ' Redeclaring a variable here keeps its old value unless the new DECLARE assigns one.
            ' SQL Server rejects a second DECLARE of the same name in a batch with error 134.
            If sc.Vars.TryGetValue(item(0).T, old) Then v.Value = old.Value
            If j < item.Count AndAlso item(j).IsSym("=") Then v.Value = v.Type.Coerce(Eval(item.GetRange(j + 1, item.Count - j - 1), sc))
            sc.Vars(item(0).T) = v
        Next
    End Sub

    Private Sub ExecSet(ts As List(Of Tok), sc As Scope)
        If ts(1).K = TK.Var Then
            Dim expr = ts.GetRange(3, ts.Count - 3)
            ' Only += and -= are rewritten here; for example, SET @n += 2 becomes @n + ( 2 ). SQL
            ' Server's *=, /=, %=, &=, |= and ^= fall through to the syntax error below.
            If ts(2).T = "+=" OrElse ts(2).T = "-=" Then
                expr.Insert(0, New Tok(TK.Sym, "(", 0)) : expr.Add(New Tok(TK.Sym, ")", 0))
                expr.InsertRange(0, {ts(1), New Tok(TK.Sym, ts(2).T.Substring(0, 1), 0)})
            ElseIf Not ts(2).IsSym("=") Then
                Throw New SqlError(102, "Incorrect syntax near '" & ts(2).T & "'.", 15)
            End If
            SetVar(sc, ts(1).T, Eval(expr, sc))
            RowCount = 1
        ElseIf ts(1).Iss("NOCOUNT") Then
            NoCount = ts(2).Iss("ON")
        ElseIf ts(1).Iss("FMTONLY") Then
            FmtOnly = ts(2).Iss("ON")
        End If
    End Sub

    Private Sub ExecRaise(ts As List(Of Tok), sc As Scope)
        Dim i = 1
        If Not ts(i).IsSym("(") Then Throw New SqlError(102, "Incorrect syntax near 'RAISERROR'.", 15)
        ' Options after the closing parenthesis, such as WITH NOWAIT or WITH SETERROR, are ignored
        ' here.
        Dim args = SplitTop(ts, i + 1, Match(ts, i)).Select(Function(a) Eval(a, sc)).ToList()
        ' The first argument is always used as message text here, so RAISERROR(50001, 16, 1)
        ' prints "50001" where SQL Server would look up message 50001. The error number raised is
        ' always 50000.
        Dim msg = SqlType.Text(args(0))
        Dim sev = If(args.Count > 1, CInt(SqlType.Make("int").Coerce(args(1))), 16)
        Dim k = 3
        ' Flags, width and precision in a specifier such as %5d are matched but dropped, and each
        ' argument is inserted as plain text. Substitution begins with the fourth argument, so
        ' RAISERROR('%s=%d', 16, 1, 'a', 7) gives "a=7".
        msg = System.Text.RegularExpressions.Regex.Replace(msg, "%%|%[-+ 0#]*\d*(\.\d+)?(I64)?[sdiuxXo]",
            Function(m)
                If m.Value = "%%" Then Return "%"
                k += 1
                Return If(k - 1 < args.Count, SqlType.Text(args(k - 1)), "(null)")
            End Function)
        Dim e As New SqlError(50000, msg, CByte(Math.Min(25, Math.Max(0, sev)))) With {.State = CByte(If(args.Count > 2, CInt(SqlType.Make("int").Coerce(args(2))) And &HFF, 1))}
        Out.Message(e, sev <= 10)
        If sev > 10 Then LastError = 50000
    End Sub

    ' EXEC [@rc =] name args | EXEC ('dynamic sql')
    Private Sub ExecExec(ts As List(Of Tok), sc As Scope)
        Dim i = 1
        Dim rcVar As String = Nothing
        If ts(i).K = TK.Var AndAlso i + 1 < ts.Count AndAlso ts(i + 1).IsSym("=") Then rcVar = ts(i).T : i += 2
        If ts(i).IsSym("(") Then
            RunText(SqlType.Text(Eval(ts.GetRange(i + 1, Match(ts, i) - i - 1), sc)), New Scope)
            Return
        End If
        Dim name = ReadObjName(ts, i)
        Dim args As New List(Of Arg)
        For Each item In SplitTop(ts, i, ts.Count)
            Dim a As New Arg
            If item.Count > 2 AndAlso item(0).K = TK.Var AndAlso item(1).IsSym("=") Then
                a.Name = item(0).T : item = item.GetRange(2, item.Count - 2)
            End If
            If item.Count > 1 AndAlso item(item.Count - 1).Iss("OUT", "OUTPUT") Then
                a.IsOut = True : item = item.GetRange(0, item.Count - 1)
            End If
            If item(0).K = TK.Var Then a.VarName = item(0).T
            If item.Count = 1 AndAlso item(0).Iss("DEFAULT") Then a.Value = Nothing Else a.Value = Eval(item, sc)
            args.Add(a)
        Next
        Dim rc = 0
        Select Case name.ToLowerInvariant()
            Case "sp_xml_preparedocument"
                Dim doc As XDocument
                Try
                    ' Only the document text is used. The optional third argument of
                    ' sp_xml_preparedocument, which in SQL Server declares namespace prefixes for
                    ' OPENXML paths, is ignored here.
                    doc = XDocument.Parse(SqlType.Text(args(1).Value))
                Catch ex As Exception
                    Throw New SqlError(6602, "The error description is '" & ex.Message & "'.")
                End Try
                Seq += 1
                Docs(Seq) = doc
                SetVar(sc, args(0).VarName, CLng(Seq))
            Case "sp_xml_removedocument"
                Docs.Remove(CInt(SqlType.Make("int").Coerce(args(0).Value)))
            Case "sp_tablecollations_100", "sp_tablecollations_90"
                Dim res = RunQuery("SELECT cid + 1, name, type FROM pragma_table_info('" & NormName(SqlType.Text(args(0).Value)).Replace("'", "''") & "')", Nothing, sc)
                Dim rows = res.Rows.Select(Function(r)
                                               Dim txt = SqlType.FromDecl(CStr(r(2))).K = Kind.Str
                                               ' Every text column is reported here with one fixed
                                               ' collation, while SQL Server reports each column's
                                               ' own collation.
                                               Return New Object() {r(0), r(1), If(txt, CObj(TdsWriter.Collation), DBNull.Value), If(txt, CObj("SQL_Latin1_General_CP1_CI_AS"), DBNull.Value)}
                                           End Function).ToList()
                Out.Rows({"colid", "name", "tds_collation", "collation_name"}, {SqlType.Make("int"), SqlType.Make("nvarchar", 128), SqlType.Make("varbinary", 5), SqlType.Make("nvarchar", 128)}, rows)
                Out.Done(rows.Count, Not NoCount, &HC1)
            Case Else
                rc = Invoke(name, args)
                For Each a In args
                    If a.IsOut AndAlso a.VarName IsNot Nothing Then SetVar(sc, a.VarName, a.Value)
                Next
        End Select
        If rcVar IsNot Nothing Then SetVar(sc, rcVar, CLng(rc))
    End Sub

    ' ---- stored procedures ----

    Private Class PParam
        Public Name As String
        Public Type As SqlType
        Public DefaultToks As List(Of Tok)
    End Class

    ' CREATE PROCEDURE / ALTER PROCEDURE: keeps the text from the name on in __procs.
    Private Sub StoreProc(ts As List(Of Tok), replace As Boolean)
        Dim i = 1
        If ts(i).Iss("OR") Then i += 2 : replace = True
        i += 1
        Dim at = i
        Dim name = ReadObjName(ts, i)
        Dim exists = CLng(Scalar("SELECT COUNT(*) FROM __procs WHERE name = @p0", name)) > 0
        If exists AndAlso Not replace Then Throw New SqlError(2714, "There is already an object named '" & name & "' in the database.")
        Scalar("INSERT OR REPLACE INTO __procs (name, definition) VALUES (@p0, @p1)", name, Src.Substring(ts(at).P))
        Out.Done(0, False, 0)
    End Sub

    Private Function Invoke(name As String, args As List(Of Arg)) As Integer
        Dim def = Scalar("SELECT definition FROM __procs WHERE name = @p0", name)
        If def Is DBNull.Value Then Throw New SqlError(2812, "Could not find stored procedure '" & name & "'.")
        Dim ts = Tokenize(CStr(def))
        Dim i = 0
        ReadObjName(ts, i)
        If ts(i).IsSym("(") Then i += 1
        Dim pars As New List(Of PParam), outs As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        While i < ts.Count AndAlso ts(i).K = TK.Var
            Dim p As New PParam With {.Name = ts(i).T}
            i += 1
            If ts(i).Iss("AS") Then i += 1
            p.Type = SqlType.Parse(ts, i)
            If ts(i).Iss("VARYING") Then i += 1
            If ts(i).IsSym("=") Then
                i += 1
                Dim a = i
                While Not (ts(i).IsSym(",") OrElse ts(i).IsSym(")") OrElse ts(i).Iss("OUT", "OUTPUT", "READONLY", "AS", "WITH")) : i += 1 : End While
                p.DefaultToks = ts.GetRange(a, i - a)
            End If
            While ts(i).Iss("OUT", "OUTPUT", "READONLY")
                If Not ts(i).Iss("READONLY") Then outs.Add(p.Name)
                i += 1
            End While
            pars.Add(p)
            If ts(i).IsSym(",") Then i += 1
        End While
        If ts(i).IsSym(")") Then i += 1
        While Not ts(i).Iss("AS") : i += 1 : End While
        i += 1
        Dim body = ParseList(ts, i, False)

        Dim sc As New Scope
        Dim pos = 0
        Dim given As New Dictionary(Of String, Arg)(StringComparer.OrdinalIgnoreCase)
        For Each a In args
            If a.Name Is Nothing Then
                If pos >= pars.Count Then Throw New SqlError(8144, "Procedure or function " & name & " has too many arguments specified.")
                given(pars(pos).Name) = a : pos += 1
            ElseIf pars.Any(Function(p) p.Name.Equals(a.Name, StringComparison.OrdinalIgnoreCase)) Then
                given(a.Name) = a
            Else
                Throw New SqlError(8145, "@" & a.Name & " is not a parameter for procedure " & name & ".")
            End If
        Next
        For Each p In pars
            Dim v As New SVar With {.Type = p.Type}
            Dim a As Arg = Nothing
            If given.TryGetValue(p.Name, a) AndAlso a.Value IsNot Nothing Then
                v.Value = p.Type.Coerce(a.Value)
            ElseIf p.DefaultToks IsNot Nothing Then
                v.Value = p.Type.Coerce(Eval(p.DefaultToks, sc))
            ElseIf a Is Nothing Then
                Throw New SqlError(201, "Procedure or function '" & name & "' expects parameter '@" & p.Name & "', which was not supplied.")
            End If
            sc.Vars(p.Name) = v
        Next
        Dim saved = Src, savedNoCount = NoCount
        Src = CStr(def)
        Depth += 1
        Try
            RunList(body, sc)
        Finally
            Depth -= 1
            Src = saved : NoCount = savedNoCount ' SET options made in a procedure end with it
            For Each t In sc.Temps : Exec("DROP TABLE IF EXISTS " & Q(t)) : Next
        End Try
        For Each kv In given
            ' If the caller marks a parameter OUTPUT but the procedure did not declare it OUTPUT,
            ' the mark is silently ignored here. SQL Server raises error 8162 for that case.
            If kv.Value.IsOut AndAlso outs.Contains(kv.Key) Then kv.Value.Value = sc.Vars(kv.Key).Value
        Next
        Return sc.ReturnValue
    End Function

    ' ---- OPENXML ----

    ' Replaces OPENXML(@h, 'path', flags) WITH (columns) by a temp table holding its rows.
    Private Function OpenXml(ts As List(Of Tok), sc As Scope, drops As List(Of String)) As List(Of Tok)
        For k = 0 To ts.Count - 2
            If Not (ts(k).Iss("OPENXML") AndAlso ts(k + 1).IsSym("(")) Then Continue For
            Dim e = Match(ts, k + 1)
            Dim a = SplitTop(ts, k + 2, e).Select(Function(x) Eval(x, sc)).ToList()
            Dim h = CInt(SqlType.Make("int").Coerce(a(0)))
            Dim flags = If(a.Count > 2, CInt(SqlType.Make("int").Coerce(a(2))), 0)
            If e + 2 >= ts.Count OrElse Not ts(e + 1).Iss("WITH") Then Throw New SqlError(50000, "OPENXML without a WITH clause is not supported by the SQL Server stand-in.")
            Dim we = Match(ts, e + 2)
            Dim doc As XDocument = Nothing
            If Not Docs.TryGetValue(h, doc) Then Throw New SqlError(6607, "sp_xml_removedocument/OPENXML: The value supplied for parameter number 1 is invalid.")
            Dim cols As New List(Of (Name As String, Type As SqlType, Pattern As String))
            For Each c In SplitTop(ts, e + 3, we)
                Dim j = 1
                Dim t = SqlType.Parse(c, j)
                cols.Add((c(0).T, t, If(j < c.Count AndAlso c(j).K = TK.Str, c(j).T, Nothing)))
            Next
            Seq += 1
            Dim tname = "#openxml" & Seq
            Exec("CREATE TEMP TABLE " & Q(tname) & " (" & String.Join(", ", cols.Select(Function(c) Q(c.Name) & " " & c.Type.Decl())) & ")")
            drops.Add(tname)
            Using ins = Conn.CreateCommand()
                ins.CommandText = "INSERT INTO " & Q(tname) & " VALUES (" & String.Join(",", cols.Select(Function(c, n) "@p" & n)) & ")"
                For Each node In doc.XPathSelectElements(SqlType.Text(a(1)))
                    ins.Parameters.Clear()
                    For n = 0 To cols.Count - 1
                        Dim c = cols(n)
                        Dim v As String = Nothing
                        If c.Pattern IsNot Nothing Then
                            Dim r = node.XPathEvaluate(c.Pattern)
                            Dim o = If(TypeOf r Is IEnumerable(Of Object), CType(r, IEnumerable(Of Object)).FirstOrDefault(), r)
                            v = If(TypeOf o Is XAttribute, CType(o, XAttribute).Value, If(TypeOf o Is XElement, CType(o, XElement).Value, o?.ToString()))
                        Else
                            If (flags And 2) = 0 OrElse (flags And 1) <> 0 Then v = node.Attribute(c.Name)?.Value
                            If v Is Nothing AndAlso (flags And 2) <> 0 Then v = node.Element(c.Name)?.Value
                        End If
                        ins.Parameters.AddWithValue("@p" & n, If(v Is Nothing, DBNull.Value, c.Type.Coerce(v)))
                    Next
                    ins.ExecuteNonQuery()
                Next
            End Using
            Dim nts = ts.GetRange(0, k)
            nts.Add(New Tok(TK.Temp, tname, ts(k).P))
            nts.AddRange(ts.GetRange(we + 1, ts.Count - we - 1))
            Return OpenXml(nts, sc, drops)
        Next
        Return ts
    End Function
End Class

