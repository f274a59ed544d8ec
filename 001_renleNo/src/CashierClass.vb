Imports System.Data.SqlClient

''' <summary>
''' The cashier who runs the program. With UseRMSLogin the cashier number and password are checked
''' against the point-of-sale Cashier table; without it no login is asked for and Login passes.
''' </summary>
Public Class CashierClass
    Private _UseRMSLogin As Boolean
    Private _LoginWasCancelled As Boolean = False
    Public ID As Integer = 0
    Public Number As String = String.Empty
    Public Name As String = String.Empty

    Public Sub New(ByVal UseRMSLogin As Boolean)
        _UseRMSLogin = UseRMSLogin
    End Sub

    ReadOnly Property LoginWasCancelled() As Boolean
        Get
            Return _LoginWasCancelled
        End Get
    End Property

    ''' <summary>
    ''' Asks for the cashier once. False with LoginWasCancelled set means the user cancelled;
    ''' False alone means the message was shown and the caller may ask again.
    ''' </summary>
    Public Function Login() As Boolean
        If Not _UseRMSLogin Then Return True
        Dim Password As String
        Using frm As New CashierLoginFrm
            If frm.ShowDialog() <> DialogResult.OK Then
                _LoginWasCancelled = True
                Return False
            End If
            Number = frm.txtUsername.Text.Trim
            Password = frm.txtPassword.Text
        End Using
        If Number = String.Empty Then
            MessageBox.Show(My.Resources.Strings.Msg_EnterUsername, PName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If
        Try
            DB.Open()
            Using cmd As New SqlCommand("SELECT ID, Name FROM Cashier WHERE Number = @Number AND Password = @Password", DB.SQLConnection)
                cmd.Parameters.AddWithValue("@Number", Number)
                cmd.Parameters.AddWithValue("@Password", Password)
                Using dr As SqlDataReader = cmd.ExecuteReader()
                    If dr.Read() Then
                        ID = ValInt(dr("ID"))
                        Name = CNull(dr("Name"))
                        Return True
                    End If
                End Using
            End Using
        Catch ex As Exception
            MessageBox.Show(My.Resources.Strings.Msg_Login_InvalidDatabase & vbCrLf & ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Finally
            DB.Close()
        End Try
        MessageBox.Show(My.Resources.Strings.Msg_Login_UserNotFoundOrIncorrectPass, PName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Return False
    End Function
End Class

''' <summary>
''' The login dialog: cashier number and password, OK and Cancel.
''' </summary>
Public Class CashierLoginFrm
    Inherits Form
    Friend txtUsername As New TextBox With {.Name = "txtUsername", .Location = New Point(100, 12), .Width = 160}
    Friend txtPassword As New TextBox With {.Name = "txtPassword", .Location = New Point(100, 40), .Width = 160, .PasswordChar = "*"c}
    Friend btnOK As New Button With {.Name = "btnOK", .Text = "OK", .Location = New Point(104, 72), .DialogResult = DialogResult.OK}
    Friend btnCancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .Location = New Point(185, 72), .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = My.Resources.Strings.Msg_Login_TitleVerifyPassword
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        MaximizeBox = False
        MinimizeBox = False
        ClientSize = New Size(275, 106)
        AcceptButton = btnOK
        CancelButton = btnCancel
        Controls.AddRange(New Control() {New Label With {.Text = "Cashier:", .Location = New Point(12, 15), .AutoSize = True}, txtUsername, _
            New Label With {.Text = "Password:", .Location = New Point(12, 43), .AutoSize = True}, txtPassword, btnOK, btnCancel})
    End Sub
End Class
