' Part of the SQL Server stand-in: splits T-SQL text into tokens for the interpreter (stands in for SQL Server's parser).
Imports System.Text

Public Enum TK
    Word    ' keyword or plain name
    QName   ' [name] or "name"
    Str     ' 'text' or N'text' (T holds the unescaped text)
    Num
    Var     ' @name (T without the @)
    SysVar  ' @@name (T without the @@)
    Temp    ' #name (T with the #)
    Sym
End Enum

Public Class Tok
    Public K As TK
    Public T As String
    Public P As Integer ' start offset in the source
    Public Sub New(k As TK, t As String, p As Integer)
        Me.K = k : Me.T = t : Me.P = p
    End Sub
    Public ReadOnly Property U As String
        Get
            Return T.ToUpperInvariant()
        End Get
    End Property
    ' True for a plain word equal to one of the given keywords.
    Public Function Iss(ParamArray words() As String) As Boolean
        If K <> TK.Word Then Return False
        For Each w In words
            If String.Equals(T, w, StringComparison.OrdinalIgnoreCase) Then Return True
        Next
        Return False
    End Function
    Public Function IsSym(s As String) As Boolean
        Return K = TK.Sym AndAlso T = s
    End Function
    ' A name: plain word, [quoted] or #temp.
    Public ReadOnly Property IsName As Boolean
        Get
            Return K = TK.Word OrElse K = TK.QName OrElse K = TK.Temp
        End Get
    End Property
    Public Overrides Function ToString() As String
        Return T
    End Function
End Class

Public Module Lexer
    Private Function IsNameChar(c As Char) As Boolean
        Return Char.IsLetterOrDigit(c) OrElse c = "_"c OrElse c = "$"c OrElse c = "#"c OrElse c = "@"c
    End Function

    Public Function Tokenize(s As String) As List(Of Tok)
        Dim r As New List(Of Tok)
        Dim i = 0, n = s.Length
        While i < n
            Dim c = s(i)
            If Char.IsWhiteSpace(c) Then
                i += 1
            ElseIf c = "-"c AndAlso i + 1 < n AndAlso s(i + 1) = "-"c Then
                While i < n AndAlso s(i) <> ControlChars.Lf : i += 1 : End While
            ElseIf c = "/"c AndAlso i + 1 < n AndAlso s(i + 1) = "*"c Then
                Dim depth = 0
                Do
                    ' A comment left open at the end of the text ends here without any error,
                    ' whereas SQL Server rejects the batch for a missing end comment mark.
                    If i + 1 < n AndAlso s(i) = "/"c AndAlso s(i + 1) = "*"c Then
                        depth += 1 : i += 2
                    ElseIf i + 1 < n AndAlso s(i) = "*"c AndAlso s(i + 1) = "/"c Then
                        depth -= 1 : i += 2
                    Else
                        i += 1
                    End If
                Loop While depth > 0 AndAlso i < n
            ElseIf c = "'"c OrElse ((c = "N"c OrElse c = "n"c) AndAlso i + 1 < n AndAlso s(i + 1) = "'"c) Then
                Dim p = i
                If c <> "'"c Then i += 1
                i += 1
                Dim sb As New StringBuilder
                Do
                    If i >= n Then Throw New SqlError(105, "Unclosed quotation mark after the character string '" & sb.ToString() & "'.")
                    If s(i) = "'"c Then
                        If i + 1 < n AndAlso s(i + 1) = "'"c Then
                            sb.Append("'"c) : i += 2
                        Else
                            i += 1 : Exit Do
                        End If
                    Else
                        sb.Append(s(i)) : i += 1
                    End If
                Loop
                r.Add(New Tok(TK.Str, sb.ToString(), p))
            ElseIf c = "["c OrElse c = """"c Then
                Dim close = If(c = "["c, "]"c, """"c)
                Dim p = i
                i += 1
                Dim sb As New StringBuilder
                ' A double-quoted name is always a QName here, even where SQL Server with
                ' QUOTED_IDENTIFIER OFF reads it as a string, and an unclosed [ or " takes the
                ' rest of the text as the name, where SQL Server raises an error.
                While i < n
                    If s(i) = close Then
                        If i + 1 < n AndAlso s(i + 1) = close Then
                            sb.Append(close) : i += 2 : Continue While
                        End If
                        i += 1 : Exit While
                    End If
                    sb.Append(s(i)) : i += 1
                End While
                Dim nm = sb.ToString()
                r.Add(New Tok(If(nm.StartsWith("#"), TK.Temp, TK.QName), nm, p))
            ElseIf c = "@"c OrElse c = "#"c OrElse Char.IsLetter(c) OrElse c = "_"c Then
                Dim p = i
                i += 1
                While i < n AndAlso IsNameChar(s(i)) : i += 1 : End While
                Dim w = s.Substring(p, i - p)
                If w.StartsWith("@@") Then
                    r.Add(New Tok(TK.SysVar, w.Substring(2), p))
                ElseIf w.StartsWith("@") Then
                    r.Add(New Tok(TK.Var, w.Substring(1), p))
                ElseIf w.StartsWith("#") Then
                    r.Add(New Tok(TK.Temp, w, p))
                Else
                    r.Add(New Tok(TK.Word, w, p))
                End If
            ElseIf Char.IsDigit(c) OrElse (c = "."c AndAlso i + 1 < n AndAlso Char.IsDigit(s(i + 1))) Then
                Dim p = i
                While i < n AndAlso (Char.IsDigit(s(i)) OrElse s(i) = "."c) : i += 1 : End While
                If i < n AndAlso (s(i) = "e"c OrElse s(i) = "E"c) AndAlso i + 1 < n AndAlso (Char.IsDigit(s(i + 1)) OrElse s(i + 1) = "-"c OrElse s(i + 1) = "+"c) Then
                    i += 2
                    While i < n AndAlso Char.IsDigit(s(i)) : i += 1 : End While
                End If
                r.Add(New Tok(TK.Num, s.Substring(p, i - p), p))
            Else
                Dim two = If(i + 1 < n, s.Substring(i, 2), "")
                ' Only these six pairs become one token. T-SQL's other compound operators, such as
                ' *= and /=, and its comparisons !< and !> come out as two one-character symbols.
                If two = "<>" OrElse two = "!=" OrElse two = "<=" OrElse two = ">=" OrElse two = "+=" OrElse two = "-=" Then
                    r.Add(New Tok(TK.Sym, two, i)) : i += 2
                Else
                    r.Add(New Tok(TK.Sym, c.ToString(), i)) : i += 1
                End If
            End If
        End While
        Return r
    End Function
End Module

' An error reported to the client as a SQL Server error (ERROR token).
Public Class SqlError
    Inherits Exception
    Public Number As Integer
    Public Severity As Byte = 16
    Public State As Byte = 1
    Public Sub New(number As Integer, message As String, Optional severity As Byte = 16)
        MyBase.New(message)
        Me.Number = number : Me.Severity = severity
    End Sub
End Class
