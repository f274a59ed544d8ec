''' <summary>
''' Lets the user choose between generating a key file and reading a license file, then closes. OK
''' closes only after one of the two radio buttons is checked, and it stores the choice in
''' RegistrationFileAction; Cancel closes without changing it.
''' </summary>
Public Class RegistrationFileFrm

#Region "Members"

    ''' <summary>
    ''' Members start at 1, so a field never assigned holds 0, which matches neither member.
    ''' </summary>
    Enum RegistrationFileActionEnum
        GenerateKeyFile = 1
        ReadLicenseFile = 2
    End Enum

    Private _RegistrationFileAction As RegistrationFileActionEnum

#End Region

#Region "Properties"
    Public Property RegistrationFileAction() As RegistrationFileActionEnum
        Get
            Return _RegistrationFileAction
        End Get
        Set(ByVal value As RegistrationFileActionEnum)
            _RegistrationFileAction = value
        End Set
    End Property
#End Region

#Region "Functions"
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' An empty result means the input is valid.
    ''' </summary>
    Private Function ValidateAction() As String
        Dim Message As String = String.Empty

        If rbGenerate.Checked = False AndAlso rbRead.Checked = False Then
            Return "Please choose an action."
        End If

        Return Message
    End Function

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim Message As String = ValidateAction()
        If String.IsNullOrEmpty(Message) = False Then
            ' DialogResult is not set here, so the form stays open for another try.
            MessageBox.Show(Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        'set registration file action
        If rbGenerate.Checked = True Then
            RegistrationFileAction = RegistrationFileActionEnum.GenerateKeyFile
        Else
            ' Validation has passed, so rbRead must be the checked button here.
            RegistrationFileAction = RegistrationFileActionEnum.ReadLicenseFile
        End If

        ' Closes the form after the action is stored, so the caller can read it once OK is
        ' returned.
        DialogResult = Windows.Forms.DialogResult.OK

    End Sub

#End Region

End Class
