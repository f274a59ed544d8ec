Imports System.Reflection.MethodBase
Imports renleNo.lorriLor
Imports System.Environment

Namespace My

    Partial Class MyApplication
        ''' <summary>
        ''' Runs before the main form is created, so ending here keeps the main window from ever
        ''' opening.
        ''' </summary>
        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup

            Initialize(Application.Info.Title, ProgramVersionEnum.ProductionVersion, True, LanguageEnum.English, True, False)

            ' A missing connection is only logged before the program stops, and the registration
            ' check below never runs.
            If DB.SQLConnection Is Nothing Then
                HandleError("Error: Invalid SQL connection parameters!", GetCurrentMethod.Name, ErrorMod.HandleType.LogOnly)

                End
                Return
            End If

            'Check Registration
            Dim sc As New renleNo.SecurityClass("W9NnZZYuCuxw8xBgIm3mI+APYs9PDOKuSl/05YgOdg3X2/AYBTPgZA==")
            If sc.CheckRegistration() Then
                sc = Nothing
                End
            End If

            sc = Nothing

        End Sub

    End Class
End Namespace
