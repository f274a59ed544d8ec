''' <summary>
''' Maps each HookValue to a HookType record that holds a display caption, the enum's integer value
''' and a per-hook Parameter number. Callers pass an enum member to Find, whose Select Case
''' dispatches to one private read-only property per hook. Every such property overwrites the shared
''' _Hook field and returns it; because HookType is a Structure, each caller receives its own copy,
''' so a later Find does not alter an earlier result. Adding a hook takes three coordinated edits:
''' an enum member, a Case in Find and a matching property.
''' </summary>
Public Class HookTypeCls
    '
    ' Hook type
    '
    Public Structure HookType
        ''' <summary>
        ''' Caption is the readable label, for example "Save Customer"; it stays Nothing only in the
        ''' default record that Find returns when no Case matches.
        ''' </summary>
        Dim Caption As String
        ''' <summary>
        ''' Holds the HookValue converted to Integer, so the record carries the enum's number rather
        ''' than its name.
        ''' </summary>
        Dim Value As Integer
        ''' <summary>
        ''' Set to 1 for most hooks, 5 for the purchase order, supplier, customer and item saves,
        ''' and 4 for StartManager and QuitManager; the properties below are the only place these
        ''' numbers are assigned.
        ''' </summary>
        Dim Parameter As Integer
    End Structure
    '
    ' Global Hook Value
    '
    Public Enum HookValue
        ''' <summary>
        ''' Members take implicit values counted from zero in declaration order: PostTransaction is
        ''' 0, SaveCustomer is 11 and TenderEnd is 15. Inserting a member anywhere but the end
        ''' renumbers every member after it, which changes the Value of each later hook.
        ''' </summary>
        PostTransaction
        PrintReceipt
        TenderBegin
        ExportAccounting
        AddItem
        RefreshDisplay
        InitializeTransaction
        StartPOS
        QuitPOS
        SavePurchaseOrder
        SaveSupplier
        SaveCustomer
        StartManager
        QuitManager
        SaveItem
        TenderEnd
    End Enum
    '
    Private _Hook As HookType
    '
    Public Function Find(ByVal Value As HookValue) As HookType
        ' This is the result when no Case matches, for example an integer outside 0 to 15 cast to
        ' HookValue: an all-default record with Caption Nothing, Value 0 and Parameter 0. Value 0
        ' is also PostTransaction's number, so only Caption or Parameter tells such a record apart
        ' from a real PostTransaction hook.
        Find = Nothing
        '
        ' Find the Hook Type in the list
        '
        Select Case Value
            ' Each Case returns at once, so after a match control never falls through to the next
            ' Case or to the end of the function.
            Case HookValue.PostTransaction
                '
                ' User supplied exporter for the transaction automatically
                '
                Return PostTransaction
                '
            Case HookValue.PrintReceipt
                '
                ' Print a receipt
                '
                Return PrintReceipt
                '
                '
            Case HookValue.TenderBegin
                '
                ' User supplied transaction
                '
                Return TenderBegin
                '
            Case HookValue.ExportAccounting
                '
                ' Export data for automatic accounting purpose
                '
                Return ExportAccounting
                '
            Case HookValue.AddItem
                '
                ' Add item 
                '
                Return AddItem
                '
            Case HookValue.RefreshDisplay
                '
                ' Refresh display
                '
                Return RefreshDisplay
                '
            Case HookValue.InitializeTransaction
                '
                ' Initialize the transaction
                '
                Return InitializeTransaction
                '
            Case HookValue.StartPOS
                '
                ' Starting POS
                '
                Return StartPOS
                '
            Case HookValue.QuitPOS
                '
                ' Quit POS
                '
                Return QuitPOS
                '
            Case HookValue.SavePurchaseOrder
                '
                ' Save Purchase Order
                '
                Return SavePurchaseOrder
                '
            Case HookValue.SaveSupplier
                '
                ' Save Supplier
                '
                Return SaveSupplier
                '
            Case HookValue.SaveCustomer
                '
                ' Save Customer
                '
                Return SaveCustomer
                '
            Case HookValue.StartManager
                '
                ' Start Manager
                '
                Return StartManager
                '
            Case HookValue.QuitManager
                '
                ' Quit Manager
                '
                Return QuitManager
                '
            Case HookValue.SaveItem
                '
                ' Save Item
                '
                Return SaveItem
                '
            Case HookValue.TenderEnd
                '
                ' Tender End
                '
                Return TenderEnd
                '
        End Select
    End Function
    '
    Private ReadOnly Property PostTransaction() As HookType
        Get
            ' The getter mutates the shared _Hook field before returning it; every property sets
            ' all three fields, so nothing from an earlier lookup remains in the returned copy.
            _Hook.Caption = "Post Transaction"
            _Hook.Value = HookValue.PostTransaction
            ' Parameter 1 is the value most hooks share; only the save hooks and the manager start
            ' and quit hooks use a different number.
            _Hook.Parameter = 1
            Return _Hook
        End Get
    End Property
    '
    Private ReadOnly Property PrintReceipt() As HookType
        Get
            _Hook.Caption = "Print Receipt"
            _Hook.Value = HookValue.PrintReceipt
            _Hook.Parameter = 1
            Return _Hook
        End Get
    End Property
    '
    Private ReadOnly Property TenderBegin() As HookType
        Get
            _Hook.Caption = "Tender Begin"
            _Hook.Value = HookValue.TenderBegin
            _Hook.Parameter = 1
            Return _Hook
        End Get
    End Property
    '
    Private ReadOnly Property ExportAccounting() As HookType
        Get
            _Hook.Caption = "Export Accounting"
            _Hook.Value = HookValue.ExportAccounting
            _Hook.Parameter = 1
            Return _Hook
        End Get
    End Property
    '
    Private ReadOnly Property AddItem() As HookType
        Get
            _Hook.Caption = "Add Item"
            _Hook.Value = HookValue.AddItem
            _Hook.Parameter = 1
            Return _Hook
        End Get
    End Property
    '
    Private ReadOnly Property RefreshDisplay() As HookType
        Get
            _Hook.Caption = "Refresh Display"
            _Hook.Value = HookValue.RefreshDisplay
            _Hook.Parameter = 1
            Return _Hook
        End Get
    End Property
    '
    Private ReadOnly Property InitializeTransaction() As HookType
        Get
            _Hook.Caption = "Initialize Transaction"
            _Hook.Value = HookValue.InitializeTransaction
            _Hook.Parameter = 1
            Return _Hook
        End Get
    End Property
    '
    Private ReadOnly Property StartPOS() As HookType
        Get
            _Hook.Caption = "Start POS"
            _Hook.Value = HookValue.StartPOS
            _Hook.Parameter = 1
            Return _Hook
        End Get
    End Property
    '
    Private ReadOnly Property QuitPOS() As HookType
        Get
            _Hook.Caption = "Quit POS"
            _Hook.Value = HookValue.QuitPOS
            _Hook.Parameter = 1
            Return _Hook
        End Get
    End Property
    '
    Private ReadOnly Property SavePurchaseOrder() As HookType
        Get
            _Hook.Caption = "Save Purchase Order"
            ' The save hooks for purchase orders, suppliers, customers and items all assign
            ' Parameter 5 in the line that follows the comment.
            _Hook.Value = HookValue.SavePurchaseOrder
            '
            ' A pointer is passed to a ParamsUserSelect structure instance as a parameter 
            '
            _Hook.Parameter = 5
            Return _Hook
        End Get
    End Property
    '
    Private ReadOnly Property SaveSupplier() As HookType
        Get
            _Hook.Caption = "Save Supplier"
            _Hook.Value = HookValue.SaveSupplier
            '
            ' A pointer is passed to a ParamsUserSelect structure instance as a parameter 
            '
            _Hook.Parameter = 5
            Return _Hook
        End Get
    End Property
    '
    Private ReadOnly Property SaveCustomer() As HookType
        Get
            _Hook.Caption = "Save Customer"
            _Hook.Value = HookValue.SaveCustomer
            '
            ' A pointer is passed to a ParamsUserSelect structure instance as a parameter 
            '
            _Hook.Parameter = 5
            Return _Hook
        End Get
    End Property
    '
    Private ReadOnly Property StartManager() As HookType
        Get
            _Hook.Caption = "Start Manager"
            ' StartManager and QuitManager are the only hooks whose Parameter is 4.
            _Hook.Value = HookValue.StartManager
            '
            ' A pointer is passed to a ParamsUserSelect structure instance as a parameter 
            '
            _Hook.Parameter = 4
            Return _Hook
        End Get
    End Property
    '
    Private ReadOnly Property QuitManager() As HookType
        Get
            _Hook.Caption = "Quit Manager"
            _Hook.Value = HookValue.QuitManager
            '
            ' A pointer is passed to a ParamsUserSelect structure instance as a parameter 
            '
            _Hook.Parameter = 4
            Return _Hook
        End Get
    End Property
    '
    Private ReadOnly Property SaveItem() As HookType
        Get
            _Hook.Caption = "Save Item"
            _Hook.Value = HookValue.SaveItem
            '
            ' A pointer is passed to a ParamsUserSelect structure instance as a parameter 
            '
            _Hook.Parameter = 5
            Return _Hook
        End Get
    End Property
    '
    Private ReadOnly Property TenderEnd() As HookType
        Get
            _Hook.Caption = "Tender End"
            _Hook.Value = HookValue.TenderEnd
            ' Like TenderBegin, this hook uses Parameter 1; because it is the last enum member,
            ' its Value is 15.
            _Hook.Parameter = 1
            Return _Hook
        End Get
    End Property

End Class
