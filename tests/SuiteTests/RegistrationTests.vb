Imports renleNo

''' <summary>
''' The licence check and the registration screens of both libraries, opened as their callers
''' open them.
''' </summary>
Module RegistrationTests
    ''' <summary>
    ''' PerformClick runs the button's Click handler at once on the calling thread. Inside an OnForm
    ''' action that is the form's own thread, because OnForm posts its action with BeginInvoke. The
    ''' True result lets Click also be the act of a Do_ step, which reports True once its work is
    ''' done.
    ''' </summary>
    Private Function Click(ByVal f As Form, ByVal button As String) As Boolean
        UiScript.Ctl(Of Button)(f, button).PerformClick()
        Return True
    End Function

    ''' <summary>With the native licence library absent there is no serial, and the check refuses.</summary>
    Public Sub TestLicenceCheckRefusesWithoutLicenceLibrary()
        ' CheckRegistration runs inside Run, so the refusal message it opens is answered by the
        ' script's timer while that box's own loop runs. If no box containing the text appears
        ' within about 15 seconds of 100 ms ticks, Run throws a timeout instead.
        lorriLor.PName = "HQ Distribution List"
        Dim blocked As Boolean
        Dim script As New UiScript
        script.Answer("missing required system files", DialogResult.OK) _
            .Run(Sub() blocked = New SecurityClass("W9NnZZYuCuxw8xBgIm3mI+APYs9PDOKuSl/05YgOdg3X2/AYBTPgZA==").CheckRegistration())
        Check(blocked, "the program is blocked")
    End Sub

    ''' <summary>Both method screens show the days left and hand back the chosen method.</summary>
    Public Sub TestMethodScreensReturnChoice()
        lorriLor.PName = "Tool"
        Dim f1 As New RegistrationFrm(12)
        Dim script As New UiScript
        ' The step matches only when the newest visible form is a RegistrationFrm. If the Check
        ' inside throws, the error becomes the script's failure and the OK click never happens.
        ' The next tick then cancels the modal form, so ShowDialog returns and Run rethrows.
        script.OnForm(Of RegistrationFrm)(Sub(f)
                                              Check(UiScript.Ctl(Of Label)(f, "lblDaysLeft").Text.Contains("12"), "days left")
                                              ' Choosing the phone option is expected to come back
                                              ' as RegistrationMethodEnum.Manual once ShowDialog
                                              ' has returned.
                                              UiScript.Ctl(Of RadioButton)(f, "rbPhone").Checked = True
                                              Click(f, "btnOK")
                                          End Sub).Run(Sub() f1.ShowDialog())
        AreEqual(lorriLor.RegistrationMethodEnum.Manual, f1.RegistrationMethod, "renleNo method")
        draleRex.PName = "Tool"
        ' No option is touched on this screen before OK, so the Internet method asserted below is
        ' the one the screen starts with. The title is expected to be built from the PName set
        ' just above.
        Dim f2 As New draleRex.RegistrationTypeFrm(3)
        script = New UiScript
        script.OnForm(Of draleRex.RegistrationTypeFrm)(Sub(f) Click(f, "btnOK")).Run(Sub() f2.ShowDialog())
        AreEqual(draleRex.lorriLor.RegistrationMethodEnum.Internet, f2.RegistrationMethod, "draleRex method")
        AreEqual("Tool Registration", f2.Text, "title")
    End Sub

    ''' <summary>Internet registration refuses a blank name and a malformed key, takes a good key.</summary>
    Public Sub TestInternetRegistrationChecksFields()
        lorriLor.PName = "Tool"
        Dim key As String = SerialNumberClass.GenerateRandom()
        Dim frm As New RegistrationFrmAuto(20, "SERIAL")
        Dim script As New UiScript
        ' The steps follow the order in which the form checks its fields. OK on the empty form
        ' raises the customer-name message first. Once that is answered the same form is newest
        ' again and gets a name and a malformed key, which draws the key message. The typed name
        ' stays in its box, so the third step only replaces the key.
        script.OnForm(Of RegistrationFrmAuto)(Sub(f) Click(f, "btnOK")) _
            .Answer("customer name", DialogResult.OK) _
            .OnForm(Of RegistrationFrmAuto)(Sub(f)
                                                UiScript.Ctl(Of TextBox)(f, "txtCustomerName").Text = "Corner Store"
                                                UiScript.Ctl(Of EditBoxSerialNumber)(f, "txtApplicationKey").Text = "ABCDABCDABCDABCD"
                                                Click(f, "btnOK")
                                            End Sub) _
            .Answer("not valid. (2)", DialogResult.OK) _
            .OnForm(Of RegistrationFrmAuto)(Sub(f)
                                                UiScript.Ctl(Of EditBoxSerialNumber)(f, "txtApplicationKey").Text = key
                                                Click(f, "btnOK")
                                            End Sub) _
            .Run(Sub() frm.ShowDialog())
        AreEqual(DialogResult.OK, frm.DialogResult, "result")
        AreEqual("Corner Store|" & key, frm.CustomerName & "|" & frm.ApplicationKey, "values")
    End Sub

    ''' <summary>The registration service is not reachable here, so registering is refused.</summary>
    Public Sub TestRegistrationServiceRefuses()
        Dim refused As Boolean = False
        Try
            ' Using disposes the service object whether the call fails or not. Only a WebException
            ' counts as the refusal: any other exception leaves the test and is reported by the
            ' runner as a failure. A call that returns normally leaves refused False, so the check
            ' below fails.
            Using service As New SupportBC.registrationservice()
                service.RegistrationService(New SupportBC.RegistrationInformation With {.AppGUID = Guid.NewGuid, .CustomerName = "C", .ApplicationKey = "K", .SerialNumber = "S"})
            End Using
        Catch ex As Net.WebException
            refused = True
        End Try
        Check(refused, "refused")
    End Sub

    ''' <summary>
    ''' Phone activation shows the licence code with its check letter, keeps activation key 1
    ''' between openings and checks in order: customer name, application key, key 1, key 2
    ''' missing, key 2 refused (the vendor's answer cannot be checked here).
    ''' </summary>
    Public Sub TestManualRegistrationChecksActivationKey()
        ' An empty string from Initialize is taken as success; anything else stops the test before
        ' a screen opens.
        AreEqual("", lorriLor.Initialize(False, "Tool"), "initialize")
        Dim appGuid As String = Guid.NewGuid().ToString
        Dim code As String = Nothing, key1 As String = Nothing, key1Again As String = Nothing
        ' The sixteen-character serial is expected to appear grouped in fours with dashes and a
        ' check letter appended, so ABCD1234EFGH5678 is read back as ABCD-1234-EFGH-5678-C.
        Dim frm As New RegistrationFrmManual("ABCD1234EFGH5678", appGuid)
        Dim script As New UiScript
        script.OnForm(Of RegistrationFrmManual)(Sub(f)
                                                    code = UiScript.Ctl(Of MaskedTextBox)(f, "txtSerialNumber").Text
                                                    Click(f, "btnOK")
                                                End Sub) _
            .Answer("Enter customer name.", DialogResult.OK) _
            .OnForm(Of RegistrationFrmManual)(Sub(f)
                                                  UiScript.Ctl(Of TextBox)(f, "txtCustomerName").Text = "Corner Store"
                                                  UiScript.Ctl(Of EditBoxSerialNumber)(f, "txtApplicationKey").Text = "ABCDABCDABCDABCD"
                                                  Click(f, "btnOK")
                                              End Sub) _
            .Answer("Application key is not valid.", DialogResult.OK) _
            .OnForm(Of RegistrationFrmManual)(Sub(f)
                                                  ' A generated application key gets past the key
                                                  ' check. Key 1 is read in the same step, from a box
                                                  ' the test never types into.
                                                  UiScript.Ctl(Of EditBoxSerialNumber)(f, "txtApplicationKey").Text = SerialNumberClass.GenerateRandom()
                                                  key1 = UiScript.Ctl(Of EditBoxSerialNumber)(f, "txtActivationKey1").Text
                                                  Click(f, "btnOK")
                                              End Sub) _
            .Answer("Enter activation key 2.", DialogResult.OK) _
            .OnForm(Of RegistrationFrmManual)(Sub(f)
                                                  ' Key 2 is generated, so it is well formed. The
                                                  ' refusal that follows therefore concerns its value,
                                                  ' after the screen first reported it missing.
                                                  UiScript.Ctl(Of EditBoxSerialNumber)(f, "txtActivationKey2").Text = SerialNumberClass.GenerateRandom()
                                                  Click(f, "btnOK")
                                              End Sub) _
            .Answer("Activation key 2 is not valid.", DialogResult.OK) _
            .OnForm(Of RegistrationFrmManual)(Sub(f) Click(f, "btnCancel")) _
            .Run(Sub() frm.ShowDialog())
        AreEqual("ABCD-1234-EFGH-5678-C", code, "licence code with its check letter")
        AreEqual(DialogResult.Cancel, frm.DialogResult, "result")
        ' Reopened with the same serial and appGuid, the screen is only read and cancelled. Since
        ' nothing is typed into it, the key 1 it shows must come from the first opening.
        Dim again As New RegistrationFrmManual("ABCD1234EFGH5678", appGuid)
        script = New UiScript
        script.OnForm(Of RegistrationFrmManual)(Sub(f)
                                                    key1Again = UiScript.Ctl(Of EditBoxSerialNumber)(f, "txtActivationKey1").Text
                                                    Click(f, "btnCancel")
                                                End Sub).Run(Sub() again.ShowDialog())
        ' ValidateSerial returns an empty string for a well-formed serial. This rules out key 1
        ' being a blank that would match trivially on both openings.
        Check(SerialNumberClass.ValidateSerial(key1) = "", "key 1 well-formed")
        AreEqual(key1, key1Again, "key 1 kept")
    End Sub

    ''' <summary>The key file screen hands back the action chosen.</summary>
    Public Sub TestKeyFileScreenReturnsAction()
        draleRex.PName = "Tool"
        Dim frm As New draleRex.RegistrationFileFrm
        Dim script As New UiScript
        script.OnForm(Of draleRex.RegistrationFileFrm)(Sub(f)
                                                         UiScript.Ctl(Of RadioButton)(f, "rbRead").Checked = True
                                                         Click(f, "btnOK")
                                                     End Sub) _
            .Run(Sub() frm.ShowDialog())
        AreEqual(draleRex.RegistrationFileFrm.RegistrationFileActionEnum.ReadLicenseFile, frm.RegistrationFileAction, "action")
    End Sub

    ''' <summary>The comment screen refuses a blank comment and asks before it sends.</summary>
    Public Sub TestCommentScreenNeedsComment()
        draleRex.PName = "Tool"
        Dim frm As New draleRex.CustomerDetailQueueFrm
        Dim script As New UiScript
        ' The first OK with an empty comment must raise the comment message. After it is answered
        ' the screen is newest again and gets a comment padded with spaces.
        script.OnForm(Of draleRex.CustomerDetailQueueFrm)(Sub(f) Click(f, "btnOK")) _
            .Answer("enter a comment", DialogResult.OK) _
            .OnForm(Of draleRex.CustomerDetailQueueFrm)(Sub(f)
                                                            UiScript.Ctl(Of TextBox)(f, "txtComment").Text = " new store "
                                                            Click(f, "btnOK")
                                                        End Sub) _
            .Answer("Send store information", DialogResult.Yes) _
            .Run(Sub() frm.ShowDialog())
        ' The spaces typed around the comment are expected to be trimmed, so ' new store ' comes
        ' back as 'new store'.
        AreEqual("new store", frm.Comment, "comment")
    End Sub
    ''' <summary>Connects draleRex to a store database that holds the store's details.</summary>
    Private Sub ConnectStore(ByVal database As String, ByVal phone As String)
        ' The connection is written and Configuration replaced by a single row for store 12 before
        ' InitializeBC, which is expected to return an empty string once it can reach that
        ' database. The phone goes in as a parameter so an empty string is stored as it is.
        TestDb.SaveConnection(draleRex.BCRegKeyRMS, database)
        TestDb.Exec(database, "DELETE FROM Configuration; INSERT INTO Configuration (StoreID, StoreName, StorePhone, StoreEmail) VALUES (12, 'Corner Store', @Phone, 'shop@example.com')", "@Phone", phone)
        AreEqual("", draleRex.InitializeBC(), "initialize")
    End Sub

    ''' <summary>
    ''' Internet registration shows the store from the database, refuses a malformed key, sends the
    ''' store details with a comment to the registration service, which refuses here, and takes a
    ''' well-formed key.
    ''' </summary>
    Public Sub TestInternetRegistrationScreenSendsAndChecksKey()
        ConnectStore("REGSTORE", "555-0100")
        Dim key As String = draleRex.SerialNumberClass.GenerateRandom()
        Dim storeName As String = Nothing
        Dim frm As New draleRex.RegistrationInternetFrm(New draleRex.LicenseClass(5), False)
        Dim script As New UiScript
        ' The store name is read from the box the screen filled from the Configuration row. Then a
        ' malformed key is refused before anything is sent.
        script.OnForm(Of draleRex.RegistrationInternetFrm)(Sub(f)
                                                              storeName = UiScript.Ctl(Of TextBox)(f, "txtStoreName").Text
                                                              UiScript.Ctl(Of MaskedTextBox)(f, "txtSerialNumber").Text = "ABCDABCDABCDABCD"
                                                              Click(f, "btnOK")
                                                          End Sub) _
            .Answer("not valid. (2)", DialogResult.OK) _
            .OnForm(Of draleRex.RegistrationInternetFrm)(Sub(f) Click(f, "btnSend")) _
            .OnForm(Of draleRex.CustomerDetailQueueFrm)(Sub(f)
                                                            ' The send button opens this comment screen. After
                                                            ' the comment and the Yes to sending, the service's
                                                            ' refusal is expected as a message naming
                                                            ' btnSend_Click. Only after that is the registration
                                                            ' screen newest again.
                                                            UiScript.Ctl(Of TextBox)(f, "txtComment").Text = "new store"
                                                            Click(f, "btnOK")
                                                        End Sub) _
            .Answer("Send store information", DialogResult.Yes) _
            .Answer("Method: btnSend_Click", DialogResult.OK) _
            .OnForm(Of draleRex.RegistrationInternetFrm)(Sub(f)
                                                              ' Even after the send has failed, a well-formed key
                                                              ' still closes the screen, and ApplicationKey hands
                                                              ' it back.
                                                              UiScript.Ctl(Of MaskedTextBox)(f, "txtSerialNumber").Text = key
                                                              Click(f, "btnOK")
                                                          End Sub) _
            .Run(Sub() frm.ShowDialog())
        AreEqual("Corner Store", storeName, "store name")
        AreEqual(key, frm.ApplicationKey, "key")
    End Sub

    ''' <summary>A store without a phone number cannot register: the screen says so and disables OK.</summary>
    Public Sub TestInternetRegistrationNeedsStorePhone()
        ConnectStore("REGSTORE2", "")
        ' okEnabled starts True, so the check below passes only if the screen step actually read a
        ' disabled button.
        Dim okEnabled As Boolean = True
        Dim script As New UiScript
        Dim frm As draleRex.RegistrationInternetFrm = Nothing
        ' The missing phone is reported from the constructor itself. The form is therefore built
        ' inside Run, under a script that only answers that message, and shown afterwards under a
        ' second script.
        script.Answer("phone number is missing", DialogResult.OK) _
            .Run(Sub() frm = New draleRex.RegistrationInternetFrm(New draleRex.LicenseClass(5), False))
        script = New UiScript
        script.OnForm(Of draleRex.RegistrationInternetFrm)(Sub(f)
                                                              okEnabled = UiScript.Ctl(Of Button)(f, "btnOK").Enabled
                                                              Click(f, "btnCancel")
                                                          End Sub).Run(Sub() frm.ShowDialog())
        Check(Not okEnabled, "OK disabled")
    End Sub

    ''' <summary>The store confirmation shows the current store beside the one on record, and asks.</summary>
    Public Sub TestStoreConfirmationScreen()
        ConnectStore("REGSTORE", "555-0100")
        ' StoreInfoOriginal holds ~-separated fields, and the expected text shows where they go: 9
        ' to txtBcStoreID, Old Name to txtBcStoreName and M-77 to txtBcMerchantNumber. The third
        ' field is not among the boxes read. The current side, 12 and Corner Store, comes from a
        ' new StoreInfoClass reading the row ConnectStore wrote.
        Dim frm As New draleRex.RegistrationStoreInfoFrm With {.StoreInfoCurrent = New draleRex.StoreInfoClass, .StoreInfoOriginal = "9~Old Name~555-0199~M-77"}
        Dim shown As String = Nothing
        Dim script As New UiScript
        script.OnForm(Of draleRex.RegistrationStoreInfoFrm)(Sub(f)
                                                               ' The five boxes are joined with | in a fixed order,
                                                               ' so one comparison checks each box's text and its
                                                               ' place.
                                                               shown = String.Join("|", From n In {"txtStoreID", "txtStoreName", "txtBcStoreID", "txtBcStoreName", "txtBcMerchantNumber"} Select UiScript.Ctl(Of TextBox)(f, n).Text)
                                                               Click(f, "btnOK")
                                                           End Sub) _
            .Answer("Are you sure", DialogResult.Yes) _
            .Run(Sub() frm.ShowDialog())
        AreEqual("12|Corner Store|9|Old Name|M-77", shown, "shown")
        AreEqual(DialogResult.OK, frm.DialogResult, "confirmed")
    End Sub
End Module
