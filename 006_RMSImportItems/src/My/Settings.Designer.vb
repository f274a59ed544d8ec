Namespace My

    ''' <summary>
    ''' The program's options (user scope, saved per user): what the wizard shows and how items are
    ''' created and updated (bcVarsCls edits them), and the add-item form's "do not clear" choice.
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)
        Private Shared addedHandler As Boolean

        ''' <summary>The settings are saved when the program ends (My.Application.SaveMySettingsOnExit).</summary>
        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                If Not addedHandler Then
                    addedHandler = True
                    AddHandler My.Application.Shutdown, Sub(sender As Object, e As EventArgs) If My.Application.SaveMySettingsOnExit Then My.Settings.Save()
                End If
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property CreatePOPlanner() As Boolean
            Get
                Return CType(Me("CreatePOPlanner"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("CreatePOPlanner") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property UseStoreTax() As Boolean
            Get
                Return CType(Me("UseStoreTax"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("UseStoreTax") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property UpdateExistingItems() As Boolean
            Get
                Return CType(Me("UpdateExistingItems"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("UpdateExistingItems") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property DeletePreviousAlias() As Boolean
            Get
                Return CType(Me("DeletePreviousAlias"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("DeletePreviousAlias") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property CreateNewDepartments() As Boolean
            Get
                Return CType(Me("CreateNewDepartments"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("CreateNewDepartments") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property BlockItemWithZeroPrice() As Boolean
            Get
                Return CType(Me("BlockItemWithZeroPrice"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("BlockItemWithZeroPrice") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property DefaultBarcodeFormat() As Short
            Get
                Return CType(Me("DefaultBarcodeFormat"), Short)
            End Get
            Set(ByVal value As Short)
                Me("DefaultBarcodeFormat") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property DisplayTabWelcome() As Boolean
            Get
                Return CType(Me("DisplayTabWelcome"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("DisplayTabWelcome") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property DisplayTabFinish() As Boolean
            Get
                Return CType(Me("DisplayTabFinish"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("DisplayTabFinish") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property RestartWizard() As Boolean
            Get
                Return CType(Me("RestartWizard"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("RestartWizard") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property DoNotClearAllFields() As Boolean
            Get
                Return CType(Me("DoNotClearAllFields"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("DoNotClearAllFields") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings() As Global.RMSImportItems.My.MySettings
            Get
                Return Global.RMSImportItems.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
