''' <summary>
''' Reads and writes one command string held in slot 10 of a late-bound session's Variable
''' collection, used to signal POS actions such as concluding, posting or refreshing.
''' SetVariableCommandForHTML turns an enum value into fixed upper-case text and stores it, while
''' HTMLMessageIs maps the enum the same way and compares, so the two Select blocks must stay in
''' step. An empty slot means no command is pending, which HTMLMessageIsInProcess reports and
''' ClearVariable restores.
''' </summary>
Public Class RMSHtmlCmdCls

    ''' <summary>
    ''' UseCustomValue has no case of its own in either Select, so it falls to Case Else and uses
    ''' the caller's CustomValue string, as does any value not listed.
    ''' </summary>
    Public Enum enumHtmlActionVariable

        ClearVariable = 0
        ConcludeTransaction = 1
        PickUpEntireOrder = 2
        PostTransaction = 3
        RefreshDisplay = 4
        Secure = 5
        SelectCustomer = 6
        SetSalesRep = 7
        ToggleReceiptPrintersOn = 8
        UseCustomValue = 9

    End Enum

    ''' <summary>
    ''' Session is late bound, so a session object without a Variable member fails only at run time,
    ''' and any exception is rethrown to the caller.
    ''' </summary>
    Public Sub SetVariableCommandForHTML(ByRef Session As Object, ByVal Action As enumHtmlActionVariable, Optional ByVal CustomValue As String = "")

        Try
            Select Case Action

                Case enumHtmlActionVariable.ClearVariable
                    Session.Variable(10) = String.Empty

                Case enumHtmlActionVariable.ConcludeTransaction
                    Session.Variable(10) = ("CONCLUDE")

                Case enumHtmlActionVariable.PickUpEntireOrder
                    Session.Variable(10) = ("PICKUPENTIREORDER")

                Case enumHtmlActionVariable.PostTransaction
                    Session.Variable(10) = ("POSTTRANSACTION")

                Case enumHtmlActionVariable.RefreshDisplay
                    Session.Variable(10) = ("REFRESHDISPLAY")

                Case enumHtmlActionVariable.Secure
                    Session.Variable(10) = ("SECURE")

                Case enumHtmlActionVariable.SelectCustomer
                    Session.Variable(10) = ("SELECTCUSTOMER")

                Case enumHtmlActionVariable.SetSalesRep
                    Session.Variable(10) = ("SETSALESREP")

                Case enumHtmlActionVariable.ToggleReceiptPrintersOn
                    Session.Variable(10) = ("TOGGLERECEIPTPRINTERSON")

                ' With the default CustomValue, UseCustomValue stores an empty string and so has
                ' the same effect as ClearVariable.
                Case Else
                    Session.Variable(10) = CustomValue

            End Select

        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' True whenever the slot holds any command, whatever its text, and a Nothing session returns
    ''' False instead of failing.
    ''' </summary>
    Public Function HTMLMessageIsInProcess(ByRef Session As Object) As Boolean
        Dim result As Boolean = False

        If Session IsNot Nothing Then
            result = (evvaRoModule.CNull(Session.Variable(10)) <> String.Empty)
        End If

        Return result
    End Function


    ''' <summary>
    ''' Same test as HTMLMessageIs with ConcludeTransaction, so the literal here must match the one
    ''' SetVariableCommandForHTML writes.
    ''' </summary>
    Public Function HTMLMessageIsConclude(ByRef Session As Object) As Boolean
        Dim result As Boolean = False

        Try

            If Session IsNot Nothing Then
                result = (evvaRoModule.CNull(Session.Variable(10)) = "CONCLUDE")
            End If

        Catch ex As Exception
            Throw
        End Try

        Return result
    End Function


    ''' <summary>
    ''' Passing ClearVariable tests for an empty slot, and UseCustomValue or any unlisted value
    ''' tests against CustomValue. For example, after storing RefreshDisplay, asking for
    ''' RefreshDisplay matches, but asking for ClearVariable does not.
    ''' </summary>
    Public Function HTMLMessageIs(ByRef Session As Object, ByVal Action As enumHtmlActionVariable, Optional CustomValue As String = "") As Boolean
        Dim result As Boolean = False
        Dim ActionString As String = String.Empty

        Try

            If Session IsNot Nothing Then

                Select Case Action

                    Case enumHtmlActionVariable.ClearVariable
                        ActionString = String.Empty

                    Case enumHtmlActionVariable.ConcludeTransaction
                        ActionString = "CONCLUDE"

                    Case enumHtmlActionVariable.PickUpEntireOrder
                        ActionString = "PICKUPENTIREORDER"

                    Case enumHtmlActionVariable.PostTransaction
                        ActionString = "POSTTRANSACTION"

                    Case enumHtmlActionVariable.RefreshDisplay
                        ActionString = "REFRESHDISPLAY"

                    Case enumHtmlActionVariable.Secure
                        ActionString = "SECURE"

                    Case enumHtmlActionVariable.SelectCustomer
                        ActionString = "SELECTCUSTOMER"

                    Case enumHtmlActionVariable.SetSalesRep
                        ActionString = "SETSALESREP"

                    Case enumHtmlActionVariable.ToggleReceiptPrintersOn
                        ActionString = "TOGGLERECEIPTPRINTERSON"

                    Case Else
                        ActionString = CustomValue

                End Select

                result = (evvaRoModule.CNull(Session.Variable(10)) = ActionString)

            End If

        Catch ex As Exception
            Throw
        End Try

        Return result
    End Function

End Class
