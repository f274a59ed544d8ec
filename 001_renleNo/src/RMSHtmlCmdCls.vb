''' <summary>
''' Records which HTML-driven action is pending by writing a keyword into slot 10 of the session's
''' Variable collection, and reports whether an action is pending by checking that the same slot is
''' non-empty. Both members use late binding on the Session object they are passed.
''' </summary>
Public Class RMSHtmlCmdCls

    Public Enum enumHtmlActionVariable
        ClearVariable = 0
        RefreshDisplay = 1
        SetSalesRep = 2
        ConcludeTransaction = 3
        PickUpEntireOrder = 4
        PostTransaction = 5
        Secure = 6
        UseCustomValue = 7
    End Enum

    Public Sub SetVariableCommandForHTML(ByRef Session As Object, ByVal Action As enumHtmlActionVariable, Optional ByVal CustomValue As String = "")
        Try
            Select Case Action
                Case enumHtmlActionVariable.RefreshDisplay
                    Session.Variable(10) = "REFRESHDISPLAY"

                Case enumHtmlActionVariable.SetSalesRep
                    Session.Variable(10) = "SETSALESREP"

                Case enumHtmlActionVariable.ConcludeTransaction
                    Session.Variable(10) = "CONCLUDE"

                Case enumHtmlActionVariable.PickUpEntireOrder
                    Session.Variable(10) = "PICKUPENTIREORDER"

                Case enumHtmlActionVariable.PostTransaction
                    Session.Variable(10) = "POSTTRANSACTION"

                Case enumHtmlActionVariable.Secure
                    Session.Variable(10) = "SECURE"

                Case enumHtmlActionVariable.ClearVariable
                    Session.Variable(10) = ""

                ' UseCustomValue and any value outside the enum land here and write CustomValue,
                ' so calling without a CustomValue stores the empty default and has the same
                ' effect as ClearVariable.
                Case Else
                    Session.Variable(10) = CustomValue

            End Select
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Function HTMLMessageIsInProcess(ByRef Session As Object) As Boolean
        '--- default return value
        HTMLMessageIsInProcess = False

        ' A missing session gives False rather than an error.
        If Not Session Is Nothing Then
            ' Any non-empty value in slot 10, including a custom one, counts as in process, so
            ' only ClearVariable (or an empty custom value) makes this return False again.
            HTMLMessageIsInProcess = (CNull(Session.Variable(10)) <> "")
        End If
    End Function
End Class
