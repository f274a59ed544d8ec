''' <summary>
''' Lets the user pick store or headquarters: each button sets the flag behind IsDBHeadquarters,
''' then sets DialogResult to OK, which closes the form when it is shown with ShowDialog.
''' </summary>
Public Class StoreHQFrm
    ''' <summary>
    ''' Stays False if the form closes without either button being clicked.
    ''' </summary>
    Dim _IsDBHeadquarters As Boolean = False
    Public ReadOnly Property IsDBHeadquarters() As Boolean
        Get
            Return _IsDBHeadquarters
        End Get
    End Property
    Private Sub StoreHQFrm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub btnStore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStore.Click
        _IsDBHeadquarters = False
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnHQ_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHQ.Click
        _IsDBHeadquarters = True
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub
End Class
