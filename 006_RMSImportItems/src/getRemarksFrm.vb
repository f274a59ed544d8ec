' A small dialog for entering remarks. The caller may preset Remarks before showing it and reads
' Remarks back after it closes. OK stores the trimmed text, Cancel clears it, and when the
' constructor flag is True, OK refuses empty text.
Imports draleRex.lorriLor
Imports draleRex.evvaRoModule
Imports RMSImportItems.ErrorMod
Imports System.Reflection.MethodBase

Public Class getRemarksFrm

    Public Remarks As String
    Private myValidate As Boolean

    Public Sub New(ByVal cValidate As Boolean)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call.
        Me.myValidate = cValidate
    End Sub

    Private Sub getRemarksFrm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtRemarks.Text = Remarks
        If txtRemarks.Text.Length > 0 Then
            ' Places the caret after any preset text so typing appends to it.
            txtRemarks.Select(txtRemarks.Text.Length, 0)
        End If
    End Sub

    ''' <summary>
    ''' Escape and Enter act as the Cancel and OK buttons by running their click handlers.
    ''' </summary>
    Private Sub getRemarksFrm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            btnCancel.PerformClick()
        ElseIf e.KeyCode = Keys.Enter Then
            btnOK.PerformClick()
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim sRemarks As String = CNull(txtRemarks.Text)

        ' While validation is required and the text is empty, the dialog stays open, because
        ' DialogResult is left unset.
        If myValidate AndAlso sRemarks = String.Empty Then
            MessageBox.Show(My.Resources.Strings.Msg_EnterRemarks, PName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            Remarks = sRemarks
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Cancel clears Remarks, so the caller reads an empty string rather than the preset text.
        Remarks = String.Empty
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
End Class
