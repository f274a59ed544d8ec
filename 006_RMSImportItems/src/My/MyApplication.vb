' Turns any unhandled exception into an error box titled with the application name, closing the
' splash screen first, then ends the application.
Namespace My

    Partial Friend Class MyApplication

        Private Sub MyApplication_UnhandledException(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            HideSplashScreen()
            MessageBox.Show(e.Exception.Message, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.ExitApplication = True
        End Sub

    End Class

End Namespace
