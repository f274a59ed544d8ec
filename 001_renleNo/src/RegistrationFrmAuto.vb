Imports System.Windows.Forms.MessageBoxIcon

''' <summary>
''' Internet registration: the customer name and the application key, sent with this computer's
''' license code to the registration service by the caller.
''' </summary>
Public Class RegistrationFrmAuto
    Inherits Form
    Friend lblSteps As New Label With {.Name = "lblSteps", .Location = New Point(12, 12), .Size = New Size(340, 44)}
    Friend txtCustomerName As New TextBox With {.Name = "txtCustomerName", .Location = New Point(146, 62), .Size = New Size(194, 20)}
    Friend txtApplicationKey As New EditBoxSerialNumber With {.Name = "txtApplicationKey", .Location = New Point(146, 88), .Size = New Size(194, 22)}
    Friend txtSerialNumber As New TextBox With {.Name = "txtSerialNumber", .Location = New Point(146, 116), .Size = New Size(194, 20), .ReadOnly = True}
    Friend btnOK As New Button With {.Name = "btnOK", .Text = "OK", .Location = New Point(184, 150)}
    Friend btnCancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .Location = New Point(265, 150), .DialogResult = DialogResult.Cancel}

    Public Sub New(ByVal DaysLeft As Integer, ByVal SerialNumber As String)
        Text = String.Format(My.Resources.Strings.Msg_Reg_Title, PName)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        MaximizeBox = False
        MinimizeBox = False
        ClientSize = New Size(360, 185)
        AcceptButton = btnOK
        CancelButton = btnCancel
        lblSteps.Text = My.Resources.Strings.Msg_RegAuto_Steps & vbNewLine & String.Format(My.Resources.Strings.Msg_Reg_DaysLeft, DaysLeft)
        txtSerialNumber.Text = SerialNumber
        Controls.AddRange(New Control() {lblSteps, New Label With {.Text = "Customer Name :", .Location = New Point(12, 65), .AutoSize = True}, txtCustomerName, _
            New Label With {.Text = "Application Key :", .Location = New Point(12, 91), .AutoSize = True}, txtApplicationKey, _
            New Label With {.Text = "License Code :", .Location = New Point(12, 119), .AutoSize = True}, txtSerialNumber, btnOK, btnCancel})
        AddHandler btnOK.Click, AddressOf btnOK_Click
    End Sub

    ''' <summary>
    ''' The customer name, then the application key; the first failure shows its message and keeps
    ''' the dialog open.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs)
        If CustomerName = String.Empty Then
            MessageBox.Show(My.Resources.Strings.Msg_RegAuto_EnterCustName, PName, MessageBoxButtons.OK, Exclamation)
            txtCustomerName.Focus()
            Return
        End If
        Dim KeyError As String = SerialNumberClass.ValidateSerial(ApplicationKey)
        If KeyError <> String.Empty Then
            MessageBox.Show(KeyError, PName, MessageBoxButtons.OK, Exclamation)
            txtApplicationKey.Focus()
            Return
        End If
        DialogResult = DialogResult.OK
    End Sub

    Public ReadOnly Property CustomerName() As String
        Get
            Return txtCustomerName.Text.Trim
        End Get
    End Property

    Public ReadOnly Property ApplicationKey() As String
        Get
            Return txtApplicationKey.Text.Trim
        End Get
    End Property
End Class
