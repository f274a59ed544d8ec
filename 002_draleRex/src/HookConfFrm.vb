Public Class HookConfFrm
    ''' <summary>
    ''' The combo is filled here rather than on Load, so a caller can preset its value before
    ''' ShowDialog.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        FillHookCombo()
    End Sub

    ''' <summary>
    ''' Binds the combo to one entry for each hook index 0 to 15, in loop order.
    ''' </summary>
    Private Sub FillHookCombo()
        cbHookType.Items.Clear()
        Dim alHooks As ArrayList
        Dim aHook As New HookTypeCls.HookType

        'Load the ArrayList with the HookType
        alHooks = New ArrayList
        cbHookType.Items.Clear()

        'Load the HookType Array
        For i As Integer = 0 To 15
            aHook = Hooks.Find(i)
            alHooks.Add(New Hook(aHook.Caption, aHook.Value))
        Next

        'Fill the combo 
        Me.cbHookType.DataSource = alHooks
        ' These strings must match Hook property names, or the binding will not find them.
        Me.cbHookType.DisplayMember = "Caption"
        Me.cbHookType.ValueMember = "Value"
    End Sub

    ''' <summary>
    ''' Enter moves focus to the next field because the form has no AcceptButton.
    ''' </summary>
    Private Sub txtDLL_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDLL.KeyDown
        If e.KeyCode = Keys.Enter Then
            txtClass.Focus()
        End If
    End Sub

    Private Sub txtClass_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtClass.KeyDown
        If e.KeyCode = Keys.Enter Then
            btnOK.Focus()
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Checks run in order: type, then DLL, then class. The first failure shows its message and
        ' keeps the dialog open. Text of only spaces counts as empty.
        If cbHookType.SelectedIndex < 0 Then
            MessageBox.Show(My.Resources.Strings.Msg_Hook_SelectType, PName, MessageBoxButtons.OK)
            Exit Sub
        End If

        If txtDLL.Text.Trim = String.Empty Then
            MessageBox.Show(My.Resources.Strings.Msg_Hook_SelectDll, PName, MessageBoxButtons.OK)
            Exit Sub
        End If

        If txtClass.Text.Trim = String.Empty Then
            MessageBox.Show(My.Resources.Strings.Msg_Hook_SelectClass, PName, MessageBoxButtons.OK)
            Exit Sub
        End If

        ' This form stores no values, so the choices stay in the controls.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
End Class
