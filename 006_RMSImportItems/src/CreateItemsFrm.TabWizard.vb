' Drives the item-import form as a step-by-step wizard whose tabs can only be switched by its own
' code. GoToNextTab and GoToPrevTab read the current tab key and call the matching Show method.
' The path is Welcome, Items, and then either Finish directly or, at headquarters, Stores, then
' POPlanner when the PO planner setting is on, then Finish. Before Finish, SetSummary fills the
' Summary table shown in GridLog. GoToFinish creates and updates the items after confirmation,
' then restarts the wizard or closes the form.
Imports System.Data.SqlClient
Imports Janus.Windows.GridEX
Imports draleRex.lorriLor
Imports draleRex.evvaRoModule
Imports RMSImportItems.ErrorMod
Imports System.Reflection.MethodBase

Partial Public Class CreateItemsFrm
    Inherits System.Windows.Forms.Form

#Region " Tab Wizard "

    Private Enum enumDirection
        Back = 1
        Forward = 2
    End Enum

#End Region

    Private Enum enumSummaryType
        Header = 1
        Detail = 2
        Warning = 3
    End Enum

    ''' <summary>
    ''' Every Show method raises ChangingTab around the SelectedTab assignment because
    ''' tabWizard_ChangingSelectedTab cancels any tab change made while ChangingTab is False, which
    ''' blocks users from clicking tabs directly.
    ''' </summary>
    Private Sub ShowTabWelcome()
        Try
            HideTabs()
            ChangingTab = True
            tabWizard.SelectedTab = tabWizard.TabPages("Welcome")
            ChangingTab = False

            btnConfig.Visible = True
            btnBack.Enabled = False
            btnNext.Enabled = True
            btnNext.Text = My.Resources.Strings.Caption_Button_Next

            btnNext.Focus()

        Catch ex As Exception
            HandleError(ex, GetCurrentMethod.Name)
        End Try

    End Sub

    Private Sub ShowTabItems(ByVal direction As enumDirection)
        Try
            HideTabs()
            ChangingTab = True
            tabWizard.SelectedTab = tabWizard.TabPages("Items")
            tabWizard.Refresh()
            ChangingTab = False

            btnConfig.Visible = True
            ' Back is enabled only when the Welcome tab is part of the wizard, because Welcome is
            ' the only tab before Items.
            btnBack.Enabled = My.Settings.DisplayTabWelcome
            btnNext.Text = My.Resources.Strings.Caption_Button_Next

            lblNavItems.Text = My.Resources.Strings.Msg_Nav_Item

        Catch ex As Exception
            HandleError(ex, GetCurrentMethod.Name)
        End Try

    End Sub

    Private Sub ShowTabStores(ByVal direction As enumDirection)
        Try
            HideTabs()
            ChangingTab = True
            tabWizard.SelectedTab = tabWizard.TabPages("Stores")
            ChangingTab = False

            btnConfig.Visible = False
            btnBack.Enabled = True
            btnNext.Text = My.Resources.Strings.Caption_Button_Next

            lblNavStore.Text = My.Resources.Strings.Msg_Nav_Stores

        Catch ex As Exception
            HandleError(ex, GetCurrentMethod.Name)
        End Try

    End Sub

    Private Sub ShowTabPOPlanner(ByVal direction As enumDirection)
        Try
            HideTabs()
            ChangingTab = True
            tabWizard.SelectedTab = tabWizard.TabPages("POPlanner")
            ChangingTab = False

            btnConfig.Visible = False
            btnBack.Enabled = True
            btnNext.Text = My.Resources.Strings.Caption_Button_Next

            lblNavPO.Text = My.Resources.Strings.Msg_Nav_POPlanner

        Catch ex As Exception
            HandleError(ex, GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub ShowTabFinish()
        Try
            HideTabs()
            ChangingTab = True
            tabWizard.SelectedTab = tabWizard.TabPages("Finish")
            ChangingTab = False

            btnConfig.Visible = False
            btnBack.Enabled = True
            ' The Next button doubles as the Finish button on the last tab. The navigation caption
            ' below matches the path GoToNextTab took to get here.
            btnNext.Text = My.Resources.Strings.Caption_Button_Finish
            btnNext.Focus()

            If DB.IsHeadquarters Then
                If My.Settings.CreatePOPlanner Then
                    lblNavFinish.Text = My.Resources.Strings.Msg_Nav_Finish_POPlanner
                Else
                    lblNavFinish.Text = My.Resources.Strings.Msg_Nav_Finish_Stores
                End If
            Else
                lblNavFinish.Text = My.Resources.Strings.Msg_Nav_Finish
            End If

        Catch ex As Exception
            HandleError(ex, GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Styles GridLog rows by their SType value so the row types written by SummaryAddRow look
    ''' different. Header rows (1) are bold, large and shaded blue, Detail rows (2) are black and
    ''' Warning rows (3) are red.
    ''' </summary>
    Private Sub SummaryAddFormatConditions()
        Dim colStype As String
        Dim fcHeader As GridEXFormatCondition
        Dim fcHighlight As GridEXFormatCondition
        Dim fcRegular As GridEXFormatCondition

        Try
            With GridLog
                'Clear existing conditions
                .RootTable.FormatConditions.Clear()

                fcHeader = New GridEXFormatCondition
                fcRegular = New GridEXFormatCondition
                fcHighlight = New GridEXFormatCondition

                colStype = "SType"

                'Header
                With fcHeader
                    .Key = "Header"
                    .Column = GridLog.RootTable.Columns(colStype)
                    .ConditionOperator = ConditionOperator.Equal
                    .Value1 = CInt(enumSummaryType.Header)
                    With .FormatStyle
                        .FontBold = Janus.Windows.GridEX.TriState.True
                        .ForeColor = Color.Black
                        .FontSize = 12
                        .BackColor = Color.LightBlue
                        .Blend = 0.5F
                        .BackgroundGradientMode = BackgroundGradientMode.ForwardDiagonal
                    End With
                End With
                .RootTable.FormatConditions.Add(fcHeader)

                'Regular
                With fcRegular
                    .Key = "Regular"
                    .Column = GridLog.RootTable.Columns(colStype)
                    .ConditionOperator = ConditionOperator.Equal
                    .Value1 = CInt(enumSummaryType.Detail)
                    With .FormatStyle
                        .ForeColor = Color.Black
                    End With
                End With
                .RootTable.FormatConditions.Add(fcRegular)

                'Highlight
                With fcHighlight
                    .Key = "Highlight"
                    .Column = GridLog.RootTable.Columns(colStype)
                    .ConditionOperator = ConditionOperator.Equal
                    .Value1 = CInt(enumSummaryType.Warning)
                    With .FormatStyle
                        .ForeColor = Color.Red
                    End With
                End With
                .RootTable.FormatConditions.Add(fcHighlight)

            End With

        Catch ex As Exception
            HandleError(ex, GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Appends one line to the Summary table. The type goes in column 0 and the text in column 1,
    ''' so these positions must match that table's column order.
    ''' </summary>
    Private Sub SummaryAddRow(ByVal SummaryType As enumSummaryType, ByVal SummaryText As String)
        Try
            Dim dr As DataRow = Nothing

            dr = dsSummary.Tables("Summary").NewRow()
            dr.Item(0) = SummaryType
            dr.Item(1) = SummaryText

            dsSummary.Tables("Summary").Rows.Add(dr)

            dr = Nothing

        Catch ex As Exception
            HandleError(ex, GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the summary from the current grid contents each time the Finish tab is about to be
    ''' shown.
    ''' </summary>
    Private Sub SetSummary()
        Try
            Dim iItemsToCreate As Integer
            Dim iItemsToUpdate As Integer
            Dim iItemsToError As Integer

            ' Each count is the number of GridItems rows whose ItemStatus equals the given status.
            ' GetTotal applies the filter condition together with the Count aggregate.
            iItemsToCreate = ValInt(GridItems.GetTotal(GridItems.RootTable.Columns("ItemStatus"), AggregateFunction.Count, New GridEXFilterCondition(GridItems.RootTable.Columns("ItemStatus"), ConditionOperator.Equal, CInt(enumItemStatus.isAdd))))
            iItemsToUpdate = ValInt(GridItems.GetTotal(GridItems.RootTable.Columns("ItemStatus"), AggregateFunction.Count, New GridEXFilterCondition(GridItems.RootTable.Columns("ItemStatus"), ConditionOperator.Equal, CInt(enumItemStatus.isEdit))))
            iItemsToError = ValInt(GridItems.GetTotal(GridItems.RootTable.Columns("ItemStatus"), AggregateFunction.Count, New GridEXFilterCondition(GridItems.RootTable.Columns("ItemStatus"), ConditionOperator.Equal, CInt(enumItemStatus.isError))))

            Dim sText As String = String.Empty

            ' Clearing first keeps repeated trips to Finish (for example Back then Next) from
            ' piling up duplicate lines.
            dsSummary.Clear()

            SummaryAddRow(enumSummaryType.Header, My.Resources.Strings.Msg_Summary_Title)

            sText = String.Format(My.Resources.Strings.Msg_Summary_ItemsWithErrors, iItemsToError)
            ' The error line is always shown. It is red when at least one item has errors, for
            ' example 3, and a plain detail line when the count is 0.
            If iItemsToError > 0 Then
                SummaryAddRow(enumSummaryType.Warning, sText)
            Else
                SummaryAddRow(enumSummaryType.Detail, sText)
            End If

            SummaryAddRow(enumSummaryType.Detail, String.Format(My.Resources.Strings.Msg_Summary_ItemsToUpdate, iItemsToUpdate))
            SummaryAddRow(enumSummaryType.Detail, String.Format(My.Resources.Strings.Msg_Summary_ItemsToCreate, iItemsToCreate))
            ' A single-space detail row acts as a blank separator before the store and warehouse
            ' lines.
            SummaryAddRow(enumSummaryType.Detail, Space(1))

            If DB.IsHeadquarters Then

                SummaryAddRow(enumSummaryType.Detail, String.Format(My.Resources.Strings.Msg_Summary_StoresSelected, GetFieldDataWithComma(gridStore, "Name", True)))

                If My.Settings.CreatePOPlanner Then
                    ' This branch is reached only from the POPlanner step, after it has checked
                    ' that a warehouse is selected, so SelectedItem is set here.
                    SummaryAddRow(enumSummaryType.Detail, String.Format(My.Resources.Strings.Msg_Summary_WarehouseSelected, cbWarehouse.SelectedItem.Text))
                End If
            End If

        Catch ex As Exception
            HandleError(ex, GetCurrentMethod.Name)
        End Try

    End Sub

    ''' <summary>
    ''' Mirrors the forward path. From Finish it goes back to POPlanner, Stores or Items, depending
    ''' on the same headquarters and PO planner settings GoToNextTab uses.
    ''' </summary>
    Private Sub GoToPrevTab()
        Try
            Select Case tabWizard.SelectedTab.Key.ToUpper
                Case "ITEMS"
                    ShowTabWelcome()
                Case "STORES"
                    ShowTabItems(enumDirection.Back)
                Case "POPLANNER"
                    ShowTabStores(enumDirection.Back)
                Case "FINISH"
                    If DB.IsHeadquarters Then
                        If My.Settings.CreatePOPlanner Then
                            ShowTabPOPlanner(enumDirection.Back)
                        Else
                            ShowTabStores(enumDirection.Back)
                        End If
                    Else
                        ShowTabItems(enumDirection.Back)
                    End If
            End Select

        Catch ex As Exception
            HandleError(ex, GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub GoToNextTab()
        Try
            Select Case tabWizard.SelectedTab.Key.ToUpper
                Case "WELCOME"
                    ShowTabItems(enumDirection.Forward)

                Case "ITEMS"
                    'Validate Items
                    btnValidate.PerformClick()

                    ' An empty grid stops the wizard. When errors exist, the user must agree to
                    ' continue. Because of AndAlso, the question appears only when HasErrors is
                    ' True.
                    If GridItems.RecordCount = 0 Then
                        MessageBox.Show(My.Resources.Strings.Msg_Error_NoItems, PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    ElseIf HasErrors() AndAlso _
                        MessageBox.Show(My.Resources.Strings.Msg_AskItemErrorsNotCreated, PName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                        Exit Sub
                    Else
                        If DB.IsHeadquarters Then
                            ShowTabStores(enumDirection.Forward)
                        ElseIf My.Settings.DisplayTabFinish Then
                            SetSummary()
                            ShowTabFinish()
                        Else
                            GoToFinish()
                        End If
                    End If

                Case "STORES"
                    ' At least one store must be checked, because GoToFinish builds its store list
                    ' from the checked rows of gridStore.
                    If gridStore.GetCheckedRows.Length <= 0 Then
                        MessageBox.Show(My.Resources.Strings.Msg_SelectAtLeastOneStore, PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        gridStore.Focus()
                        Exit Sub
                    End If

                    If My.Settings.CreatePOPlanner Then
                        ShowTabPOPlanner(enumDirection.Forward)
                    Else
                        If My.Settings.DisplayTabFinish Then
                            SetSummary()
                            ShowTabFinish()
                        Else
                            GoToFinish()
                        End If
                    End If

                Case "POPLANNER"
                    If cbWarehouse.SelectedValue Is Nothing Then
                        MessageBox.Show(My.Resources.Strings.Msg_SelectWarehouse, PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        cbWarehouse.Focus()
                        Exit Sub
                    Else
                        ' Pending edits to bcNiMain are written back through the data adapter
                        ' before moving on, so the finish step works with saved data.
                        If dsCreateItems.bcNiMain.DataSet.HasChanges Then
                            daCreateItems.Update(dsCreateItems.bcNiMain)
                        End If

                        If My.Settings.DisplayTabFinish Then
                            SetSummary()
                            ShowTabFinish()
                        Else
                            GoToFinish()
                        End If
                    End If
            End Select

        Catch ex As Exception
            HandleError(ex, GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Declining the confirmation leaves the wizard on its current tab with nothing changed.
    ''' </summary>
    Private Sub GoToFinish()

        Try
            Dim sForStore As String = String.Empty

            If MessageBox.Show(My.Resources.Strings.Msg_AskCreateUpdateItems, PName, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.No Then
                Exit Sub
            End If

            ' The warehouse ID stays 0 unless this is headquarters and the PO planner is enabled.
            ' The store list stays empty outside headquarters.
            Dim iSD_ID As Integer = 0

            If DB.IsHeadquarters Then
                ' The IDs of the checked store rows are joined with commas into one string passed
                ' to CreateItems.
                sForStore = GetFieldDataWithComma(gridStore, "ID", True)
                If My.Settings.CreatePOPlanner Then
                    iSD_ID = ValInt(cbWarehouse.SelectedValue)
                End If

            End If

            Dim blnCreatedItems As Boolean = False
            'Items to be Created
            If HasItemStatus(enumItemStatus.isAdd) Then
                blnCreatedItems = CreateItems(sForStore, iSD_ID)
                If blnCreatedItems Then
                    MessageBox.Show(My.Resources.Strings.Msg_ItemCreatedSuccess, PName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If

            'Items to be Updated
            Dim blnUpdatedItems As Boolean = False
            If HasItemStatus(enumItemStatus.isEdit) Then
                blnUpdatedItems = UpdateItems()
                If blnUpdatedItems Then
                    MessageBox.Show(My.Resources.Strings.Msg_ItemUpdatedSuccess, PName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If

            ' If neither creation nor update reported success, the form stays open on the current
            ' tab. Otherwise the grid is refreshed, and the wizard either starts over or the form
            ' closes.
            If blnCreatedItems Or blnUpdatedItems Then
                RefreshGrid(True)

                If bcVars.RestartWizard Then
                    InitTabWizard()
                Else
                    Me.Close()
                End If
            End If

        Catch ex As Exception
            HandleError(ex, GetCurrentMethod.Name)
        End Try

    End Sub

    Private Sub tabWizard_ChangingSelectedTab(ByVal sender As Object, ByVal e As Janus.Windows.UI.Tab.TabCancelEventArgs) Handles tabWizard.ChangingSelectedTab
        ' Cancels every tab change that is not made by the Show methods while ChangingTab is True.
        e.Cancel = Not ChangingTab
    End Sub
End Class
