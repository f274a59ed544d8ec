Namespace My.Resources

    ''' <summary>The program's texts (Strings.resx), looked up for the current UI culture.</summary>
    Friend Class Strings

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("RMSImportItems.Strings", GetType(Strings).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property Caption_Button_Finish() As String
            Get
                Return ResourceManager.GetString("Caption_Button_Finish", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Caption_Button_Next() As String
            Get
                Return ResourceManager.GetString("Caption_Button_Next", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Caption_Computer() As String
            Get
                Return ResourceManager.GetString("Caption_Computer", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Caption_Group_Add() As String
            Get
                Return ResourceManager.GetString("Caption_Group_Add", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Caption_Group_Edit() As String
            Get
                Return ResourceManager.GetString("Caption_Group_Edit", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Caption_Group_Error() As String
            Get
                Return ResourceManager.GetString("Caption_Group_Error", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Caption_ServerDatabase() As String
            Get
                Return ResourceManager.GetString("Caption_ServerDatabase", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Caption_SubDesc1() As String
            Get
                Return ResourceManager.GetString("Caption_SubDesc1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Caption_SubDesc2() As String
            Get
                Return ResourceManager.GetString("Caption_SubDesc2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Caption_SubDesc3() As String
            Get
                Return ResourceManager.GetString("Caption_SubDesc3", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Delimiter_Colon() As String
            Get
                Return ResourceManager.GetString("Delimiter_Colon", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Delimiter_Comma() As String
            Get
                Return ResourceManager.GetString("Delimiter_Comma", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Delimiter_Semicolon() As String
            Get
                Return ResourceManager.GetString("Delimiter_Semicolon", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Delimiter_Tab() As String
            Get
                Return ResourceManager.GetString("Delimiter_Tab", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Delimiter_VerticalBar() As String
            Get
                Return ResourceManager.GetString("Delimiter_VerticalBar", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Excel_ExportFileTypeXML() As String
            Get
                Return ResourceManager.GetString("Excel_ExportFileTypeXML", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Excel_ExportSheetName() As String
            Get
                Return ResourceManager.GetString("Excel_ExportSheetName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GridComboText_NI_CategoryCode() As String
            Get
                Return ResourceManager.GetString("GridComboText_NI_CategoryCode", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GridComboText_NI_CategoryName() As String
            Get
                Return ResourceManager.GetString("GridComboText_NI_CategoryName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GridComboText_NI_DepartmentCode() As String
            Get
                Return ResourceManager.GetString("GridComboText_NI_DepartmentCode", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GridComboText_NI_DepartmentName() As String
            Get
                Return ResourceManager.GetString("GridComboText_NI_DepartmentName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GridComboText_NI_SupplierCode() As String
            Get
                Return ResourceManager.GetString("GridComboText_NI_SupplierCode", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GridComboText_NI_SupplierName() As String
            Get
                Return ResourceManager.GetString("GridComboText_NI_SupplierName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Janus_GroupByBoxInfo() As String
            Get
                Return ResourceManager.GetString("Janus_GroupByBoxInfo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Janus_RecordNavigator() As String
            Get
                Return ResourceManager.GetString("Janus_RecordNavigator", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Janus_RecordNavigatorError() As String
            Get
                Return ResourceManager.GetString("Janus_RecordNavigatorError", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Msg_AskClearFields() As String
            Get
                Return ResourceManager.GetString("Msg_AskClearFields", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Msg_AskClearGrid() As String
            Get
                Return ResourceManager.GetString("Msg_AskClearGrid", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Msg_AskCreateUpdateItems() As String
            Get
                Return ResourceManager.GetString("Msg_AskCreateUpdateItems", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Msg_AskDeleteSelectedItems() As String
            Get
                Return ResourceManager.GetString("Msg_AskDeleteSelectedItems", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Msg_AskExitProgram() As String
            Get
                Return ResourceManager.GetString("Msg_AskExitProgram", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Msg_AskItemErrorsNotCreated() As String
            Get
                Return ResourceManager.GetString("Msg_AskItemErrorsNotCreated", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Msg_EnterDescription() As String
            Get
                Return ResourceManager.GetString("Msg_EnterDescription", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Msg_EnterItemLookupCode() As String
            Get
                Return ResourceManager.GetString("Msg_EnterItemLookupCode", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Msg_EnterRemarks() As String
            Get
                Return ResourceManager.GetString("Msg_EnterRemarks", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Msg_ErrorUpdatePart1() As String
            Get
                Return ResourceManager.GetString("Msg_ErrorUpdatePart1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Msg_ErrorUpdatePart2() As String
            Get
                Return ResourceManager.GetString("Msg_ErrorUpdatePart2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Msg_Error_InvalidConnection() As String
            Get
                Return ResourceManager.GetString("Msg_Error_InvalidConnection", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Msg_Error_NoItems() As String
            Get
                Return ResourceManager.GetString("Msg_Error_NoItems", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Msg_ItemCreatedSuccess() As String
            Get
                Return ResourceManager.GetString("Msg_ItemCreatedSuccess", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Msg_ItemUpdatedSuccess() As String
            Get
                Return ResourceManager.GetString("Msg_ItemUpdatedSuccess", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Msg_Nav_Finish() As String
            Get
                Return ResourceManager.GetString("Msg_Nav_Finish", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Msg_Nav_Finish_POPlanner() As String
            Get
                Return ResourceManager.GetString("Msg_Nav_Finish_POPlanner", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Msg_Nav_Finish_Stores() As String
            Get
                Return ResourceManager.GetString("Msg_Nav_Finish_Stores", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Msg_Nav_Item() As String
            Get
                Return ResourceManager.GetString("Msg_Nav_Item", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Msg_Nav_POPlanner() As String
            Get
                Return ResourceManager.GetString("Msg_Nav_POPlanner", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Msg_Nav_Stores() As String
            Get
                Return ResourceManager.GetString("Msg_Nav_Stores", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Msg_SelectAtLeastOneStore() As String
            Get
                Return ResourceManager.GetString("Msg_SelectAtLeastOneStore", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Msg_SelectWarehouse() As String
            Get
                Return ResourceManager.GetString("Msg_SelectWarehouse", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Msg_Summary_ItemsToCreate() As String
            Get
                Return ResourceManager.GetString("Msg_Summary_ItemsToCreate", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Msg_Summary_ItemsToUpdate() As String
            Get
                Return ResourceManager.GetString("Msg_Summary_ItemsToUpdate", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Msg_Summary_ItemsWithErrors() As String
            Get
                Return ResourceManager.GetString("Msg_Summary_ItemsWithErrors", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Msg_Summary_StoresSelected() As String
            Get
                Return ResourceManager.GetString("Msg_Summary_StoresSelected", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Msg_Summary_Title() As String
            Get
                Return ResourceManager.GetString("Msg_Summary_Title", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Msg_Summary_WarehouseSelected() As String
            Get
                Return ResourceManager.GetString("Msg_Summary_WarehouseSelected", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Msg_Version() As String
            Get
                Return ResourceManager.GetString("Msg_Version", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Msg_WizardFinish() As String
            Get
                Return ResourceManager.GetString("Msg_WizardFinish", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Msg_WizardWelcome() As String
            Get
                Return ResourceManager.GetString("Msg_WizardWelcome", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
