Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Class Strings
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("renleNo.Strings", GetType(Strings).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend Shared ReadOnly Property Msg_Admin_AskContinueConnectionInvalid() As String
            Get
                Return ResourceManager.GetString("Msg_Admin_AskContinueConnectionInvalid", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Msg_Admin_AskExitProgram() As String
            Get
                Return ResourceManager.GetString("Msg_Admin_AskExitProgram", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Msg_Admin_Db_AskClearOfflineConfig() As String
            Get
                Return ResourceManager.GetString("Msg_Admin_Db_AskClearOfflineConfig", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Msg_Admin_Db_ConnectSuccess() As String
            Get
                Return ResourceManager.GetString("Msg_Admin_Db_ConnectSuccess", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Msg_Admin_Db_SpecifyHQDatabase() As String
            Get
                Return ResourceManager.GetString("Msg_Admin_Db_SpecifyHQDatabase", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Msg_Admin_Db_SpecifyOtherDatabase() As String
            Get
                Return ResourceManager.GetString("Msg_Admin_Db_SpecifyOtherDatabase", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Msg_Admin_Db_SpecifyPOSDatabase() As String
            Get
                Return ResourceManager.GetString("Msg_Admin_Db_SpecifyPOSDatabase", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Msg_Admin_Db_SpecifyPOSDatabaseOffline() As String
            Get
                Return ResourceManager.GetString("Msg_Admin_Db_SpecifyPOSDatabaseOffline", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Msg_Admin_Db_StatusCustomMessage() As String
            Get
                Return ResourceManager.GetString("Msg_Admin_Db_StatusCustomMessage", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Msg_Admin_Hook_AccessDeniedNoPriv() As String
            Get
                Return ResourceManager.GetString("Msg_Admin_Hook_AccessDeniedNoPriv", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Msg_Admin_Hook_AskClearCurrentItems() As String
            Get
                Return ResourceManager.GetString("Msg_Admin_Hook_AskClearCurrentItems", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Msg_Admin_Hook_AskSaveConfig() As String
            Get
                Return ResourceManager.GetString("Msg_Admin_Hook_AskSaveConfig", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Msg_Admin_Hook_ConfigExportSuccess() As String
            Get
                Return ResourceManager.GetString("Msg_Admin_Hook_ConfigExportSuccess", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Msg_Admin_Hook_ConfigImportSuccess() As String
            Get
                Return ResourceManager.GetString("Msg_Admin_Hook_ConfigImportSuccess", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Msg_Admin_Hook_ErrorReadinRegistry() As String
            Get
                Return ResourceManager.GetString("Msg_Admin_Hook_ErrorReadinRegistry", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Msg_Admin_Sql_AskCreateRestoreSQL() As String
            Get
                Return ResourceManager.GetString("Msg_Admin_Sql_AskCreateRestoreSQL", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Msg_Admin_Sql_AskExecuteSQLFolder() As String
            Get
                Return ResourceManager.GetString("Msg_Admin_Sql_AskExecuteSQLFolder", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Msg_Admin_Sql_AskUpdateSQLInDb() As String
            Get
                Return ResourceManager.GetString("Msg_Admin_Sql_AskUpdateSQLInDb", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Msg_Admin_Sql_BrowseForFolder() As String
            Get
                Return ResourceManager.GetString("Msg_Admin_Sql_BrowseForFolder", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Msg_Admin_Sql_DirectoryXNotExists() As String
            Get
                Return ResourceManager.GetString("Msg_Admin_Sql_DirectoryXNotExists", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Msg_Admin_Sql_FileXNotExists() As String
            Get
                Return ResourceManager.GetString("Msg_Admin_Sql_FileXNotExists", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Msg_Admin_Sql_LookupSQLFile() As String
            Get
                Return ResourceManager.GetString("Msg_Admin_Sql_LookupSQLFile", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Msg_Admin_Sql_PathXNotExists() As String
            Get
                Return ResourceManager.GetString("Msg_Admin_Sql_PathXNotExists", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Msg_Admin_Sql_ProcessingFileX() As String
            Get
                Return ResourceManager.GetString("Msg_Admin_Sql_ProcessingFileX", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Msg_Admin_Sql_SelectRestoreOrUpdate() As String
            Get
                Return ResourceManager.GetString("Msg_Admin_Sql_SelectRestoreOrUpdate", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Msg_Admin_Sql_Status() As String
            Get
                Return ResourceManager.GetString("Msg_Admin_Sql_Status", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Msg_Admin_Sql_StatusScriptExecuteSucess() As String
            Get
                Return ResourceManager.GetString("Msg_Admin_Sql_StatusScriptExecuteSucess", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Msg_Admin_Sql_StatusXofYExecuteSuccess() As String
            Get
                Return ResourceManager.GetString("Msg_Admin_Sql_StatusXofYExecuteSuccess", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Msg_Admin_Sql_UsingBackupConn() As String
            Get
                Return ResourceManager.GetString("Msg_Admin_Sql_UsingBackupConn", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Msg_Admin_Sql_UsingPrimaryConn() As String
            Get
                Return ResourceManager.GetString("Msg_Admin_Sql_UsingPrimaryConn", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Msg_Admin_Sql_ValidConnectionRequired() As String
            Get
                Return ResourceManager.GetString("Msg_Admin_Sql_ValidConnectionRequired", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Msg_Admin_Sql_XFileBeingProcess() As String
            Get
                Return ResourceManager.GetString("Msg_Admin_Sql_XFileBeingProcess", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Msg_Admin_Sql_XFileExecuteSuccess() As String
            Get
                Return ResourceManager.GetString("Msg_Admin_Sql_XFileExecuteSuccess", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Msg_Admin_Sql_XObjectsFound() As String
            Get
                Return ResourceManager.GetString("Msg_Admin_Sql_XObjectsFound", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Msg_Admin_Sql_XScriptsFound() As String
            Get
                Return ResourceManager.GetString("Msg_Admin_Sql_XScriptsFound", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Msg_Config_BlankDatabase() As String
            Get
                Return ResourceManager.GetString("Msg_Config_BlankDatabase", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Msg_Config_BlankServerName() As String
            Get
                Return ResourceManager.GetString("Msg_Config_BlankServerName", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Msg_Config_BlankUsername() As String
            Get
                Return ResourceManager.GetString("Msg_Config_BlankUsername", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Msg_Config_RequiresAdmin() As String
            Get
                Return ResourceManager.GetString("Msg_Config_RequiresAdmin", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Msg_EnterUsername() As String
            Get
                Return ResourceManager.GetString("Msg_EnterUsername", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Msg_Hook_SelectClass() As String
            Get
                Return ResourceManager.GetString("Msg_Hook_SelectClass", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Msg_Hook_SelectDll() As String
            Get
                Return ResourceManager.GetString("Msg_Hook_SelectDll", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Msg_Hook_SelectType() As String
            Get
                Return ResourceManager.GetString("Msg_Hook_SelectType", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Msg_Login_InvalidDatabase() As String
            Get
                Return ResourceManager.GetString("Msg_Login_InvalidDatabase", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Msg_Login_TitleVerifyPassword() As String
            Get
                Return ResourceManager.GetString("Msg_Login_TitleVerifyPassword", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Msg_Login_UserNotFoundOrIncorrectPass() As String
            Get
                Return ResourceManager.GetString("Msg_Login_UserNotFoundOrIncorrectPass", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Msg_Reg_DaysLeft() As String
            Get
                Return ResourceManager.GetString("Msg_Reg_DaysLeft", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Msg_Reg_Title() As String
            Get
                Return ResourceManager.GetString("Msg_Reg_Title", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Msg_RegAuto_AppKeyNotValid() As String
            Get
                Return ResourceManager.GetString("Msg_RegAuto_AppKeyNotValid", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Msg_RegAuto_EnterAppKey() As String
            Get
                Return ResourceManager.GetString("Msg_RegAuto_EnterAppKey", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Msg_RegAuto_EnterCustName() As String
            Get
                Return ResourceManager.GetString("Msg_RegAuto_EnterCustName", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Msg_RegAuto_Steps() As String
            Get
                Return ResourceManager.GetString("Msg_RegAuto_Steps", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
