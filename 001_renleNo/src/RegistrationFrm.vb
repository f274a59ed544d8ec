''' <summary>
''' Dialog that shows the remaining day count and lets the user choose a registration route with
''' radio buttons. The caller passes the count to the constructor, shows the form, then reads
''' DialogResult and RegistrationMethod. Enter and Escape trigger OK and Cancel.
''' </summary>
Public Class RegistrationFrm

    Private _DaysLeft As Integer

#Region " Properties "
    Public ReadOnly Property RegistrationMethod() As RegistrationMethodEnum
        Get
            Dim Method As RegistrationMethodEnum
            ' With neither button checked the result is None, even after OK.
            If rbInternet.Checked Then
                Method = RegistrationMethodEnum.Internet
            ElseIf rbPhone.Checked Then
                Method = RegistrationMethodEnum.Manual
            Else
                Method = RegistrationMethodEnum.None
            End If
            Return Method
        End Get
    End Property
#End Region

    Public Sub New(ByVal DaysLeft As Integer)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _DaysLeft = DaysLeft
        Me.Text = String.Format(My.Resources.Strings.Msg_Reg_Title, PName)

    End Sub

    Private Sub RegistrationFrm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblDaysLeft.Text = String.Format(My.Resources.Strings.Msg_Reg_DaysLeft, _DaysLeft.ToString())
    End Sub

    Private Sub RegistrationFrm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            ' PerformClick runs the button's Click handler, so keys and mouse set DialogResult
            ' identically.
            btnCancel.PerformClick()
        ElseIf e.KeyCode = Keys.Return Then
            btnOK.PerformClick()
        End If
    End Sub

    Private Sub lnkCompany_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkCompany.LinkClicked
        Try
            ' The label's own text is launched; any failure shows a message instead of escaping.
            System.Diagnostics.Process.Start(lnkCompany.Text)
        Catch ex As Exception
            MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Stop)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' On a modally shown form, setting DialogResult closes it.
        DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

End Class
