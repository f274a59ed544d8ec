' Part of the SQL Server stand-in: rewrites T-SQL statements into SQLite SQL (stands in for SQL Server's T-SQL dialect).
Imports System.Text

Partial Public Class Session
    Private Const NowSql = "strftime('%Y-%m-%d %H:%M:%f','now','localtime')"
    Private Shared ReadOnly IC As StringComparer = StringComparer.OrdinalIgnoreCase
    ''' <summary>
    ''' SCOPE_IDENTITY becomes last_insert_rowid. That function gives 0 when the connection has
    ''' inserted no row, and it counts inserts from any scope. SQL Server's SCOPE_IDENTITY gives
    ''' NULL when there was no identity insert in the current scope.
    ''' </summary>
    Private Shared ReadOnly Funcs As New Dictionary(Of String, String)(IC) From {
        {"ISNULL", "ifnull"}, {"SUBSTRING", "substr"}, {"LEN", "tsql_len"}, {"LEFT", "tsql_left"}, {"RIGHT", "tsql_right"},
        {"CHARINDEX", "tsql_charindex"}, {"NEWID", "tsql_newid"}, {"SCOPE_IDENTITY", "last_insert_rowid"}, {"OBJECTPROPERTY", "tsql_objectproperty"}}
    Private Shared ReadOnly Hints As New HashSet(Of String)(IC) From {"NOLOCK", "ROWLOCK", "UPDLOCK", "HOLDLOCK", "READPAST", "TABLOCK", "TABLOCKX", "XLOCK", "PAGLOCK", "READUNCOMMITTED", "READCOMMITTED", "SERIALIZABLE", "NOWAIT"}
    Private Shared ReadOnly ChainStops As New HashSet(Of String)(IC) From {"SELECT", "FROM", "WHERE", "AND", "OR", "NOT", "WHEN", "THEN", "ELSE", "END", "AS", "ON",
        "IS", "IN", "LIKE", "BETWEEN", "SET", "ORDER", "GROUP", "BY", "HAVING", "UNION", "CASE", "RETURN", "IF", "WHILE", "VALUES", "INTO", "TOP", "DISTINCT", "EXISTS",
        "JOIN", "INNER", "LEFT", "RIGHT", "OUTER", "CROSS", "FULL", "DECLARE", "PRINT", "WITH"}
    Private Shared ReadOnly StrFuncs As New HashSet(Of String)(IC) From {"LTRIM", "RTRIM", "UPPER", "LOWER", "SUBSTRING", "LEFT", "RIGHT", "REPLACE", "STR", "CHAR", "NCHAR", "SPACE", "REPLICATE", "NEWID"}
    Private ErrSeen As Integer

    Private Shared Function NewTok(k As TK, t As String) As Tok
        Return New Tok(k, t, 0)
    End Function

    ' T-SQL tokens to SQLite text. Variables become @name parameters and are added to used.
    Public Function Sql(ts As List(Of Tok), sc As Scope, used As HashSet(Of String)) As String
        Dim sb As New StringBuilder
        Dim limits As New List(Of KeyValuePair(Of Integer, String))
        Dim flush = Sub(d As Integer)
                        For n = limits.Count - 1 To 0 Step -1
                            If d < 0 OrElse limits(n).Key = d Then sb.Append("LIMIT ").Append(limits(n).Value).Append(" "c) : limits.RemoveAt(n)
                        Next
                    End Sub
        Dim depth = 0, k = 0
        While k < ts.Count
            Dim t = ts(k)
            Dim nx = If(k + 1 < ts.Count, ts(k + 1), NewTok(TK.Sym, ""))
            Dim n2 = If(k + 2 < ts.Count, ts(k + 2), NewTok(TK.Sym, ""))
            Dim piece = t.T
            Select Case t.K
                Case TK.Word, TK.QName
                    If nx.IsSym(".") Then
                        ' Database qualifiers and the dbo schema are dropped, so every object
                        ' lands in one SQLite namespace. SQL Server keeps separate databases and
                        ' schemas.
                        If t.T.Equals("dbo", StringComparison.OrdinalIgnoreCase) OrElse (n2.IsName AndAlso n2.T.Equals("dbo", StringComparison.OrdinalIgnoreCase)) Then k += 2 : Continue While
                        If n2.IsSym(".") Then k += 3 : Continue While
                        If t.T.Equals("information_schema", StringComparison.OrdinalIgnoreCase) Then
                            sb.Append("information_schema_").Append(n2.T.ToLowerInvariant()).Append(" "c) : k += 3 : Continue While
                        End If
                    End If
                    If t.K = TK.QName Then
                        piece = Q(t.T)
                    ElseIf nx.IsSym("(") AndAlso t.Iss("GETDATE", "SYSDATETIME", "CAST", "CONVERT", "OBJECT_ID") Then
                        Dim e = Match(ts, k + 1)
                        If t.Iss("CAST", "CONVERT") Then
                            piece = CastSql(ts, k, sc, used)
                        ElseIf t.Iss("OBJECT_ID") Then
                            ' Only the first argument of OBJECT_ID is used, so a type filter such
                            ' as 'U' is ignored. SQL Server returns NULL when the object exists
                            ' with a different type.
                            piece = "(SELECT id FROM __objects WHERE name = objname(" & Sql(SplitTop(ts, k + 2, e)(0), sc, used) & "))"
                        Else
                            piece = NowSql
                        End If
                        k = e
                    ElseIf nx.IsSym("(") AndAlso Funcs.ContainsKey(t.T) Then
                        piece = Funcs(t.T)
                    ElseIf t.Iss("CURRENT_TIMESTAMP") Then
                        piece = NowSql
                    ElseIf t.Iss("TOP") Then
                        If nx.IsSym("(") Then
                            Dim e = Match(ts, k + 1)
                            limits.Add(New KeyValuePair(Of Integer, String)(depth, Sql(ts.GetRange(k + 2, e - k - 2), sc, used)))
                            k = e + 1
                        Else
                            limits.Add(New KeyValuePair(Of Integer, String)(depth, Sql(New List(Of Tok) From {nx}, sc, used)))
                            k += 2
                        End If
                        ' SQL Server accepts TOP (n) PERCENT and returns that share of the rows,
                        ' whereas this stub raises an error.
                        If k < ts.Count AndAlso ts(k).Iss("PERCENT") Then Throw New SqlError(50000, "TOP ... PERCENT is not supported by the SQL Server stand-in.")
                        Continue While
                    ElseIf t.Iss("COLLATE") Then
                        ' The collation name is skipped along with COLLATE, so the expression
                        ' keeps the column's SQLite collation. SQL Server applies the named
                        ' collation.
                        k += 2 : Continue While
                    ElseIf t.Iss("WITH") AndAlso nx.IsSym("(") AndAlso Hints.Contains(n2.T) Then
                        ' Table hints in WITH (...) are discarded and take no locks, while SQL
                        ' Server honours them.
                        k = Match(ts, k + 1) + 1 : Continue While
                    End If
                Case TK.Temp : piece = Q(t.T)
                Case TK.Str : piece = "'" & t.T.Replace("'", "''") & "'"
                Case TK.Var
                    piece = "@" & t.T.ToLowerInvariant()
                    used.Add(t.T.ToLowerInvariant())
                Case TK.SysVar : piece = SysVar(t.U)
                Case TK.Sym
                    If t.T = "(" Then
                        If nx.K = TK.Word AndAlso Hints.Contains(nx.T) AndAlso n2.IsSym(")") Then k += 3 : Continue While
                        depth += 1
                    ElseIf t.T = ")" Then
                        flush(depth)
                        depth -= 1
                    ElseIf t.T = "+" AndAlso IsConcat(ts, k, sc) Then
                        piece = "||"
                    End If
            End Select
            sb.Append(piece).Append(" "c)
            k += 1
        End While
        flush(-1)
        Return sb.ToString()
    End Function

    Private Function SysVar(u As String) As String
        Select Case u
            Case "ROWCOUNT" : Return RowCount.ToString()
            ' last_insert_rowid gives 0 when nothing was inserted, where SQL Server's @@IDENTITY
            ' gives NULL.
            Case "IDENTITY" : Return "last_insert_rowid()"
            Case "TRANCOUNT" : Return TranCount.ToString()
            Case "ERROR" : Return ErrSeen.ToString()
            ' This is a fixed number, while SQL Server returns the id of the current session.
            Case "SPID" : Return "51"
            ' This is always -1, whereas SQL Server gives 0 after a successful FETCH.
            Case "FETCH_STATUS" : Return "-1"
            ' SQL Server returns the instance's own name, not the fixed 'localhost'.
            Case "SERVERNAME" : Return "'localhost'"
            Case "VERSION" : Return "'Microsoft SQL Server 2019 (SQL Server stand-in over SQLite)'"
            Case Else : Throw New SqlError(137, "Must declare the scalar variable ""@@" & u & """.", 15)
        End Select
    End Function

    ' CAST(x AS type) and CONVERT(type, x [, style]) at k.
    Private Function CastType(ts As List(Of Tok), k As Integer, ByRef expr As List(Of Tok)) As SqlType
        Dim e = Match(ts, k + 1)
        Dim typeToks As List(Of Tok)
        If ts(k).Iss("CAST") Then
            Dim asAt = -1, d = 0
            For j = k + 2 To e - 1
                If ts(j).IsSym("(") Then d += 1
                If ts(j).IsSym(")") Then d -= 1
                If d = 0 AndAlso ts(j).Iss("AS") Then asAt = j
            Next
            If asAt < 0 Then Throw New SqlError(102, "Incorrect syntax near 'CAST'.", 15)
            expr = ts.GetRange(k + 2, asAt - k - 2)
            typeToks = ts.GetRange(asAt + 1, e - asAt - 1)
        Else
            Dim parts = SplitTop(ts, k + 2, e)
            typeToks = parts(0) : expr = parts(1)
        End If
        Dim i = 0
        Return SqlType.Parse(typeToks, i)
    End Function

    Private Function CastSql(ts As List(Of Tok), k As Integer, sc As Scope, used As HashSet(Of String)) As String
        Dim expr As List(Of Tok) = Nothing
        Dim st = CastType(ts, k, expr)
        Dim inner = Sql(expr, sc, used)
        Select Case st.K
            Case Kind.DateT : Return "tsql_date(" & inner & ")"
            ' A string such as 'true' casts to REAL 0 here, so the bit comes out 0. SQL Server
            ' converts 'TRUE' to bit 1.
            Case Kind.Bit : Return "(CAST(" & inner & " AS REAL) <> 0)"
            Case Kind.Str, Kind.Guid
                Dim r = "CAST(" & inner & " AS TEXT)"
                Return If(st.A1 > 0, "substr(" & r & ", 1, " & st.A1 & ")", r)
            Case Else : Return "CAST(" & inner & " AS " & st.CastName() & ")"
        End Select
    End Function

    ' T-SQL's + joins strings: true when the chain of + around k holds a string literal, string variable or string function.
    Private Function IsConcat(ts As List(Of Tok), k As Integer, sc As Scope) As Boolean
        For Each dirn In {-1, 1}
            Dim d = 0, j = k + dirn
            While j >= 0 AndAlso j < ts.Count
                Dim t = ts(j)
                If t.IsSym(If(dirn < 0, ")", "(")) Then
                    d += 1
                ElseIf t.IsSym(If(dirn < 0, "(", ")")) Then
                    If d = 0 Then Exit While
                    d -= 1
                ElseIf d = 0 Then
                    If t.K = TK.Sym AndAlso t.T <> "+" AndAlso t.T <> "." Then Exit While
                    If t.K = TK.Word AndAlso ChainStops.Contains(t.T) Then Exit While
                    If t.K = TK.Str Then Return True
                    Dim v As SVar = Nothing
                    If t.K = TK.Var AndAlso sc IsNot Nothing AndAlso sc.Vars.TryGetValue(t.T, v) AndAlso v.Type.K = Kind.Str Then Return True
                    If t.K = TK.Word AndAlso j + 1 < ts.Count AndAlso ts(j + 1).IsSym("(") Then
                        If StrFuncs.Contains(t.T) Then Return True
                        If t.Iss("CAST", "CONVERT") AndAlso CastType(ts, j, Nothing).K = Kind.Str Then Return True
                    End If
                End If
                j += dirn
            End While
        Next
        Return False
    End Function

    ' ---- SELECT ----

    Private Shared Function ListStart(ts As List(Of Tok)) As Integer
        Dim first = 1
        If ts(first).Iss("DISTINCT", "ALL") Then first += 1
        If ts(first).Iss("TOP") Then first = If(ts(first + 1).IsSym("("), Match(ts, first + 1) + 1, first + 2)
        Return first
    End Function

    Private Shared Function ListEnd(ts As List(Of Tok), first As Integer) As Integer
        Dim e = FindTop(ts, first, "FROM", "WHERE", "GROUP", "ORDER", "HAVING", "UNION", "INTO")
        Return If(e < 0, ts.Count, e)
    End Function

    Private Shared Function Rebuild(head As List(Of Tok), items As IEnumerable(Of List(Of Tok)), tail As List(Of Tok)) As List(Of Tok)
        Dim r As New List(Of Tok)(head)
        For Each it In items
            If r.Count > head.Count Then r.Add(NewTok(TK.Sym, ","))
            r.AddRange(it)
        Next
        r.AddRange(tail)
        Return r
    End Function

    Private Sub ExecSelect(ts As List(Of Tok), sc As Scope)
        Dim into = FindTop(ts, 1, "INTO")
        If into > 0 Then SelectInto(ts, into, sc) : Return
        Dim first = ListStart(ts)
        Dim used As New HashSet(Of String)
        If first + 1 < ts.Count AndAlso ts(first).K = TK.Var AndAlso ts(first + 1).IsSym("=") Then
            ' SELECT @a = expr, @b = expr FROM ...: each row assigns, the last one stays
            Dim e = ListEnd(ts, first)
            Dim items = SplitTop(ts, first, e)
            Dim q = RunQuery(Sql(Rebuild(ts.GetRange(0, first), items.Select(Function(it) it.GetRange(2, it.Count - 2)), ts.GetRange(e, ts.Count - e)), sc, used), used, sc)
            For Each row In q.Rows
                For n = 0 To items.Count - 1 : SetVar(sc, items(n)(0).T, row(n)) : Next
            Next
            RowCount = q.Rows.Count
            Return
        End If
        Dim text = Sql(ts, sc, used)
        If FmtOnly Then
            Dim m = RunQuery("SELECT * FROM (" & text & ") LIMIT 0", used, sc)
            Out.Rows(m.Names, m.Types, m.Rows)
            Out.Done(0, False, &HC1)
            Return
        End If
        Dim r = RunQuery(text, used, sc)
        ' A selected variable keeps its declared type (SELECT @Total AS Total).
        Dim sel = SplitTop(ts, first, ListEnd(ts, first))
        If sel.Count = r.Types.Length Then
            For n = 0 To sel.Count - 1
                Dim it = sel(n)
                Dim v As SVar = Nothing
                If r.Types(n).K = Kind.Unknown AndAlso it(0).K = TK.Var AndAlso (it.Count = 1 OrElse (it.Count = 2 AndAlso it(1).IsName) OrElse (it.Count = 3 AndAlso it(1).Iss("AS"))) AndAlso
                    sc.Vars.TryGetValue(it(0).T, v) Then r.Types(n) = v.Type
            Next
        End If
        Out.Rows(r.Names, r.Types, r.Rows)
        RowCount = r.Rows.Count
        Out.Done(RowCount, Not NoCount, &HC1)
    End Sub

    ' SELECT ... INTO table: a new table with the column types of the select, IDENTITY(int,1,1) name becoming an identity column.
    Private Sub SelectInto(ts As List(Of Tok), into As Integer, sc As Scope)
        Dim j = into + 1
        Dim name = ReadObjName(ts, j)
        Dim sel = ts.GetRange(0, into)
        sel.AddRange(ts.GetRange(j, ts.Count - j))
        Dim first = ListStart(sel), e = ListEnd(sel, first)
        Dim idName As String = Nothing
        Dim keep As New List(Of List(Of Tok))
        For Each it In SplitTop(sel, first, e)
            If it(0).Iss("IDENTITY") AndAlso it.Count > 1 AndAlso it(1).IsSym("(") Then idName = it(it.Count - 1).T Else keep.Add(it)
        Next
        Dim used As New HashSet(Of String)
        Dim r = RunQuery(Sql(Rebuild(sel.GetRange(0, first), keep, sel.GetRange(e, sel.Count - e)), sc, used), used, sc)
        Dim defs As New List(Of String)
        ' The seed and increment inside IDENTITY(...) are ignored, so the new column counts from 1
        ' by 1. SQL Server uses the given seed and step.
        If idName IsNot Nothing Then defs.Add(Q(idName) & " integer PRIMARY KEY AUTOINCREMENT")
        For n = 0 To r.Names.Length - 1
            If r.Names(n) = "" Then Throw New SqlError(1038, "An object or column name is missing or empty. For SELECT INTO statements, verify each column has a name.", 15)
            Dim st = If(r.Types(n).K = Kind.Unknown, SqlType.Infer(r.Rows, n), r.Types(n))
            defs.Add(Q(r.Names(n)) & " " & st.Decl() & If(st.K = Kind.Str, " COLLATE NOCASE", ""))
        Next
        Dim temp = name.StartsWith("#")
        Exec("CREATE " & If(temp, "TEMP ", "") & "TABLE " & Q(name) & " (" & String.Join(", ", defs) & ")")
        If temp AndAlso Depth > 0 Then sc.Temps.Add(name)
        InsertRows(name, r.Names, r.Rows, False)
        RowCount = r.Rows.Count
        Out.Done(RowCount, Not NoCount, 0)
    End Sub

    Private Sub InsertRows(table As String, names As IList(Of String), rows As List(Of Object()), skipNulls As Boolean)
        Dim own = TranCount = 0
        If own Then Exec("BEGIN IMMEDIATE")
        Try
            For Each row In rows
                Dim idx = Enumerable.Range(0, names.Count).Where(Function(i) Not skipNulls OrElse row(i) IsNot DBNull.Value).ToList()
                Using c = Conn.CreateCommand()
                    c.CommandText = "INSERT INTO " & Q(table) & If(idx.Count = 0, " DEFAULT VALUES",
                        " (" & String.Join(",", idx.Select(Function(i) Q(names(i)))) & ") VALUES (" & String.Join(",", idx.Select(Function(i) "@p" & i)) & ")")
                    For Each i In idx : c.Parameters.AddWithValue("@p" & i, row(i)) : Next
                    c.ExecuteNonQuery()
                End Using
            Next
            If own Then Exec("COMMIT")
        Catch
            If own Then Exec("ROLLBACK")
            Throw
        End Try
    End Sub

    ' ---- INSERT / UPDATE / DELETE ----

    Private Sub ExecDml(ts As List(Of Tok), sc As Scope)
        Dim used As New HashSet(Of String)
        Dim text As String
        Select Case ts(0).U
            Case "INSERT"
                Dim nts As New List(Of Tok)(ts)
                If Not nts(1).Iss("INTO") Then nts.Insert(1, NewTok(TK.Word, "INTO"))
                ' SQL Server inserts the result sets of the executed procedure, whereas this stub
                ' raises an error.
                If FindTop(nts, 2, "EXEC", "EXECUTE") > 0 Then Throw New SqlError(50000, "INSERT ... EXEC is not supported by the SQL Server stand-in.")
                ' Prefixes in the column list (INSERT INTO t (x.c) ...) are ignored, as SQL Server does.
                Dim k = 2
                ReadObjName(nts, k)
                If k + 1 < nts.Count AndAlso nts(k).IsSym("(") AndAlso Not nts(k + 1).Iss("SELECT") Then
                    Dim e = Match(nts, k), j = k + 1
                    While j < e
                        If nts(j).IsName AndAlso nts(j + 1).IsSym(".") Then nts.RemoveRange(j, 2) : e -= 2 Else j += 1
                    End While
                End If
                text = Sql(nts, sc, used)
            Case "DELETE" : text = DeleteSql(ts, sc, used)
            Case Else : text = UpdateSql(ts, sc, used)
        End Select
        If FmtOnly Then Return
        RowCount = Exec(text, used, sc)
        Out.Done(RowCount, Not NoCount, If(ts(0).Iss("INSERT"), &HC3, If(ts(0).Iss("DELETE"), &HC4, &HC5)))
    End Sub

    Private Class FromItem
        Public Join As New List(Of Tok), Src As New List(Of Tok), OnC As New List(Of Tok)
        Public Table As String, [Alias] As String
    End Class

    ' The table sources of a FROM clause ts(a..b-1), each with its join keywords and ON condition.
    Private Shared Function ParseFrom(ts As List(Of Tok), a As Integer, b As Integer) As List(Of FromItem)
        Dim items As New List(Of FromItem), cur As New FromItem, inOn = False, d = 0, j = a
        While j < b
            Dim t = ts(j)
            If d = 0 AndAlso (t.IsSym(",") OrElse t.Iss("INNER", "FULL", "CROSS", "JOIN") OrElse (t.Iss("LEFT", "RIGHT") AndAlso Not ts(j + 1).IsSym("("))) Then
                items.Add(cur) : cur = New FromItem : inOn = False
                While Not (ts(j).Iss("JOIN") OrElse ts(j).IsSym(",")) : cur.Join.Add(ts(j)) : j += 1 : End While
                cur.Join.Add(ts(j)) : j += 1
                Continue While
            End If
            If d = 0 AndAlso t.Iss("ON") Then
                inOn = True
            Else
                If t.IsSym("(") Then d += 1
                If t.IsSym(")") Then d -= 1
                If inOn Then cur.OnC.Add(t) Else cur.Src.Add(t)
            End If
            j += 1
        End While
        items.Add(cur)
        For Each it In items
            If it.Src.Count > 0 AndAlso it.Src(0).IsName Then
                Dim i = 0
                it.Table = ReadObjName(it.Src, i)
                If i < it.Src.Count AndAlso it.Src(it.Src.Count - 1).IsName Then it.Alias = it.Src(it.Src.Count - 1).T
            End If
        Next
        Return items
    End Function

    Private Function FromSql(items As List(Of FromItem), sc As Scope, used As HashSet(Of String)) As String
        Return String.Join(" ", items.Select(Function(it) Sql(it.Join, sc, used) & Sql(it.Src, sc, used) & If(it.OnC.Count > 0, "ON " & Sql(it.OnC, sc, used), "")))
    End Function

    ' UPDATE t SET t.c = x.c FROM t INNER JOIN x ON ... WHERE ...  ->  UPDATE t SET c = x.c FROM x WHERE (...) AND (...)
    Private Function UpdateSql(ts As List(Of Tok), sc As Scope, used As HashSet(Of String)) As String
        Dim i = 1
        Dim target = ReadObjName(ts, i)
        If ts(i).Iss("WITH") Then i = Match(ts, i + 1) + 1
        If Not ts(i).Iss("SET") Then Throw New SqlError(102, "Incorrect syntax near '" & ts(i).T & "'.", 15)
        Dim fromAt = FindTop(ts, i + 1, "FROM")
        Dim whereAt = FindTop(ts, If(fromAt > 0, fromAt, i + 1), "WHERE")
        Dim setEnd = If(fromAt > 0, fromAt, If(whereAt > 0, whereAt, ts.Count))
        Dim assigns As New List(Of String)
        For Each it In SplitTop(ts, i + 1, setEnd)
            While it.Count > 2 AndAlso it(0).IsName AndAlso it(1).IsSym(".") : it = it.GetRange(2, it.Count - 2) : End While
            assigns.Add(Sql(it, sc, used))
        Next
        Dim conds As New List(Of String)
        Dim asAlias = "", from = ""
        If fromAt > 0 Then
            Dim items = ParseFrom(ts, fromAt + 1, If(whereAt > 0, whereAt, ts.Count))
            Dim m = items.FindIndex(Function(f) target.Equals(f.Alias, StringComparison.OrdinalIgnoreCase))
            If m < 0 Then m = items.FindIndex(Function(f) f.Alias Is Nothing AndAlso target.Equals(f.Table, StringComparison.OrdinalIgnoreCase))
            If m >= 0 Then
                If items(m).Alias IsNot Nothing Then asAlias = " AS " & Q(items(m).Alias) : target = items(m).Table
                If items(m).OnC.Count > 0 Then conds.Add(Sql(items(m).OnC, sc, used))
                items.RemoveAt(m)
                If m = 0 AndAlso items.Count > 0 Then
                    If items(0).OnC.Count > 0 Then conds.Add(Sql(items(0).OnC, sc, used))
                    items(0).OnC.Clear() : items(0).Join.Clear()
                End If
            End If
            If items.Count > 0 Then from = " FROM " & FromSql(items, sc, used)
        End If
        If whereAt > 0 Then conds.Add(Sql(ts.GetRange(whereAt + 1, ts.Count - whereAt - 1), sc, used))
        Return "UPDATE " & Q(target) & asAlias & " SET " & String.Join(", ", assigns) & from &
            If(conds.Count > 0, " WHERE " & String.Join(" AND ", conds.Select(Function(c) "(" & c & ")")), "")
    End Function

    ' DELETE [FROM] t WHERE ...  and  DELETE t FROM t JOIN ... WHERE ...
    Private Function DeleteSql(ts As List(Of Tok), sc As Scope, used As HashSet(Of String)) As String
        Dim i = 1
        If ts(i).Iss("FROM") Then i += 1
        Dim name = ReadObjName(ts, i)
        If i < ts.Count AndAlso ts(i).Iss("FROM") Then
            Dim whereAt = FindTop(ts, i, "WHERE")
            Dim items = ParseFrom(ts, i + 1, If(whereAt > 0, whereAt, ts.Count))
            Dim m = items.FirstOrDefault(Function(f) name.Equals(f.Alias, StringComparison.OrdinalIgnoreCase) OrElse name.Equals(f.Table, StringComparison.OrdinalIgnoreCase))
            Dim table = If(m Is Nothing, name, m.Table)
            Return "DELETE FROM " & Q(table) & " WHERE rowid IN (SELECT " & Q(name) & ".rowid " & Sql(ts.GetRange(i, ts.Count - i), sc, used) & ")"
        End If
        Return "DELETE FROM " & Q(name) & " " & Sql(ts.GetRange(i, ts.Count - i), sc, used)
    End Function

    ' ---- DDL ----

    Private Sub ExecCreate(ts As List(Of Tok), sc As Scope)
        Dim w = If(ts(1).Iss("OR"), ts(3), ts(1))
        If w.Iss("PROC", "PROCEDURE") Then
            StoreProc(ts, False)
        ElseIf w.Iss("TABLE") Then
            CreateTable(ts, sc)
        ElseIf w.Iss("UNIQUE", "CLUSTERED", "NONCLUSTERED", "INDEX") Then
            Dim j = 1, uniq = False
            While ts(j).Iss("UNIQUE", "CLUSTERED", "NONCLUSTERED")
                If ts(j).Iss("UNIQUE") Then uniq = True
                j += 1
            End While
            Dim ix = ts(j + 1).T
            j += 3
            Dim tbl = ReadObjName(ts, j)
            Dim e = Match(ts, j)
            Exec("CREATE " & If(uniq, "UNIQUE ", "") & "INDEX " & If(tbl.StartsWith("#"), "temp.", "") & Q(tbl & "_" & ix) & " ON " & Q(tbl) &
                 " (" & Sql(ts.GetRange(j + 1, e - j - 1), sc, New HashSet(Of String)) & ")")
        Else
            ' SQL Server also creates views, functions, triggers and other objects, but this stub
            ' rejects every CREATE except procedures, tables and indexes.
            Throw New SqlError(50000, "CREATE " & w.T & " is not supported by the SQL Server stand-in.")
        End If
    End Sub

    ' The column names inside the parentheses after position k (PRIMARY KEY (a ASC, b)).
    Private Shared Function ColList(d As List(Of Tok), k As Integer) As List(Of String)
        Dim o = k
        While Not d(o).IsSym("(") : o += 1 : End While
        Return d.GetRange(o + 1, Match(d, o) - o - 1).Where(Function(t) t.IsName AndAlso Not t.Iss("ASC", "DESC")).Select(Function(t) t.T).ToList()
    End Function

    Private Sub CreateTable(ts As List(Of Tok), sc As Scope)
        Dim i = 2
        Dim name = ReadObjName(ts, i)
        If Not ts(i).IsSym("(") Then Throw New SqlError(102, "Incorrect syntax near '" & ts(i).T & "'.", 15)
        Dim defs As New List(Of String), extra As New List(Of String)
        Dim idCol As String = Nothing
        Dim pk As List(Of String) = Nothing
        For Each d In SplitTop(ts, i + 1, Match(ts, i))
            Dim k = If(d(0).Iss("CONSTRAINT"), 2, 0)
            If d(k).Iss("PRIMARY") Then
                pk = ColList(d, k)
            ElseIf d(k).Iss("UNIQUE") Then
                extra.Add("UNIQUE (" & String.Join(", ", ColList(d, k).Select(AddressOf Q)) & ")")
            ElseIf Not d(k).Iss("FOREIGN", "CHECK", "INDEX", "DEFAULT") Then
                Dim isId = False
                defs.Add(ColumnDef(d, sc, isId))
                If isId Then idCol = d(0).T
            End If
        Next
        If pk IsNot Nothing AndAlso Not (pk.Count = 1 AndAlso pk(0).Equals(idCol, StringComparison.OrdinalIgnoreCase)) Then
            defs.Add(If(idCol Is Nothing, "PRIMARY KEY", "UNIQUE") & " (" & String.Join(", ", pk.Select(AddressOf Q)) & ")")
        End If
        defs.AddRange(extra)
        Dim temp = name.StartsWith("#")
        Exec("CREATE " & If(temp, "TEMP ", "") & "TABLE " & Q(name) & " (" & String.Join(", ", defs) & ")")
        If temp AndAlso Depth > 0 Then sc.Temps.Add(name)
    End Sub

    ' One column of CREATE TABLE or ALTER TABLE ADD, as SQLite DDL.
    Private Function ColumnDef(d As List(Of Tok), sc As Scope, ByRef isId As Boolean) As String
        Dim j = 1
        Dim type = SqlType.Parse(d, j)
        Dim notNull = False, pk = False, uniq = False
        Dim def As String = Nothing
        While j < d.Count
            Dim t = d(j)
            If t.Iss("IDENTITY") Then
                isId = True : j += 1
                ' Seed and increment are skipped, so IDENTITY(100, 5) still starts at 1 and steps
                ' by 1 here. SQL Server starts at 100 and steps by 5.
                If j < d.Count AndAlso d(j).IsSym("(") Then j = Match(d, j) + 1
            ElseIf t.Iss("NOT") AndAlso j + 1 < d.Count AndAlso d(j + 1).Iss("NULL") Then
                notNull = True : j += 2
            ElseIf t.Iss("CONSTRAINT", "COLLATE") Then
                ' A column's COLLATE clause is dropped, and string columns get COLLATE NOCASE
                ' instead. A column declared case-sensitive in SQL Server therefore compares
                ' case-insensitively here.
                j += 2
            ElseIf t.Iss("DEFAULT") Then
                j += 1
                Dim a = j
                If d(j).IsSym("(") Then
                    j = Match(d, j) + 1
                Else
                    If d(j).IsSym("-") Then j += 1
                    j += 1
                    If j < d.Count AndAlso d(j).IsSym("(") Then j = Match(d, j) + 1
                End If
                def = "(" & Sql(d.GetRange(a, j - a), sc, New HashSet(Of String)) & ")"
            ElseIf t.Iss("PRIMARY") Then
                pk = True : j += 2
            ElseIf t.Iss("UNIQUE") Then
                uniq = True : j += 1
            ElseIf t.Iss("REFERENCES", "CHECK", "FOREIGN") Then
                ' Column-level REFERENCES and CHECK end the parse, so no constraint is created,
                ' while SQL Server creates and enforces it.
                Exit While
            Else
                j += 1
            End If
        End While
        If isId Then Return Q(d(0).T) & " integer PRIMARY KEY AUTOINCREMENT"
        Return Q(d(0).T) & " " & type.Decl() & If(pk, " PRIMARY KEY", "") & If(uniq, " UNIQUE", "") & If(notNull, " NOT NULL", "") &
            If(def IsNot Nothing, " DEFAULT " & def, "") & If(type.K = Kind.Str, " COLLATE NOCASE", "")
    End Function

    Private Sub ExecAlter(ts As List(Of Tok), sc As Scope)
        If ts(1).Iss("PROC", "PROCEDURE") Then StoreProc(ts, True) : Return
        ' SQL Server also alters views, functions, triggers and other objects, but this stub
        ' accepts only procedures and tables.
        If Not ts(1).Iss("TABLE") Then Throw New SqlError(50000, "ALTER " & ts(1).T & " is not supported by the SQL Server stand-in.")
        Dim i = 2
        Dim name = ReadObjName(ts, i)
        If ts(i).Iss("WITH") Then i += 2
        If ts(i).Iss("ADD") Then
            For Each it In SplitTop(ts, i + 1, ts.Count)
                Dim k = If(it(0).Iss("CONSTRAINT"), 2, 0)
                If it(k).Iss("DEFAULT") Then
                    ' ADD [CONSTRAINT x] DEFAULT (expr) FOR col
                    Dim f = FindTop(it, k + 1, "FOR")
                    Dim col = Q(it(f + 1).T)
                    Dim def = " DEFAULT (" & Sql(it.GetRange(k + 1, f - k - 1), sc, New HashSet(Of String)) & ")"
                    RebuildTable(name, sc, Sub(defs)
                                               Dim n = defs.FindIndex(Function(x) x.TrimStart().StartsWith(col, StringComparison.OrdinalIgnoreCase))
                                               If n < 0 Then Throw New SqlError(1752, "Column '" & it(f + 1).T & "' in table '" & name & "' is invalid for creating a default constraint.")
                                               Dim cd = System.Text.RegularExpressions.Regex.Replace(defs(n), " DEFAULT .*?(?= COLLATE NOCASE$|$)", "")
                                               defs(n) = If(cd.EndsWith(" COLLATE NOCASE"), cd.Insert(cd.Length - 15, def), cd & def)
                                           End Sub)
                ElseIf Not it(k).Iss("PRIMARY", "UNIQUE", "FOREIGN", "CHECK") Then
                    AddColumn(name, it, sc)
                End If
            Next
        ElseIf ts(i).Iss("DROP") AndAlso ts(i + 1).Iss("COLUMN") Then
            For Each it In SplitTop(ts, i + 2, ts.Count)
                Exec("ALTER TABLE " & Q(name) & " DROP COLUMN " & Q(it(0).T))
            Next
        ElseIf Not ts(i).Iss("DROP", "CHECK", "NOCHECK", "ENABLE", "DISABLE") Then
            Throw New SqlError(50000, "ALTER TABLE ... " & ts(i).T & " is not supported by the SQL Server stand-in.")
        End If
    End Sub

    ' SQLite cannot add a column with an expression default, so the table is rebuilt with the new column.
    Private Sub AddColumn(table As String, d As List(Of Tok), sc As Scope)
        Dim isId = False
        Dim def = ColumnDef(d, sc, isId)
        ' The copy leaves the new column out, so existing rows take its default even when it is
        ' nullable. SQL Server leaves them NULL unless WITH VALUES is given.
        RebuildTable(table, sc, Sub(defs)
                                    If defs.Any(Function(x) x.TrimStart().StartsWith(Q(d(0).T), StringComparison.OrdinalIgnoreCase)) Then
                                        Throw New SqlError(2705, "Column names in each table must be unique. Column name '" & d(0).T & "' in table '" & table & "' is specified more than once.")
                                    End If
                                    Dim n = defs.FindIndex(Function(x) Not x.TrimStart().StartsWith(""""))
                                    defs.Insert(If(n < 0, defs.Count, n), def)
                                End Sub)
    End Sub

    ' Recreates a table from its column definitions after change edits them, keeping the rows of the columns that remain and the indexes.
    Private Sub RebuildTable(table As String, sc As Scope, change As Action(Of List(Of String)))
        Dim schema = If(table.StartsWith("#"), "temp", "main")
        Dim ddl = Scalar("SELECT sql FROM " & schema & ".sqlite_master WHERE type = 'table' AND name = @p0", table)
        If ddl Is DBNull.Value Then Throw New SqlError(4902, "Cannot find the object """ & table & """ because it does not exist or you do not have permissions.")
        Dim s = CStr(ddl)
        Dim defs As New List(Of String)
        Dim depth = 0, quote = ChrW(0), start = s.IndexOf("("c) + 1
        For p = start To s.LastIndexOf(")"c)
            Dim c = s(p)
            If quote <> ChrW(0) Then
                If c = quote Then quote = ChrW(0)
            ElseIf c = "'"c OrElse c = """"c Then
                quote = c
            ElseIf c = "("c Then
                depth += 1
            ElseIf c = ")"c AndAlso depth > 0 Then
                depth -= 1
            ElseIf depth = 0 AndAlso (c = ","c OrElse c = ")"c) Then
                defs.Add(s.Substring(start, p - start).Trim()) : start = p + 1
            End If
        Next
        Dim lit = Function(x As String) "'" & x.Replace("'", "''") & "'"
        Dim cols = RunQuery("SELECT name FROM pragma_table_info(" & lit(table) & ", '" & schema & "')", Nothing, sc).Rows.Select(Function(r) CStr(r(0))).ToList()
        Dim indexes = RunQuery("SELECT sql FROM " & schema & ".sqlite_master WHERE type = 'index' AND tbl_name = " & lit(table) & " AND sql IS NOT NULL", Nothing, sc).Rows.Select(Function(r) CStr(r(0))).ToList()
        change(defs)
        Dim keep = String.Join(", ", cols.Where(Function(c) defs.Any(Function(x) x.StartsWith(Q(c), StringComparison.OrdinalIgnoreCase))).Select(AddressOf Q))
        Exec("PRAGMA legacy_alter_table = ON")
        Exec("SAVEPOINT rebuild")
        Try
            Exec("CREATE " & If(schema = "temp", "TEMP ", "") & "TABLE ""__rebuild"" (" & String.Join(", ", defs) & ")")
            Exec("INSERT INTO ""__rebuild"" (" & keep & ") SELECT " & keep & " FROM " & Q(table))
            Exec("DROP TABLE " & Q(table))
            Exec("ALTER TABLE ""__rebuild"" RENAME TO " & Q(table))
            For Each x In indexes : Exec(x) : Next
            Exec("RELEASE rebuild")
        Catch
            Exec("ROLLBACK TO rebuild") : Exec("RELEASE rebuild")
            Throw
        Finally
            Exec("PRAGMA legacy_alter_table = OFF")
        End Try
    End Sub

    Private Sub ExecDrop(ts As List(Of Tok))
        Dim i = 2, ifExists = False
        If ts(i).Iss("IF") Then ifExists = True : i += 2
        Dim what = ts(1).U
        For Each it In SplitTop(ts, i, ts.Count)
            Dim j = 0
            Dim name = ReadObjName(it, j)
            Select Case what
                Case "TABLE", "VIEW"
                    Exec("DROP " & what & If(ifExists, " IF EXISTS ", " ") & Q(name))
                Case "PROC", "PROCEDURE"
                    Dim n = Exec("DELETE FROM __procs WHERE name = '" & name.Replace("'", "''") & "'")
                    If n = 0 AndAlso Not ifExists Then Throw New SqlError(3701, "Cannot drop the procedure '" & name & "', because it does not exist or you do not have permission.", 11)
                Case "INDEX"
                    Dim tbl = If(j < it.Count AndAlso it(j).Iss("ON"), ReadObjName(it, j + 1), it(0).T)
                    ' IF EXISTS is always added, so dropping a missing index passes silently. SQL
                    ' Server raises an error unless the statement says IF EXISTS.
                    Exec("DROP INDEX IF EXISTS " & Q(tbl & "_" & name))
            End Select
        Next
    End Sub
End Class
