Imports System.Data.SqlClient
Imports Microsoft.Win32

''' <summary>
''' The SQL Server stand-in that tests/run.sh starts: its address and login, and the steps a test
''' takes to lay out data and connection settings before it drives a program.
''' </summary>
Module TestDb
    Public ReadOnly Server As String = "127.0.0.1," & Environment.GetEnvironmentVariable("SUITE_SQL_PORT")
    Public ReadOnly User As String = Environment.GetEnvironmentVariable("SUITE_SQL_USER")
    Public ReadOnly Password As String = Environment.GetEnvironmentVariable("SUITE_SQL_PASSWORD")

    Public Function ConnectionString(ByVal database As String) As String
        Return String.Format("server={0};database={1};User ID={2};Password={3};Connect Timeout=10", Server, database, User, Password)
    End Function

    ''' <summary>Runs a batch; parameters are given as name, value pairs.</summary>
    Public Function Exec(ByVal database As String, ByVal sql As String, ByVal ParamArray nameValues() As Object) As Object
        Using con As New SqlConnection(ConnectionString(database)), cmd As New SqlCommand(sql, con)
            For i As Integer = 0 To nameValues.Length - 1 Step 2
                cmd.Parameters.AddWithValue(CStr(nameValues(i)), nameValues(i + 1))
            Next
            con.Open()
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>Writes connection settings under an HKLM key, as the BC Administrator saves them.</summary>
    Public Sub SaveConnection(ByVal key As String, ByVal database As String, Optional ByVal pass As String = Nothing)
        Using k As RegistryKey = Registry.LocalMachine.CreateSubKey(key)
            k.SetValue("Server", Server)
            k.SetValue("Database", database)
            k.SetValue("Username", User)
            k.SetValue("Password", If(pass, Password))
            k.SetValue("Timeout", "30")
        End Using
    End Sub

    Public Function ReadValue(ByVal key As String, ByVal name As String) As String
        Using k As RegistryKey = Registry.LocalMachine.OpenSubKey(key)
            Return If(k Is Nothing, Nothing, CStr(k.GetValue(name)))
        End Using
    End Function
End Module
