Imports System.Data.SqlClient

''' <summary>
''' Asks what to purge: the date before which history goes, on headquarters the store, and whether
''' items created before that date that never moved go too.
''' </summary>
Public Class PurgeFrm
    Inherits Form
    Friend dtpDate As New DateTimePicker With {.Name = "dtpDate", .Format = DateTimePickerFormat.Short, .Location = New Point(110, 12), .Width = 150}
    Friend cbStore As New ComboBox With {.Name = "cbStore", .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(110, 40), .Width = 150}
    Friend chkItems As New CheckBox With {.Name = "chkItems", .Text = "Also purge old items that never moved", .Location = New Point(12, 70), .AutoSize = True}
    Friend btnOK As New Button With {.Name = "btnOK", .Text = "Purge", .Location = New Point(154, 100), .DialogResult = DialogResult.OK}
    Friend btnCancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .Location = New Point(235, 100), .DialogResult = DialogResult.Cancel}

    Public Sub New(ByVal IsHeadquarters As Boolean)
        Text = My.Application.Info.Title
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        MaximizeBox = False
        MinimizeBox = False
        ClientSize = New Size(320, 135)
        CancelButton = btnCancel
        dtpDate.Value = Date.Today.AddYears(-1)
        Controls.AddRange(New Control() {New Label With {.Text = "Purge before:", .Location = New Point(12, 15), .AutoSize = True}, dtpDate, chkItems, btnOK, btnCancel})
        If IsHeadquarters Then
            ' The stores of the headquarters database; the purge takes one at a time.
            Dim Stores As New DataTable
            Using da As New SqlDataAdapter("SELECT ID, Name FROM Store ORDER BY ID", renleNo.lorriLor.DB.SQLConnection)
                da.Fill(Stores)
            End Using
            cbStore.DataSource = Stores
            cbStore.DisplayMember = "Name"
            cbStore.ValueMember = "ID"
            Controls.AddRange(New Control() {New Label With {.Text = "Store:", .Location = New Point(12, 43), .AutoSize = True}, cbStore})
        End If
    End Sub

    Public ReadOnly Property PurgeDate() As Date
        Get
            Return dtpDate.Value.Date
        End Get
    End Property

    Public ReadOnly Property StoreID() As Integer
        Get
            Return If(cbStore.SelectedValue Is Nothing, 0, CInt(cbStore.SelectedValue))
        End Get
    End Property
End Class
