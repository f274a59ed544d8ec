''' <summary>
''' Options: the program's settings (bcVarsCls, read from My.Settings) in a property grid; OK saves
''' them to My.Settings and hands them to the program (MainModule.bcVars), so they take effect at
''' once; Cancel leaves them as they were.
''' </summary>
Public Class ConfigFrm
    Inherits Form
    Private ReadOnly Vars As New bcVarsCls
    Friend pgOptions As New PropertyGrid With {.Name = "pgOptions", .Dock = DockStyle.Fill, .ToolbarVisible = False, .PropertySort = PropertySort.Categorized}
    Friend btnOK As New Button With {.Name = "btnOK", .Text = "OK"}
    Friend btnCancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "Options"
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        MaximizeBox = False
        ShowInTaskbar = False
        ClientSize = New Size(420, 380)
        AcceptButton = btnOK
        CancelButton = btnCancel
        pgOptions.SelectedObject = Vars
        Dim Buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = 34}
        Buttons.Controls.AddRange(New Control() {btnCancel, btnOK})
        Controls.AddRange(New Control() {pgOptions, Buttons})
        AddHandler btnOK.Click, AddressOf btnOK_Click
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs)
        Vars.SaveValues()
        MainModule.bcVars = Vars
        DialogResult = DialogResult.OK
    End Sub
End Class
