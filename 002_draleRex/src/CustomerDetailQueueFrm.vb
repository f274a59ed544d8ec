''' <summary>
''' Collects a required comment and returns it through the Comment property. The OK handler rejects
''' text that is empty after trimming, then asks for a Yes/No confirmation; only on Yes does it
''' store the trimmed text and set DialogResult to OK. Pressing Esc triggers the Cancel button,
''' which sets DialogResult to Cancel.
''' </summary>
Public Class CustomerDetailQueueFrm

    ''' <summary>
    ''' Stays empty unless OK passes both checks, so a caller should read it only after an OK
    ''' result.
    ''' </summary>
    Private _Comment As String = String.Empty
    Public Property Comment() As String
        Get
            Return _Comment
        End Get
        Set(ByVal value As String)
            _Comment = value
        End Set
    End Property

    Private Sub CustomerDetailQueueFrm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        txtComment.Focus()
    End Sub

    Private Sub CustomerDetailQueueFrm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Check if the Esc key is pressed and perform the Click event of the Cancel button
        If e.KeyCode = Keys.Escape Then
            btnCancel.PerformClick()
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If String.IsNullOrEmpty(txtComment.Text.Trim) Then
            MessageBox.Show("Please enter a comment for identification purposes.", PName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtComment.Focus()
            Exit Sub
        Else
            ' Any answer but Yes leaves the form open and Comment unchanged.
            If MessageBox.Show("Send store information to BC Registration Service?", PName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then
                Exit Sub
            End If

            Comment = txtComment.Text.Trim
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
End Class
