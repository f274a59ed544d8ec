' Part of the SQL Server stand-in: SQL Server data types and value conversions between T-SQL, SQLite and TDS.
Imports System.Globalization

''' <summary>
''' Maps SQL Server type names onto a small set of kinds and converts values into the Long, Double,
''' String and Byte() forms that SQLite stores. Make classifies a type name, and Parse reads one
''' from tokens before handing it to Make. Decl and FromDecl carry a declared type through a SQLite
''' column declaration and back. Coerce first passes a value through ToDb, then shapes it for the
''' kind. Infer picks a type from a column's stored values when no type is declared.
''' </summary>
Public Enum Kind
    Unknown
    Int
    Bit
    Money
    Dec
    Float
    DateT
    Str
    Bin
    Guid
End Enum

' A declared SQL Server type, e.g. nvarchar(50) (Base "nvarchar", A1 50), decimal(19,4), int. A1 = -1 means (max).
Public Class SqlType
    Public Base As String = ""
    Public A1 As Integer = 0
    Public A2 As Integer = 0
    Public K As Kind
    Public Size As Integer ' byte size of an integer type

    Public Shared ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
    Public Shared ReadOnly None As New SqlType With {.K = Kind.Unknown}

    Public Shared Function Make(base As String, Optional a1 As Integer = 0, Optional a2 As Integer = 0) As SqlType
        Dim t As New SqlType With {.Base = base.ToLowerInvariant(), .A1 = a1, .A2 = a2}
        Select Case t.Base
            Case "int", "integer" : t.K = Kind.Int : t.Size = 4
            Case "bigint" : t.K = Kind.Int : t.Size = 8
            Case "smallint" : t.K = Kind.Int : t.Size = 2
            Case "tinyint" : t.K = Kind.Int : t.Size = 1
            Case "bit" : t.K = Kind.Bit
            Case "money", "smallmoney" : t.K = Kind.Money
            Case "decimal", "numeric"
                t.K = Kind.Dec
                If t.A1 <= 0 Then t.A1 = 18
            Case "float", "real", "double" : t.K = Kind.Float
            Case "datetime", "smalldatetime", "date", "datetime2", "datetimeoffset", "time" : t.K = Kind.DateT
            Case "uniqueidentifier" : t.K = Kind.Guid
            Case "nvarchar", "varchar", "nchar", "char" : t.K = Kind.Str
            Case "sysname" : t.K = Kind.Str : t.Base = "nvarchar" : t.A1 = 128
            Case "ntext", "text", "xml" : t.K = Kind.Str : t.A1 = -1
            Case "varbinary", "binary", "image", "timestamp", "rowversion" : t.K = Kind.Bin
                If t.Base = "image" Then t.A1 = -1
            Case Else : t.K = Kind.Unknown
        End Select
        Return t
    End Function

    ' Reads a type from tokens at i: name [ ( n [, m] ) ]; leaves i after it.
    Public Shared Function Parse(ts As List(Of Tok), ByRef i As Integer) As SqlType
        If i >= ts.Count OrElse Not (ts(i).K = TK.Word OrElse ts(i).K = TK.QName) Then Throw New SqlError(102, "Incorrect syntax near '" & If(i < ts.Count, ts(i).T, "end of batch") & "'.")
        Dim b = ts(i).T
        If ts(i).Iss("DOUBLE") AndAlso i + 1 < ts.Count AndAlso ts(i + 1).Iss("PRECISION") Then i += 1
        i += 1
        Dim a1 = 0, a2 = 0
        If i < ts.Count AndAlso ts(i).IsSym("(") Then
            a1 = If(ts(i + 1).Iss("MAX"), -1, CInt(Val(ts(i + 1).T)))
            i += 2
            If ts(i).IsSym(",") Then a2 = CInt(Val(ts(i + 1).T)) : i += 2
            i += 1 ' )
        End If
        Return Make(b, a1, a2)
    End Function

    ' The declared type written into SQLite: args joined with "_" so SQLite keeps them (nvarchar_50, decimal_19_4, nvarchar_max).
    Public Function Decl() As String
        If K = Kind.Str AndAlso A1 = -1 Then Return "ntext"
        If K = Kind.Bin AndAlso A1 = -1 Then Return "image"
        If A1 = 0 Then Return Base
        Return Base & "_" & If(A1 = -1, "max", A1.ToString()) & If(A2 <> 0, "_" & A2.ToString(), "")
    End Function

    ' Decodes a SQLite declared type; names SQLite gives for expressions (INTEGER, REAL, TEXT, BLOB) come back as Unknown.
    Public Shared Function FromDecl(d As String) As SqlType
        If String.IsNullOrEmpty(d) OrElse d = "INTEGER" OrElse d = "REAL" OrElse d = "TEXT" OrElse d = "BLOB" Then Return None
        Dim p = d.ToLowerInvariant().Split("_"c)
        Dim a1 = 0, a2 = 0
        If p.Length > 1 Then a1 = If(p(1) = "max", -1, CInt(Val(p(1))))
        If p.Length > 2 Then a2 = CInt(Val(p(2)))
        Return Make(p(0), a1, a2)
    End Function

    ' The type SQLite's CAST understands.
    Public Function CastName() As String
        Select Case K
            Case Kind.Int, Kind.Bit : Return "INTEGER"
            Case Kind.Money, Kind.Dec, Kind.Float : Return "REAL"
            Case Kind.Bin : Return "BLOB"
            Case Else : Return "TEXT"
        End Select
    End Function

    ' Converts any value to this type in the form SQLite stores (Long, Double, String, Byte(), DBNull).
    Public Function Coerce(v As Object) As Object
        v = ToDb(v)
        If v Is DBNull.Value Then Return v
        Select Case K
            Case Kind.Int, Kind.Bit
                Dim r As Long
                If TypeOf v Is Long Then
                    r = CLng(v)
                ElseIf TypeOf v Is Double Then
                    r = CLng(Math.Truncate(CDbl(v)))
                Else
                    Dim s = CStr(v).Trim()
                    Dim d As Double
                    If K = Kind.Bit AndAlso (s.Equals("true", StringComparison.OrdinalIgnoreCase) OrElse s.Equals("false", StringComparison.OrdinalIgnoreCase)) Then
                        r = If(s.Length = 4, 1, 0)
                    ElseIf Double.TryParse(s, NumberStyles.Float, Inv, d) AndAlso (K = Kind.Bit OrElse Math.Truncate(d) = d) Then
                        r = CLng(Math.Truncate(d))
                    Else
                        Throw New SqlError(245, "Conversion failed when converting the nvarchar value '" & s & "' to data type " & Base & ".")
                    End If
                End If
                ' Nothing checks the value against Size, so 3000000000 into int or -1 into tinyint
                ' is accepted here, while SQL Server raises an arithmetic overflow error.
                If K = Kind.Bit AndAlso r <> 0 Then r = 1
                Return r
            ' Money and decimal are held as Double and their scale is never applied, unlike SQL
            ' Server, where both are exact fixed-point: 1.23456 given to decimal(19,4) stays
            ' 1.23456 here instead of becoming 1.2346.
            Case Kind.Money, Kind.Dec, Kind.Float
                Dim d As Double
                If TypeOf v Is Long OrElse TypeOf v Is Double Then Return CDbl(v)
                If Double.TryParse(CStr(v).Trim(), NumberStyles.Float, Inv, d) Then Return d
                Throw New SqlError(8114, "Error converting data type nvarchar to " & Base & ".")
            Case Kind.DateT
                If TypeOf v Is String Then
                    Dim dt As Date
                    If TryDate(CStr(v), dt) Then Return DateText(dt)
                    Throw New SqlError(241, "Conversion failed when converting date and/or time from character string.")
                End If
                Return v
            Case Kind.Str, Kind.Guid
                Dim s = If(TypeOf v Is Byte(), System.Text.Encoding.Unicode.GetString(CType(v, Byte())), Text(v))
                If K = Kind.Guid Then Return s.ToUpperInvariant()
                If A1 > 0 AndAlso s.Length > A1 Then s = s.Substring(0, A1)
                Return s
            Case Else
                Return v
        End Select
    End Function

    ' .NET value (from TDS or XML) to the form SQLite binds.
    Public Shared Function ToDb(v As Object) As Object
        If v Is Nothing OrElse v Is DBNull.Value Then Return DBNull.Value
        Select Case True
            Case TypeOf v Is Long, TypeOf v Is Double, TypeOf v Is String, TypeOf v Is Byte() : Return v
            Case TypeOf v Is Boolean : Return If(CBool(v), 1L, 0L)
            Case TypeOf v Is Integer, TypeOf v Is Short, TypeOf v Is Byte, TypeOf v Is SByte, TypeOf v Is UShort, TypeOf v Is UInteger : Return Convert.ToInt64(v)
            Case TypeOf v Is Decimal, TypeOf v Is Single : Return Convert.ToDouble(v)
            Case TypeOf v Is Date : Return DateText(CDate(v))
            Case TypeOf v Is System.Guid : Return v.ToString().ToUpperInvariant()
            Case Else : Return v.ToString()
        End Select
    End Function

    Public Shared Function Text(v As Object) As String
        If TypeOf v Is Double Then Return CDbl(v).ToString("R", Inv)
        Return Convert.ToString(v, Inv)
    End Function

    Public Shared Function DateText(d As Date) As String
        Return d.ToString("yyyy-MM-dd HH:mm:ss.fff", Inv)
    End Function

    Private Shared ReadOnly DateFormats As String() = {"yyyy-MM-dd HH:mm:ss.fff", "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd HH:mm", "yyyy-MM-dd", "yyyyMMdd", "yyyy-MM-ddTHH:mm:ss.FFFFFFF", "yyyy-MM-ddTHH:mm:ss", "yyyyMMdd HH:mm:ss"}

    Public Shared Function TryDate(s As String, ByRef d As Date) As Boolean
        s = s.Trim()
        If Date.TryParseExact(s, DateFormats, Inv, DateTimeStyles.None, d) Then Return True
        Return Date.TryParse(s, Inv, DateTimeStyles.None, d)
    End Function

    ' The type of a column from its values, for expressions with no declared type.
    Public Shared Function Infer(rows As List(Of Object()), col As Integer) As SqlType
        Dim k = Kind.Unknown, big = False, dates = True, longest = 0
        For Each row In rows
            Dim v = row(col)
            If v Is DBNull.Value Then Continue For
            Dim vk = If(TypeOf v Is Long, Kind.Int, If(TypeOf v Is Double, Kind.Float, If(TypeOf v Is Byte(), Kind.Bin, Kind.Str)))
            If vk = Kind.Int AndAlso (CLng(v) > Integer.MaxValue OrElse CLng(v) < Integer.MinValue) Then big = True
            If vk <> Kind.Str Then dates = False
            If vk = Kind.Str Then
                Dim s = CStr(v)
                longest = Math.Max(longest, s.Length)
                If dates AndAlso Not System.Text.RegularExpressions.Regex.IsMatch(s, "^\d{4}-\d\d-\d\d \d\d:\d\d:\d\d(\.\d+)?$") Then dates = False
            End If
            If k = Kind.Unknown Then
                k = vk
            ElseIf k <> vk Then
                k = If((k = Kind.Int OrElse k = Kind.Float) AndAlso (vk = Kind.Int OrElse vk = Kind.Float), Kind.Float, Kind.Str)
            End If
        Next
        Select Case k
            Case Kind.Int : Return Make(If(big, "bigint", "int"))
            Case Kind.Float : Return Make("float")
            Case Kind.Bin : Return Make("varbinary", -1)
            Case Kind.Str : Return If(dates, Make("datetime"), Make("nvarchar", If(longest > 4000, -1, 4000)))
            Case Else : Return Make("nvarchar", 4000)
        End Select
    End Function
End Class
