''' <summary>
''' Asks the date from which the worksheets take effect.
''' </summary>
Public Class EffectiveDateFrm
    Inherits Form
    Friend dtpEffectiveDate As New DateTimePicker With {.Name = "dtpEffectiveDate", .Format = DateTimePickerFormat.Short, .Location = New Point(110, 12), .Width = 120}
    Friend btnOK As New Button With {.Name = "btnOK", .Text = "OK", .Location = New Point(74, 45), .DialogResult = DialogResult.OK}
    Friend btnCancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .Location = New Point(155, 45), .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = My.Application.Info.Title
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        MaximizeBox = False
        MinimizeBox = False
        ClientSize = New Size(245, 80)
        AcceptButton = btnOK
        CancelButton = btnCancel
        Controls.AddRange(New Control() {New Label With {.Text = "Effective date:", .Location = New Point(12, 15), .AutoSize = True}, dtpEffectiveDate, btnOK, btnCancel})
    End Sub

    Public ReadOnly Property EffectiveDate As Date
        Get
            Return dtpEffectiveDate.Value.Date
        End Get
    End Property
End Class
