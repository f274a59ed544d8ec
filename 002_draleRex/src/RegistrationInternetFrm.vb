''' <summary>
''' Dialog that collects a serial number to register a license, online or manually. The constructor
''' takes the license and a manual flag, hides the send button in manual mode, and fills the store
''' fields from the license. If the license's store check returns a message, it also disables OK and
''' send. OK checks the store information and then the serial, asks for confirmation in manual mode,
''' and closes with OK so the caller can read ApplicationKey. Send asks for a comment in a second
''' dialog and posts the store details with that comment to a web service.
''' </summary>
Public Class RegistrationInternetFrm
    Public ReadOnly Property ApplicationKey() As String
        Get
            Return txtSerialNumber.Text
        End Get
    End Property

    Private _License As LicenseClass
    Private _ManualRegistration As Boolean = False

    Public Sub New(ByVal License As LicenseClass, ByVal ManualRegistration As Boolean)
        InitializeComponent()

        _License = License
        _ManualRegistration = ManualRegistration
        btnSend.Visible = Not ManualRegistration
        If ManualRegistration Then
            lblReg.Text = "Manual Registration"
        End If
        ' The designer text of the label is used as a format string, so its {0} placeholder
        ' receives the number of trial days left.
        lblRegInfo.Text = String.Format(lblRegInfo.Text, _License.TrialDaysLeft.ToString)

        txtStoreName.Text = _License.StoreName
        txtPhoneNumber.Text = _License.StorePhone
        ' An asterisk is added only when StoreID is nonzero: StoreID 0 gives "Store Name :" and
        ' StoreID 5 gives "Store Name* :".
        lblStoreName.Text = String.Format("Store Name{0} :", If(_License.StoreID = 0, String.Empty, "*"))

        ' StoreInformationIsValid returns an error message, and an empty result means valid. With
        ' OK and send disabled, only Cancel or Escape can close the dialog.
        Dim ValidError As String = _License.StoreInformationIsValid
        If Not String.IsNullOrEmpty(ValidError) Then
            MessageBox.Show(ValidError & ControlChars.NewLine & _
                            "Please correct this error before continuing." _
                            , PName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            btnSend.Enabled = False
            btnOK.Enabled = False
            If String.IsNullOrEmpty(_License.StorePhone) Then
                txtPhoneNumber.BackColor = Color.LightCoral
            End If
            If String.IsNullOrEmpty(_License.StoreName) Then
                txtStoreName.BackColor = Color.LightCoral
            End If
        End If
    End Sub

    Private Sub RegistrationInternetFrm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        txtSerialNumber.Focus()
    End Sub

    Private Sub RegistrationFrmAuto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            btnCancel.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Returns an empty string when the detail dialog is not confirmed with OK, and btnSend_Click
    ''' treats that as a reason to send nothing.
    ''' </summary>
    Private Function GetComment() As String
        Dim Comment As String = String.Empty
        Using frm As New CustomerDetailQueueFrm()
            Dim rc As DialogResult = frm.ShowDialog()
            If rc = System.Windows.Forms.DialogResult.OK Then
                Comment = frm.Comment
            End If
        End Using
        Return Comment
    End Function

    Private Sub txtSerialNumber_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSerialNumber.KeyDown
        If e.KeyCode = Keys.Enter Then
            btnOK.PerformClick()
        End If
    End Sub

    Private Sub txtSerialNumber_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSerialNumber.KeyPress
        ' Upper-cases each typed character, so the text that ApplicationKey returns holds
        ' upper-case letters.
        e.KeyChar = Char.ToUpper(e.KeyChar)
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The checks run in order, store information first and then the serial. The first failure
        ' shows its message and leaves the dialog open.
        Dim ValidError As String = _License.StoreInformationIsValid
        If Not String.IsNullOrEmpty(ValidError) Then
            MessageBox.Show(ValidError, PName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        ' ValidateSerial returns an error message, and an empty result means the serial is
        ' accepted.
        Dim Serial As String = SerialNumberClass.ValidateSerial(txtSerialNumber.Text)
        If Not String.IsNullOrEmpty(Serial) Then
            txtSerialNumber.Focus()
            MessageBox.Show(Serial, PName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        If _ManualRegistration Then
            If (MessageBox.Show("Key file will be created using actual store information." _
                                & ControlChars.NewLine & ControlChars.NewLine _
                                & "Is the store information correct?", _
                                PName, _
                                MessageBoxButtons.YesNo, _
                                MessageBoxIcon.Question) = Windows.Forms.DialogResult.No) Then
                Exit Sub
            End If
        End If
        ' Setting DialogResult closes the modal dialog, and the caller then reads ApplicationKey.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Cleared so that ApplicationKey returns an empty string after a cancel.
        txtSerialNumber.Clear()
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSend.Click
        Dim Comment As String = GetComment()
        ' An empty comment, whether from a cancelled detail dialog or an empty entry, stops the
        ' send before any web call.
        If String.IsNullOrEmpty(Comment) Then Exit Sub
        Dim Customer As New RegistrationClass.CustomerDetailQueueClass
        Dim InXML As String = String.Empty
        Dim RSPXML As New RegistrationClass.CustomerDetailQueueResponseClass
        Try
            Cursor = Cursors.WaitCursor

            Using BRARATIAWebSRV As New draleRex.BRARATIAWeb.Service
                ' Timeout is given in milliseconds, so 100 seconds becomes 100000.
                BRARATIAWebSRV.Timeout = TimeSpan.FromSeconds(100).TotalMilliseconds
                With Customer
                    .StoreID = _License.StoreID
                    .StoreName = _License.StoreName
                    .StorePhone = _License.StorePhone
                    .StoreEmail = _License.StoreEmail
                    .Comment = Comment
                End With
                InXML = BRARATIAWebSRV.CustomerDetailQueueInsert(EncryptionClass.WebserviceKey, Customer.GetXML)
                ' An empty reply from the service shows no message at all.
                If Not String.IsNullOrEmpty(InXML) Then
                    RSPXML = RegistrationClass.GetCustomerDetailQueueResponse(InXML)
                    If Not String.IsNullOrEmpty(RSPXML.ErrorDescription) Then
                        MessageBox.Show(RSPXML.ErrorDescription, PName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        ' Leaving here still runs the Finally block, which restores the default
                        ' cursor.
                        Exit Sub
                    Else
                        MessageBox.Show("Information sent successfully.", PName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                End If
            End Using

        Catch ex As Exception
            ' Any failure in building, sending or parsing the request goes to HandleError together
            ' with the name of this method.
            HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name)

        Finally
            Cursor = Cursors.Default
        End Try
    End Sub
End Class
