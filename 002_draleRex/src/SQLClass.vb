' Wraps a SQL Server connection built from a parameter object. The constructor first checks the
' credentials with a throwaway connection. Only if that succeeds does it store the parameters,
' build the shared connection from SQLConnectionString, and probe for the HQVersionHistory table
' to set IsHeadquarters. TableExist and ExecuteQuery open a connection on demand through the Open
' and Close overloads, which act only when the connection state requires it. If the probe fails,
' both the connection and the parameters stay Nothing, so later members that use them depend on a
' successful construction.
Imports System.Data.SqlClient

Public Class SQLClass
    Private _SQLConnection As SqlConnection
    Private _IsHeadquarters As Boolean
    Private _SQLObject As SQLParameters

    Public Sub New(ByVal _SQLParameters As SQLParameters)
        ' DisplayMsg is False, so a failed probe shows nothing and just takes the Else branch.
        If TestConnection(_SQLParameters.Server, _SQLParameters.Database, _SQLParameters.Username, _SQLParameters.Password, False) Then
            _SQLObject = _SQLParameters

            _SQLConnection = New SqlConnection
            ' SQLConnectionString reads _SQLObject, so the assignment above must come first.
            _SQLConnection.ConnectionString = SQLConnectionString

            ' Runs last because TableExist uses _SQLConnection, which is set just above.
            CheckVersion()
        Else
            _SQLObject = Nothing
            _SQLConnection = Nothing

            _IsHeadquarters = False
        End If
    End Sub

    Public ReadOnly Property SQLConnection As SqlConnection
        Get
            Return _SQLConnection
        End Get
    End Property

    Public ReadOnly Property IsHeadquarters As Boolean
        Get
            Return _IsHeadquarters
        End Get
    End Property

    Public ReadOnly Property SQLConnectionString As String
        Get
            ' An empty server, database or username yields "", while a Nothing password becomes ""
            ' in the builder below.
            If _SQLObject.Server = "" Or _SQLObject.Database = "" Or _SQLObject.Username = "" Then
                Return ""
            Else
                Return New SqlConnectionStringBuilder With {.InitialCatalog = _SQLObject.Database, .DataSource = _SQLObject.Server, .UserID = _SQLObject.Username, .ConnectTimeout = _SQLObject.Timeout, .Password = If(_SQLObject.Password, "")}.ConnectionString
            End If
        End Get
    End Property

    Public Property SQLObject As SQLParameters
        Get
            Return _SQLObject
        End Get
        Set(ByVal value As SQLParameters)
            ' Copies each field into the existing parameter object instead of replacing it; the
            ' connection string already set on _SQLConnection is not rebuilt.
            _SQLObject.Server = value.Server
            _SQLObject.Database = value.Database
            _SQLObject.Username = value.Username
            _SQLObject.Password = value.Password
            _SQLObject.Timeout = value.Timeout
        End Set
    End Property

    Private Sub CheckVersion()
        Dim Result As Boolean = False

        Try
            ' TableExist catches its own errors and returns False, so a failed query marks the
            ' database as not headquarters.
            Result = TableExist("HQVersionHistory")
        Catch ex As Exception
            MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        _IsHeadquarters = Result
    End Sub

    '*****************************************************************************************
    ' Getting a SQL query from the text file.
    '*****************************************************************************************
    Private Function GetCommandFromFile(ByVal FileName As String) As String
        ' Reads the whole file as one command text; on any error it shows the message and returns
        ' "".
        Dim SQLString As String = ""
        Try
            Dim SQLInfo As System.IO.FileInfo = New System.IO.FileInfo(FileName)
            Dim SQLReader As System.IO.StreamReader = SQLInfo.OpenText
            SQLString = SQLReader.ReadToEnd()
            SQLReader.Close()
        Catch ex As Exception
            SQLString = ""
            MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return SQLString
    End Function

    Public Function TestConnection(ByVal dbServer As String, ByVal dbDatabase As String, ByVal dbUser As String, ByVal dbPassword As String, ByVal DisplayMsg As Boolean) As Boolean
        Dim Result As Boolean = False

        Try
            ' Incomplete details return False without attempting a connection.
            If dbServer = "" Or dbDatabase = "" Or dbUser = "" Then
                Result = False
            Else
                ' Uses a fixed 10-second timeout, independent of the Timeout in the parameter
                ' object.
                Dim ConString As String = New SqlConnectionStringBuilder With {.InitialCatalog = dbDatabase, .DataSource = dbServer, _
                                          .UserID = dbUser, .ConnectTimeout = 10, _
                                          .Password = If(dbPassword, "")}.ConnectionString
                Dim TmpCon As New SqlClient.SqlConnection(ConString)
                TmpCon.Open()
                TmpCon.Close()
                TmpCon.Dispose()

                Result = True
            End If
        Catch ex As Exception
            If DisplayMsg Then
                MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End Try

        Return Result
    End Function

    '*****************************************************************************************
    ' Check if a table exists
    '*****************************************************************************************
    Public Function TableExist(ByVal TableName As String) As Boolean
        Dim Result As Boolean = False

        ' SysObjects lists objects of every kind, so any object with this name counts, not only
        ' tables.
        Dim SQL As New SqlClient.SqlCommand("SELECT COUNT(*) FROM SysObjects WHERE Name = @P1", _SQLConnection)

        Try
            Call Open(_SQLConnection)

            ' Clearing the parameters
            With SQL.Parameters
                .Clear()
                .AddWithValue("@P1", TableName).Direction = ParameterDirection.Input
            End With

            ' Only a count of exactly 1 gives True: 0 gives False, and 2 objects sharing the name
            ' also give False.
            Result = SQL.ExecuteScalar.Equals(1)
        Catch ex As Exception
            Result = False
            MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            ' The shared connection is closed after every check, whether or not the query
            ' succeeded.
            Call Close(_SQLConnection)

            SQL.Dispose()
        End Try

        Return Result
    End Function

    ''' <summary>
    ''' The parameter shadows the field, so the caller chooses the connection; passing
    ''' CloseConnection False leaves it open for further commands.
    ''' </summary>
    Public Sub ExecuteQuery(ByVal SQLSrc As String, ByVal _SQLConnection As SqlClient.SqlConnection, ByVal CloseConnection As Boolean)
        If SQLSrc = "" Then Exit Sub

        Dim SQL As New SqlClient.SqlCommand(SQLSrc, _SQLConnection)

        Try
            Call Open(_SQLConnection)

            SQL.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If CloseConnection Then Call Close(_SQLConnection)

            SQL.Dispose()
        End Try
    End Sub

    '*****************************************************************************************
    ' The command Open (or reopen) takes the active connection and opens it.
    '*****************************************************************************************
    Public Sub Open()
        ' Opens only from the Closed state; any other state is left as it is.
        If SQLConnection.State = ConnectionState.Closed Then SQLConnection.Open()
    End Sub
    Public Sub Open(ByVal _SQLConnection As SqlClient.SqlConnection)
        If _SQLConnection.State = ConnectionState.Closed Then _SQLConnection.Open()
    End Sub
    '*****************************************************************************************
    ' The command Close (or reset) takes the active connection and closes it.
    '*****************************************************************************************
    Public Sub Close()
        ' Closes from any state other than Closed, so calling it twice does nothing the second
        ' time.
        If SQLConnection.State <> ConnectionState.Closed Then SQLConnection.Close()
    End Sub
    Public Sub Close(ByVal _SQLConnection As SqlClient.SqlConnection)
        If _SQLConnection.State <> ConnectionState.Closed Then _SQLConnection.Close()
    End Sub

End Class
