''' <summary>
''' Dialog that asks the user how to register and shows the remaining day count given to its
''' constructor. The caller reads RegistrationMethod after the dialog closes. Escape and Enter click
''' the Cancel and OK buttons, which set DialogResult and so close the modal dialog.
''' </summary>
Public Class RegistrationTypeFrm
    Dim _DaysLeft As Integer
    Public ReadOnly Property RegistrationMethod() As lorriLor.RegistrationMethodEnum
        Get
            ' Stays None when neither radio button is checked; the phone option maps to Manual.
            Dim Method As lorriLor.RegistrationMethodEnum = lorriLor.RegistrationMethodEnum.None
            If rbInternet.Checked Then
                Method = lorriLor.RegistrationMethodEnum.Internet
            ElseIf rbPhone.Checked Then
                Method = lorriLor.RegistrationMethodEnum.Manual
            End If
            Return Method
        End Get
    End Property

    Public Sub New(ByVal DaysLeft As Integer)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _DaysLeft = DaysLeft
        Me.Text = String.Format(My.Resources.Strings.Msg_Reg_Title, PName)
    End Sub
    Private Sub RegistrationFrm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The count saved by the constructor is only written into the label here, on Load.
        Me.lblDaysLeft.Text = String.Format(My.Resources.Strings.Msg_Reg_DaysLeft, _DaysLeft.ToString)

    End Sub

    Private Sub RegistrationFrm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Any other key is ignored.
        If e.KeyCode = Keys.Escape Then
            'ESC
            btnCancel.PerformClick()
        ElseIf e.KeyCode = Keys.Return Then
            'ENTER
            btnOK.PerformClick()
        End If
    End Sub

    Private Sub lnkCompany_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkCompany.LinkClicked
        Try
            ' The link's displayed text is itself the target that gets launched.
            System.Diagnostics.Process.Start(Me.lnkCompany.Text)
        Catch ex As Exception
            ' Any failure to launch is reported to the user instead of propagating.
            MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Stop)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

End Class
