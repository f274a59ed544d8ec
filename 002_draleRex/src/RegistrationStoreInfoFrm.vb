''' <summary>
''' Shows two sets of store details side by side: one read from the StoreInfoCurrent object and one
''' split out of the tilde-separated StoreInfoOriginal string. Both properties are set before the
''' form loads. OK closes the form with an OK result only after a Yes confirmation, while Cancel and
''' Esc close it with a Cancel result.
''' </summary>
Public Class RegistrationStoreInfoFrm
    ' store information submitted from BC
    Public Property StoreInfoOriginal As String
    ''' <summary>
    ''' If this is Nothing, Load fails at the ID read and the error goes to HandleError before any
    ''' box is filled.
    ''' </summary>
    Public Property StoreInfoCurrent As StoreInfoClass

    Private Sub RegistrationStoreInfoFrm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try
            ' fill rms store data
            txtStoreID.Text = StoreInfoCurrent.ID.ToString
            txtStoreName.Text = StoreInfoCurrent.Name
            txtPhoneNumber.Text = StoreInfoCurrent.Phone

            ' fill bc store data
            If Not String.IsNullOrEmpty(StoreInfoOriginal) Then
                ' For example, "12~Main~555~900" fills four boxes; "12~Main" leaves phone and
                ' merchant empty; any part past the fourth is ignored.
                Dim StoreInfo As String() = StoreInfoOriginal.Split(New Char() {CChar("~")})
                txtBcStoreID.Text = If(StoreInfo.Length > 0, StoreInfo(0), String.Empty)
                txtBcStoreName.Text = If(StoreInfo.Length > 1, StoreInfo(1), String.Empty)
                txtBcPhoneNumber.Text = If(StoreInfo.Length > 2, StoreInfo(2), String.Empty)
                txtBcMerchantNumber.Text = If(StoreInfo.Length > 3, StoreInfo(3), String.Empty)
            End If
        Catch ex As Exception
            HandleError(ex, Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ' Handles Esc key
    Private Sub RegistrationStoreInfoFrm_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            ' Esc goes through the Cancel button's handler, so it closes the dialog the same way
            ' with a Cancel result.
            btnCancel.PerformClick()
        End If
    End Sub

    ' handles OK button click
    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
        ' Answering No leaves DialogResult unset, so the dialog stays open for editing.
        If MessageBox.Show("Are you sure the information is correct?", PName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    ' handles Cancel button click
    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
End Class
