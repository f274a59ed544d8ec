''' <summary>
''' Closes the form when Escape reaches its KeyDown handler; the test button's click handler is
''' empty and does nothing.
''' </summary>
Public Class TestFrm

    Private Sub TestFrm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub btnTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTest.Click

    End Sub
End Class
