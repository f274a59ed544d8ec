' Part of the SQL Server stand-in: the server process (stands in for the SQL Server service); options and connections.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Public Module Program
    Public User As String = "sa"
    Public Password As String = ""
    Private DataDir As String = "sqldata"
    Private ReadOnly Hq As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly CreateLock As New Object

    Public Function Main(args As String()) As Integer
        Dim port = 14330
        Dim i = 0
        While i < args.Length - 1
            Select Case args(i)
                Case "--port" : port = CInt(args(i + 1))
                Case "--data" : DataDir = args(i + 1)
                Case "--user" : User = args(i + 1)
                Case "--password" : Password = args(i + 1)
                Case "--hq" : Hq.Add(args(i + 1))
                Case Else
                    Console.Error.WriteLine("usage: SqlServer --port N --data DIR --user NAME --password PW [--hq DB]...")
                    Return 2
            End Select
            i += 2
        End While
        Directory.CreateDirectory(DataDir)
        ' Unlike SQL Server, this listens only on the loopback address, on port 14330 unless
        ' --port is given.
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("SQL Server stand-in listening on 127.0.0.1:" & port & ", data in " & Path.GetFullPath(DataDir))
        Dim spid = 50
        Do
            Dim client = listener.AcceptTcpClient()
            client.NoDelay = True
            spid += 1
            Dim conn As New TdsConn(client, spid)
            Dim t As New Thread(AddressOf conn.Run) With {.IsBackground = True}
            t.Start()
        Loop
    End Function

    ' A session on database db; a database seen for the first time is made with the host's schema (and the headquarters part for --hq names).
    Public Function OpenSession(db As String, out As IResults) As Session
        Dim file = Path.Combine(DataDir, db.ToLowerInvariant() & ".db") ' database names are case-insensitive
        SyncLock CreateLock
            ' A database that does not exist yet is created here from the schema scripts, whereas
            ' SQL Server refuses a login to an unknown database.
            If Not IO.File.Exists(file) Then
                Try
                    Using s As New Session(file, db, New ScriptSink)
                        For Each script In If(Hq.Contains(db), {"schema.sql", "schema-hq.sql"}, {"schema.sql"})
                            Dim text = IO.File.ReadAllText(Path.Combine(AppContext.BaseDirectory, script))
                            For Each batch In System.Text.RegularExpressions.Regex.Split(text, "^\s*GO\s*$", System.Text.RegularExpressions.RegexOptions.Multiline Or System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                                If batch.Trim() <> "" Then s.RunBatch(batch)
                            Next
                        Next
                    End Using
                Catch
                    For Each f In {file, file & "-wal", file & "-shm"}
                        If IO.File.Exists(f) Then IO.File.Delete(f)
                    Next
                    Throw
                End Try
            End If
        End SyncLock
        Return New Session(file, db, out)
    End Function

    ' Runs the schema scripts: any error stops the creation.
    Private Class ScriptSink
        Implements IResults
        Public Sub Rows(names() As String, types() As SqlType, rows As List(Of Object())) Implements IResults.Rows
        End Sub
        Public Sub Done(count As Long, counted As Boolean, curCmd As Integer) Implements IResults.Done
        End Sub
        Public Sub Message(e As SqlError, info As Boolean) Implements IResults.Message
            If Not info Then Throw New InvalidOperationException("schema script: " & e.Message)
        End Sub
    End Class
End Module
