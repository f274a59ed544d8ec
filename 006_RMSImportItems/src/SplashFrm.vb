' Splash window that fills its version label from the application's assembly version. Built with
' AllowClose False, as the parameterless constructor does, it shows a wait cursor and ignores
' Escape and clicks; with True, Escape or a click on the main panel sets DialogResult to Cancel,
' which closes the form when it was shown with ShowDialog. Closing always restores the default
' cursor.
Option Strict On
Option Explicit On

Imports System.Windows.Forms

Public NotInheritable Class SplashFrm

    Private _AllowClose As Boolean = False

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub
    Public Sub New(ByVal AllowClose As Boolean)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        _AllowClose = AllowClose

    End Sub
    Private Sub SplashFrm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        'Set the form text.
        Version.Text = System.String.Format(My.Resources.Strings.Msg_Version,
              My.Application.Info.Version.Major, My.Application.Info.Version.Minor,
              My.Application.Info.Version.Build, My.Application.Info.Version.Revision)

        If _AllowClose = False Then Me.Cursor = Cursors.WaitCursor

    End Sub
    Private Sub SplashFrm_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown

        If _AllowClose = False Then Exit Sub

        If e.KeyCode = Keys.Escape Then
            DialogResult = DialogResult.Cancel
        End If

    End Sub
    Private Sub SplashFrm_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles MyBase.FormClosed

        Me.Cursor = Cursors.Default

    End Sub
    Private Sub MainLayoutPanel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MainLayoutPanel.Click

        If _AllowClose = False Then Exit Sub

        DialogResult = DialogResult.Cancel

    End Sub

End Class
