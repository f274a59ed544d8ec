' Drives a manual registration dialog that shows the serial number with an appended check letter,
' supplies a persisted activation key 1 and validates the user's entries before closing with OK.
' On load, activation key 1 is read from the registry under SystemRegKey plus the application
' GUID. If that value is empty or fails validation, a new one is generated and stored, so
' reopening the form shows the same key. The OK handler checks each field in turn, and callers
' read CustomerName and ApplicationKey only after the dialog returns OK.
Imports System.Windows.Forms.MessageBoxIcon
Imports renleNo.lorriLor
Imports renleNo.evvaRoModule

Public Class RegistrationFrmManual
    ''' <summary>
    ''' Forms the registry subkey, appended to SystemRegKey, under which activation key 1 is saved
    ''' as value "5".
    ''' </summary>
    Private _ApplicationGuid As String
    Private _SerialNumber As String

    ''' <summary>
    ''' These English prompts are the defaults; SetLanguage overwrites them with Spanish text when
    ''' Language is Spanish.
    ''' </summary>
    Private MsgEnterCustomerName As String = "Enter customer name."
    Private MsgEnterApplicationKey As String = "Enter application key."
    Private MsgAppKeyNotValid As String = "Application key is not valid."
    Private MsgEnterActivationKey1 As String = "Enter activation key 1."
    Private MsgActivationKey1NotValid As String = "Activation key 1 is not valid."
    Private MsgEnterActivationKey2 As String = "Enter activation key 2."
    Private MsgActivationKey2NotValid As String = "Activation key 2 is not valid."

    Public Sub New(ByVal SerialNumber As String, ByVal ApplicationGuid As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _ApplicationGuid = ApplicationGuid
        ' The check letter is appended before display so the serial fills the mask's final single
        ' slot.
        _SerialNumber = SerialWithCheckDigit(SerialNumber)
        txtSerialNumber.Mask = "AAAA-AAAA-AAAA-AAAA-A"
        txtSerialNumber.Text = _SerialNumber.ToUpper
    End Sub

    Private Sub RegistrationFrmManual_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SetActivationKey1()
        txtCustomerName.Focus()
    End Sub

    Private Sub RegistrationFrmManual_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape goes through btnCancel so it ends the dialog exactly as clicking Cancel does.
        If e.KeyCode = Keys.Escape Then btnCancel.PerformClick()
    End Sub

    Private Sub SetLanguage()
        If Language = LanguageEnum.Spanish Then
            MsgEnterCustomerName = "Entrar nombre del cliente."
            MsgEnterApplicationKey = "Entrar clave de la aplicación."
            MsgAppKeyNotValid = "La llave de aplicación no es válida."
            MsgEnterActivationKey1 = "Entrar clave de activación 1."
            MsgActivationKey1NotValid = "Clave de activación 1 no es válida."
            MsgEnterActivationKey2 = "Entrar clave de activación 2."
            MsgActivationKey2NotValid = "Clave de activación 2 no es válida."

            'Form Language
            lblReg.Text = "Registración Manual"

            lblRegInfo.Text = "Favor de llamar al (555) 010-0147 y preguntar por servicio al cliente.  Proporcionar la Clave de la Aplicación, el Número de Licencia y la Clave de Activación 1.  Luego, entre la Clave de Activación 2 proporcionada por el representante de servicio."

            btnCancel.Text = "Aceptar"

            btnCancel.Text = "Cancelar"

            'Form Language
            lbCustomerName.Text = "Nombre del Cliente :"
            lbApplicationKey.Text = "Clave aplicación :"
            lbLicenseCode.Text = "Número licencia :"
            lbActivationKey1.Text = "Clave activación 1 :"
            lbActivationKey2.Text = "Clave activación 2 :"
        End If
    End Sub

    ''' <summary>
    ''' Reuses the stored key when possible, so the key shown stays stable across openings.
    ''' </summary>
    Private Sub SetActivationKey1()
        Dim encrypt As Boolean
        Dim str As String = String.Empty

        encrypt = True

        Try
            str = Encryption.Decrypt(GetRegKeyValue(SystemRegKey & _ApplicationGuid.ToString, "5"), encrypt)
            ' An empty result means no key has been stored yet, so one is generated and saved
            ' encrypted.
            If str = String.Empty Then
                txtActivationKey1.GenerateRnd()
                str = txtActivationKey1.Text
                PutRegKeyValue(SystemRegKey & _ApplicationGuid.ToString, "5", Encryption.Encrypt(str, encrypt))
            Else
                txtActivationKey1.Text = str
                ' A stored value that no longer passes the control's validation is replaced rather
                ' than shown.
                If Not txtActivationKey1.ValidateText Then
                    txtActivationKey1.GenerateRnd()
                    str = txtActivationKey1.Text
                    PutRegKeyValue(SystemRegKey & _ApplicationGuid.ToString, "5", Encryption.Encrypt(str, encrypt))
                End If
            End If
            ' Runs on every successful path, locking whichever key ended up displayed.
            txtActivationKey1.ReadStatus = True
        Catch ex As Exception
            ' Any registry or encryption failure is reported, and the form stays open with key 1
            ' as it was left.
            MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, Hand)
        End Try
    End Sub

    Private Function SerialWithCheckDigit(ByVal SerialNumber As String) As String
        Return SerialNumber & GetCheckDigit(SerialNumber)
    End Function

    ''' <summary>
    ''' Sums the character codes and maps the last digit to a letter. For "AB": 65+66=131, 131 Mod
    ''' 10=1, i=9, Chr(74)="J". An empty string gives Tot=0 and returns "K".
    ''' </summary>
    Private Function GetCheckDigit(ByVal Data As String) As String
        Dim Tot As Integer = 0
        Dim i As Integer = 0
        Dim C As Char

        For Each C In Data
            Tot += Asc(C)
        Next

        ' Tot Mod 10 is 0..9, so i is 1..10 and the result is always one of "B" through "K".
        i = 10 - (Tot Mod 10)

        Return Chr(i + 65)
    End Function

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Fields are checked top to bottom and the handler stops at the first failure, focusing
        ' that field, so OK is set only when every check passes.
        If CustomerName.Trim = String.Empty Then
            MessageBox.Show(MsgEnterCustomerName, PName, MessageBoxButtons.OK, Exclamation)
            txtCustomerName.Focus()
            Return
        End If

        If txtApplicationKey.Text.Trim = String.Empty Then
            MessageBox.Show(MsgEnterApplicationKey, PName, MessageBoxButtons.OK, Exclamation)
            txtApplicationKey.Focus()
            Return
        Else
            If Not txtApplicationKey.ValidateText Then
                MessageBox.Show(MsgAppKeyNotValid, PName, MessageBoxButtons.OK, Hand)
                txtApplicationKey.Focus()
                Return
            End If
        End If

        If txtActivationKey1.Text.Trim = String.Empty Then
            MessageBox.Show(MsgEnterActivationKey1, PName, MessageBoxButtons.OK, Exclamation)
            txtActivationKey1.Focus()
            Return
        Else
            If Not txtActivationKey1.ValidateText Then
                MessageBox.Show(MsgActivationKey1NotValid, PName, MessageBoxButtons.OK, Hand)
                txtActivationKey1.Focus()
                Return
            End If
        End If

        If txtActivationKey2.Text = String.Empty Then
            MessageBox.Show(MsgEnterActivationKey2, PName, MessageBoxButtons.OK, Exclamation)
            txtActivationKey2.Focus()
            Return
        Else
            ' Passes activation key 1's text to txtActivationKey2's default member; a False result
            ' rejects key 2.
            If Not txtActivationKey2(txtActivationKey1.Text) Then
                MessageBox.Show(MsgActivationKey2NotValid, PName, MessageBoxButtons.OK, Hand)
                txtActivationKey2.Focus()
                Return
            End If
        End If

        ' Setting DialogResult closes the form when it is shown modally, and the caller then sees
        ' OK.
        DialogResult = DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Trimmed on each read, so leading or trailing spaces typed by the user never reach the
    ''' caller.
    ''' </summary>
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
