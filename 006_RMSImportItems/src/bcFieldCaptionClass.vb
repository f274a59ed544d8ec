' Keeps three sub-description captions, each with a default from the resource strings and a
' current value that can come from the CustomCaption table. The constructor loads the defaults,
' InitCaption copies them into the current values, and RefreshCaption then overwrites those values
' from the database. The properties fall back to the default caption whenever the current value
' would be empty, so callers always read some caption text.
Imports draleRex

Public Class bcFieldCaptionClass
#Region "Custom Captions"
    ''' <summary>
    ''' Resource defaults, set once in the constructor; the properties fall back to these whenever a
    ''' current caption is empty.
    ''' </summary>
    Private CaptionSubDescription1 As String
    Private CaptionSubDescription2 As String
    Private CaptionSubDescription3 As String

#End Region
#Region "Property Values"
    ''' <summary>
    ''' Current captions, seeded from the defaults by InitCaption and then replaced by database
    ''' values in RefreshCaption.
    ''' </summary>
    Private _SubDescription1 As String
    Private _SubDescription2 As String
    Private _SubDescription3 As String


    Public Property SubDescription1() As String
        Get
            ' An empty stored caption reads back as the resource default rather than as an empty
            ' string.
            Return IIf(_SubDescription1 = String.Empty, CaptionSubDescription1, _SubDescription1)
        End Get
        Set(ByVal value As String)
            ' Assigning an empty string stores the default, so the field only holds an empty value
            ' if the database read puts one there.
            _SubDescription1 = IIf(value = String.Empty, CaptionSubDescription1, value)
        End Set
    End Property

    Public Property SubDescription2() As String
        Get
            Return IIf(_SubDescription2 = String.Empty, CaptionSubDescription2, _SubDescription2)
        End Get
        Set(ByVal value As String)
            _SubDescription2 = IIf(value = String.Empty, CaptionSubDescription2, value)
        End Set
    End Property

    Public Property SubDescription3() As String
        Get
            Return IIf(_SubDescription3 = String.Empty, CaptionSubDescription3, _SubDescription3)
        End Get
        Set(ByVal value As String)
            _SubDescription3 = IIf(value = String.Empty, CaptionSubDescription3, value)
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Resets the current captions to the defaults; the constructor calls it before RefreshCaption
    ''' so the fields are filled even if the query fails.
    ''' </summary>
    Public Sub InitCaption()
        Try
            _SubDescription1 = CaptionSubDescription1
            _SubDescription2 = CaptionSubDescription2
            _SubDescription3 = CaptionSubDescription3
        Catch ex As System.Exception
            MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#Region "Refresh Captions"
    ''' <summary>
    ''' Reads all three captions in one round trip and shows any error in a message box instead of
    ''' raising it, so the captions keep their current values on failure.
    ''' </summary>
    Public Sub RefreshCaption()
        Dim DR As SqlClient.SqlDataReader
        Dim Cm As New SqlClient.SqlCommand
        DR = Nothing
        Dim SQl As New System.Text.StringBuilder
        With SQl
            .AppendLine("SELECT ")
            ' A SELECT without FROM always yields exactly one row, and a scalar subquery gives
            ' NULL for a style missing from the table; more than one row for a style makes SQL
            ' Server raise an error, which the catch below reports.
            .AppendLine("     (SELECT Caption FROM CustomCaption WHERE Style = 16) as SubDescription1, ")
            .AppendLine("     (SELECT Caption FROM CustomCaption WHERE Style = 17) as SubDescription2, ")
            .AppendLine("     (SELECT Caption FROM CustomCaption WHERE Style = 18) as SubDescription3 ")
        End With
        Try
            DB.Open()
            Cm = New SqlClient.SqlCommand(SQl.ToString, DB.SQLConnection)
            ' The SingleRow hint matches the single row the query returns.
            DR = Cm.ExecuteReader(CommandBehavior.SingleRow)
            ' If no row is read, the three fields are left as they were.
            If DR.Read Then
                    _SubDescription1 = CNull(DR("SubDescription1"))
                    _SubDescription2 = CNull(DR("SubDescription2"))
                    _SubDescription3 = CNull(DR("SubDescription3"))
                End If
                DR.Close()
        Catch ex As SqlClient.SqlException
            MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch ex As System.Exception
            MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Closes the reader here as well, because an exception thrown before the Close above
            ' would otherwise leave it open while the connection is closed.
            If DR IsNot Nothing AndAlso DR.IsClosed = False Then DR.Close()
            DB.Close()
            Cm.Dispose()
            SQl = Nothing
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' The defaults must be loaded before InitCaption copies them and before RefreshCaption runs,
    ''' since the getters depend on them.
    ''' </summary>
    Public Sub New()
        CaptionSubDescription1 = My.Resources.Strings.Caption_SubDesc1
        CaptionSubDescription2 = My.Resources.Strings.Caption_SubDesc2
        CaptionSubDescription3 = My.Resources.Strings.Caption_SubDesc3
        InitCaption()
        RefreshCaption()
    End Sub
End Class
