Imports System.Windows.Forms

''' <summary>
''' Wraps one SQL Server connection built from SQLParameters and checks whether the target database
''' holds HQVersionHistory to tell a headquarters from a store. It also provides helpers that open,
''' close, test and run commands, and each of them reports failures in a message box and then
''' swallows them.
''' </summary>
Public Class SQLClass
    '
    ' Private variables
    '
    Private _SQLConnection As SqlClient.SqlConnection
    ''' <summary>
    ''' True only when the constructor connected and found the HQVersionHistory table; stays False
    ''' after a failed connection test.
    ''' </summary>
    Private _IsHeadquarters As Boolean
    ''' <summary>
    ''' Connection settings copied in by the constructor or the SQLObject setter;
    ''' SQLConnectionString rebuilds its result from these fields on every read.
    ''' </summary>
    Private _SQLObject As SQLParameters
    '
    ' Constructor
    '
    Public Sub New(ByVal _SQLParameters As SQLParameters)
        ' The probe uses a separate connection with a 10-second timeout and DisplayMsg False, so a
        ' bad server, database or login goes silently to the Else branch and no message appears.
        If TestConnection(_SQLParameters.Server, _SQLParameters.Database, _SQLParameters.Username, _SQLParameters.Password, False) = True Then
            ' This must be stored before the next two lines, because SQLConnectionString reads
            ' _SQLObject to build the string; the connection is created here but left closed.
            _SQLObject = _SQLParameters
            _SQLConnection = New SqlClient.SqlConnection
            _SQLConnection.ConnectionString = SQLConnectionString
            '
            ' Check if tracking exist
            '
            CheckVersion()
        Else
            Dim SQLEmpty As SQLParameters
            '
            ' Set to empty
            '
            _SQLObject = SQLEmpty
            ' After a failed test the connection stays Nothing, so callers must check
            ' SQLConnection before they use Open, Close or TableExist, all of which dereference
            ' it.
            _SQLConnection = Nothing
            _IsHeadquarters = False
        End If
    End Sub
    '
    ' End new
    '
    Public ReadOnly Property SQLConnection() As SqlClient.SqlConnection
        Get
            Return _SQLConnection
        End Get
    End Property

    Public ReadOnly Property IsHeadquarters() As Boolean
        Get
            Return _IsHeadquarters
        End Get
    End Property


    Public ReadOnly Property SQLConnectionString() As String
        Get
            ' VB's = operator treats a Nothing string as equal to "", so a missing server,
            ' database or username returns "" and no partial connection string is built; Or
            ' evaluates all three comparisons. A Nothing password is sent as empty, and Timeout
            ' becomes ConnectTimeout in seconds.
            If _SQLObject.Server = "" Or
                _SQLObject.Database = "" Or
                _SQLObject.Username = "" Then Return ""
            '
            '
            '
            Return New SqlClient.SqlConnectionStringBuilder With {
                   .InitialCatalog = _SQLObject.Database,
                   .DataSource = _SQLObject.Server,
                   .UserID = _SQLObject.Username,
                   .ConnectTimeout = _SQLObject.Timeout,
                   .Password = If(_SQLObject.Password, "")
                   }.ConnectionString
        End Get
    End Property

    Public Property SQLObject() As SQLParameters
        Get
            Return _SQLObject
        End Get
        Set(ByVal value As SQLParameters)
            ' Copies field by field into the stored settings; the connection created earlier keeps
            ' the string built in the constructor, and IsHeadquarters is not recomputed.
            _SQLObject.Server = value.Server
            _SQLObject.Database = value.Database
            _SQLObject.Username = value.Username
            _SQLObject.Password = value.Password
            _SQLObject.Timeout = value.Timeout
        End Set
    End Property
    '
    ' Check Version
    '
    Private Sub CheckVersion()
        '
        ' HQVersionHistory is the default version updates
        '
        Dim TableExist As Boolean
        '
        TableExist = False
        '
        Try
            ' TableExist opens and then closes the shared connection, so the connection is closed
            ' when construction ends; TableExist shows its own errors and returns False, which
            ' leaves this instance marked as a store.
            TableExist = Me.TableExist("HQVersionHistory")
        Catch ex As Exception
            MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try
        '
        ' If exist headquarters else this is a store
        '
        _IsHeadquarters = TableExist
    End Sub
    '
    ' Get SQL Command from file
    '
    Private Function GetCommandFromFile(ByVal FileName As String) As String
        '
        GetCommandFromFile = ""
        '
        ' Trap error
        '
        Try
            '
            ' Retrieve information from file
            '
            Dim vFile As New IO.FileInfo(FileName)
            ' The whole file becomes one command string; on any error, such as a missing file, a
            ' message is shown and "" is returned, an empty result that ExecuteQuery would skip.
            Dim sReader As IO.StreamReader = vFile.OpenText
            GetCommandFromFile = sReader.ReadToEnd
            sReader.Close()
            '
            ' Trap the error display a message
            '
        Catch ex As Exception
            GetCommandFromFile = ""
            MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Try
        End Try
        '
        ' End GetCommandFromFile
        '
    End Function
    '
    ' Test database connection
    '
    Public Function TestConnection(ByVal dbServer As String, ByVal dbDatabase As String, ByVal dbUser As String, ByVal dbPassword As String, ByVal DisplayMsg As Boolean) As Boolean
        '
        TestConnection = False
        '
        ' Test connection
        '
        Try
            ' This builds its own short-lived connection, separate from _SQLConnection, so a test
            ' never changes the state of the shared connection.
            Dim ConnectionString As String
            Dim dbConnection As System.Data.SqlClient.SqlConnection
            '
            ' If string are empty return false
            '
            If dbServer = "" Or dbDatabase = "" Or dbUser = "" Then
                ' Empty required fields return False with no message, even when DisplayMsg is
                ' True; a Nothing password is sent as empty.
                Return False
            End If
            '
            ConnectionString = New SqlClient.SqlConnectionStringBuilder With {
                                .InitialCatalog = dbDatabase,
                                .DataSource = dbServer,
                                .UserID = dbUser,
                                .ConnectTimeout = 10, .Password = If(dbPassword, "")
                                }.ConnectionString
            '
            dbConnection = New System.Data.SqlClient.SqlConnection(ConnectionString)
            ' Opening the connection is the test: within 10 seconds the server must accept the
            ' login and the database, or the exception is caught below and the result stays False.
            dbConnection.Open()
            dbConnection.Close()
            dbConnection.Dispose()
            '
            ' Connection succeeded
            '
            TestConnection = True
            '
        Catch SQLex As SqlClient.SqlException
            ' SqlException covers server, login and database errors, and the general handler
            ' catches the rest; both leave the result False and show text only when DisplayMsg is
            ' True.
            If DisplayMsg = True Then MessageBox.Show(SQLex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Try
        Catch ex As Exception
            If DisplayMsg = True Then MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Try
        End Try
        '
        ' End TestConnection
        '
    End Function
    '
    ' Check if table exist
    '
    Public Function TableExist(ByVal TableName As String) As Boolean
        '
        ' Table exist
        '
        TableExist = False
        '
        ' Create command
        '
        Dim SQLcmd As SqlClient.SqlCommand
        ' SysObjects is matched by name only, and the name is passed as a parameter, never spliced
        ' into the SQL text.
        SQLcmd = New SqlClient.SqlCommand("SELECT COUNT(*) FROM SysObjects WHERE Name = @P1", _SQLConnection)
        '
        Try
            '
            ' Open connection
            '
            Open(_SQLConnection)
            '
            ' Add parameter
            ' Given a Parameter Collection
            '
            With SQLcmd.Parameters
                .Clear()
                ' The count read after this binding comes back boxed as Integer, so Equals(1) is
                ' True only for exactly one match: a count of 0 gives False, and so does 2 when
                ' two objects share the name.
                With .AddWithValue("@P1", TableName)
                    .Direction = ParameterDirection.Input
                End With
            End With
            '
            ' Set if the table exist
            '
            TableExist = SQLcmd.ExecuteScalar.Equals(1)
            '
            ' Trap the error
            '
        Catch ex As Exception
            TableExist = False
            MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            Exit Try
        Finally
            '
            ' Close the connection
            '
            Close(_SQLConnection)
            ' Together with the Close just above, this runs on success and on failure alike, so
            ' the shared connection ends closed even if it was open before the call.
            SQLcmd.Dispose()
        End Try
        '
        ' End TableExist
        '
    End Function

    ''' <summary>
    ''' The _SQLConnection parameter shadows the field, so the command runs on whatever connection
    ''' the caller passes; CloseConnection False leaves that connection open for a following
    ''' command.
    ''' </summary>
    Public Sub ExecuteQuery(ByVal SQLSrc As String, ByVal _SQLConnection As SqlClient.SqlConnection, ByVal CloseConnection As Boolean)
        '
        ' No source string
        '
        If SQLSrc = "" Then Exit Sub
        '
        ' Declare new sqlcommand
        '
        Dim SQLcmd As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQLSrc, _SQLConnection)
        ' Any error, including SQL syntax or constraint failures, is shown and swallowed, and the
        ' caller gets no sign that the command did not run.
        Try
            '
            ' Ensure that the connection is open
            '
            Open(_SQLConnection)
            SQLcmd.ExecuteNonQuery()
            '
            ' Trap the error
            '
        Catch ex As Exception
            MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Try
        Finally
            ' Closing depends only on CloseConnection, so when it is True a connection that was
            ' already open before the call is closed too.
            If CloseConnection = True Then Close(_SQLConnection)
            SQLcmd.Dispose()
        End Try
        '
        ' End ExecuteQuery
        '
    End Sub

    ''' <summary>
    ''' This opens only from the Closed state; a connection in any other state, such as Broken, is
    ''' left untouched.
    ''' </summary>
    Public Sub Open()
        '
        If _SQLConnection.State = System.Data.ConnectionState.Closed Then _SQLConnection.Open()
    End Sub

    ''' <summary>
    ''' Same check on a connection supplied by the caller; TableExist and ExecuteQuery go through
    ''' this overload.
    ''' </summary>
    Public Sub Open(ByVal _SQLConnection As SqlClient.SqlConnection)
        '
        If _SQLConnection.State = System.Data.ConnectionState.Closed Then _SQLConnection.Open()
    End Sub

    ''' <summary>
    ''' This closes from any state other than Closed, including Open and Broken, so a second call
    ''' does nothing.
    ''' </summary>
    Public Sub Close()
        If _SQLConnection.State <> System.Data.ConnectionState.Closed Then _SQLConnection.Close()
    End Sub

    ''' <summary>
    ''' Overload for a connection supplied by the caller, used by the Finally blocks of TableExist
    ''' and ExecuteQuery.
    ''' </summary>
    Public Sub Close(ByVal _SQLConnection As SqlClient.SqlConnection)
        If _SQLConnection.State <> System.Data.ConnectionState.Closed Then _SQLConnection.Close()
    End Sub

End Class
