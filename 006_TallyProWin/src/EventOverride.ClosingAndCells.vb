' Handles several grid and detail-form events of the framework base class, plus a helper that
' picks an expense posting manager. Each override branches on the ID string of the data view or
' detail view it receives, and vetoes the framework's action through its ByRef Cancel,
' AbortToolbarClick or cancel argument. The handlers share class-level flags:
' _ApportionmentChanged and _PastExpenseClaims_ReversalInProgress are reset when their forms
' close, and _UpdatingExpenseValues lets code-driven expense edits past the cell-edit guards. Grid
' objects arrive typed as Object and are cast to briteZo grid and combo types before use.
Imports Infragistics.Win.UltraWinGrid
Imports TallyProCommon
Imports TallyProCommon.Classes
Imports TallyProWin.WinForms
Imports TallyProCommon.Document
Imports TallyProCommon.Apportionment
Imports TallyProCommon.ApportionmentLink
Imports TallyProCommon.CostSpecific
Imports TallyProCommon.Classes.PastDataEdit

Partial Public Class EventOverride
    Inherits TallyProCommon.EventOverride

    ''' <summary>
    ''' Returns True with PostingAuthorityOverride set to the chosen manager's Number. Returns False
    ''' after showing a system error when the lookup fails, returns nothing or has no rows, and also
    ''' returns False when the user cancels. A single manager is taken without asking; two or more
    ''' open a selection dialog.
    ''' </summary>
    Private Function DoReferToExpensePostingAuthority(ByRef PostingAuthorityOverride As Short, ByRef Errors As Boolean) As Boolean

        ' Errors is filled by the lookup itself, so it is checked alongside the row count rather
        ' than before the call.
        Dim dt As DataSet = AppVars.ThisTpApp.CurrentEmployee.GetExpensePostingManagers(Errors)

        If IsNothing(dt) OrElse dt.Tables(0).Rows.Count = 0 OrElse Errors Then
            'No posting manager set up for this company.
            briteZo.briteZoGeneral.ShowSystemError()
            Return False
        ElseIf dt.Tables(0).Rows.Count = 1 Then
            PostingAuthorityOverride = General.NullShort(dt.Tables(0).Rows(0).Item("Number"))
            Return True
        Else
            Using SelectPostingManager As New WinForms.SelectPostingManager
            SelectPostingManager.ddlPostingManagers.DataSource = dt.Tables(0)
            ' Preselects the employee's current ExpenseAuthority. A failure to set it is ignored,
            ' so the dialog still opens with no default.
            Try
                SelectPostingManager.ddlPostingManagers.Value = AppVars.ThisTpApp.CurrentEmployee.ExpenseAuthority
            Catch ex As Exception

            End Try

            If SelectPostingManager.ShowDialog() = DialogResult.OK Then
                ' The dropdown's Value is the chosen manager's number and goes through NullShort
                ' into the ByRef result.
                PostingAuthorityOverride = General.NullShort(SelectPostingManager.ddlPostingManagers.Value)
                Return True
            Else
                Return False
            End If
            End Using
        End If

    End Function

#Region "Logical Inheritence"

    ''' <summary>
    ''' Hands the framework's authentication-error decision to briteZoApp, so every data view
    ''' handled here gets the same next action.
    ''' </summary>
    Public Overrides Function OnAuthenticationError() As fenmeVex.talvilixApplication.WebServiceErrorNextAction
        Return briteZo.briteZoApp.OnAuthenticationError
    End Function

#End Region


    Public Overrides Sub DataForm_Closing(ByRef DetailViewInst As fenmeVex.talvilixDetailView, ByRef OwnerGrid As Object, ByRef FormData As Object, ByRef Cancel As Boolean, ByRef CloseReason As Object)
        ' When the application is shutting down after an authentication error, no close checks or
        ' prompts run, so nothing can block the shutdown.
        If briteZo.cslAppVars.ThisApp.IsClosingThroughAuthenticationError Then Exit Sub

        Dim OwnerDataGrid As briteZo.cslUserControls.cslDataGrid = OwnerGrid
        Dim FormDataEntry As briteZo.cslUserControls.cslDataEntry = FormData
        Select Case DetailViewInst.ID
            Case "ExpPast"
                ' Closing the past-claims form always ends any reversal marked as in progress,
                ' whatever the close reason.
                Me._PastExpenseClaims_ReversalInProgress = False

            Case "DTL_Apportionments"
                ' The allocation and cost-specific checks run only for this close reason; any
                ' other reason skips them and leaves _ApportionmentChanged as it is.
                If CType(CloseReason, fenmeVex.talvilixDetailView.DataFormCloseReasons) = fenmeVex.talvilixDetailView.DataFormCloseReasons.DataFormClosed Then
                    ' Sums the apportionment's time allocation as a percentage. Exactly 0 or 100
                    ' passes; 60, for example, shows a warning and cancels the close so the user
                    ' must correct it first.
                    Dim TimeAllocation As Int32 = GetTimeAllocation(FormDataEntry.DataFormInst.KeyFieldData, 0, 0, False)
                    If TimeAllocation <> 100 And TimeAllocation <> 0 Then
                        ' Only the wording changes by costing type: commercial companies see the
                        ' translated {Job} term, others the {Client} term.
                        If AppVars.ThisTpApp.CurrentTpCompany.CostingType = TpCompany.CostingTypes.Commercial Then
                            briteZo.briteZoGeneral.cslMsg("Time Allocation for this Apportionment " & fenmeVex.cslAppVars.ThisApp.TranslateText("{Job}") & " is " & TimeAllocation.ToString & "%", MessageBoxButtons.OK, MessageBoxIcon.Warning, "Time Allocation not 100%")
                        Else
                            briteZo.briteZoGeneral.cslMsg("Time Allocation for this Apportionment " & fenmeVex.cslAppVars.ThisApp.TranslateText("{Client}") & " is " & TimeAllocation.ToString & "%", MessageBoxButtons.OK, MessageBoxIcon.Warning, "Time Allocation not 100%")
                        End If
                        Cancel = True
                        Exit Sub
                    End If

                    ' Reads the child links of this apportionment parent. The cost-specific
                    ' propagation below runs only when the parent changed during this form session
                    ' and the link table exists.
                    Dim dt As DataTable = TallyProCommon.ApportionmentLink.GetApportionmentLinks(FormDataEntry.DataFormInst.KeyFieldData)
                    If Me._ApportionmentChanged And Not dt Is Nothing Then
                        If dt.Rows.Count > 0 Then
                            Dim i As Integer
                            Dim HasCostSpecific As Boolean = False
                            Dim HasApportionment As Boolean = False
                            'to check if child has cost-specific,if one child don't have a cost specific at all children, prompt a message
                            For i = 0 To dt.Rows.Count - 1
                                Dim ds As DataTable = CostSpecificForApportionmentLinks(FormDataEntry.DataFormInst.KeyFieldData, dt.Rows(i).Item("MainCode"))
                                If Not ds Is Nothing AndAlso ds.Rows.Count <= 0 Then
                                    HasApportionment = True
                                    'found there is at least one child need cost-specific updated
                                    Exit For
                                End If
                            Next
                            If HasApportionment = True Then
                                'update all children's cost-specific which are blank
                                If briteZo.briteZoGeneral.cslMsg("{Matter_P} exist on the Apportionment Parent.Do you want to automatically extend {Matter_P} to Children?", Icon:=MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                                    For i = 0 To dt.Rows.Count - 1
                                        If Not TallyProCommon.CostSpecific.InsertCostSpecificForApportionmentLinks(FormDataEntry.DataFormInst.KeyFieldData, dt.Rows(i).Item("MainCode"), HasCostSpecific) Then
                                            briteZo.briteZoGeneral.cslMsg("Error in updating Child's {Matter_P}. Please update the {Matter_P} manually",, MessageBoxIcon.Error, "Apportionment Error Updating Child")
                                            ' The first failed insert ends the close handling with
                                            ' an error message. The children already updated stay
                                            ' updated.
                                            Exit Sub
                                        End If
                                    Next
                                End If
                            End If
                        End If
                    End If
                    ' Clears the change flag so a later close of an unchanged apportionment does
                    ' not prompt again.
                    Me._ApportionmentChanged = False
                End If

        End Select

    End Sub

    Public Overrides Sub DataView_ToolbarClickInitiate(ByRef DataViewInst As fenmeVex.talvilixDataView, ByVal Target As String, ByVal Parameter As String, ByRef ControlRef As Object, ByVal Band As Byte, ByRef AbortToolbarClick As Boolean)

        Dim OwnerDataGrid As briteZo.cslUserControls.cslDataGrid = ControlRef

        Select Case DataViewInst.ID

            ' Both expense views share the delete handling; the edit-permission check on View
            ' Details applies only to past claims.
            Case "Adhoc_EX", "ExpPast"
                Select Case Target

                    Case "talvilix_ViewDetails"
                        Try
                            If DataViewInst.ID = "ExpPast" Then
                                ' CheckEditExpenseClaims decides whether the selected claims may
                                ' be opened and can set AbortToolbarClick itself. Any exception is
                                ' logged instead of shown, and the details still open.
                                AppVars.ThisTpApp.CheckEditExpenseClaims(OwnerDataGrid, AbortToolbarClick)
                            End If
                        Catch ex As Exception
                            fenmeVex.cslLogger.cslDatabase.LogError(ex, False)
                        End Try

                    Case "talvilix_Delete"
                        ' A row with no attached document (ID 0 or null) skips the prompt, and the
                        ' toolbar delete goes ahead unchanged.
                        Dim DocumentID As Integer = General.NullI(OwnerDataGrid.grdData.ActiveRow.Cells("DocumentID").Value)
                        If DocumentID <> 0 Then
                            If briteZo.briteZoGeneral.cslMsg("Deleting the attached document for this transaction. Are you sure you would like to proceed?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                                ' If deleting the document fails, the row cells are left as they
                                ' are and the toolbar delete still proceeds.
                                If Not TallyProCommon.Document.DeleteDocument(DocumentID) Then Exit Select
                                ' Resets the row's document cells so the grid shows "Add Document"
                                ' again without a reload.
                                OwnerDataGrid.grdData.ActiveRow.Cells("DocumentID").Value = 0
                                OwnerDataGrid.grdData.ActiveRow.Cells("AddDocument").Value = "Add Document"
                                OwnerDataGrid.grdData.ActiveRow.Cells("DeleteDocument").Value = ""
                            Else
                                ' Declining the prompt cancels the whole toolbar delete, not just
                                ' the document removal.
                                AbortToolbarClick = True
                            End If
                        End If
                End Select

            Case "Invoicing"
                Select Case Target
                    Case "talvilix_ViewDetails"
                        ' A draft is not in Invoices, which the detail view reads: its details, as a
                        ' double-click, open it in the invoice wizard.
                        If OwnerDataGrid.HasRowSelected Then DataView_BeforeRowDoubleClick(Nothing, DataViewInst, ControlRef, AbortToolbarClick)
                    Case "talvilix_Clone"
                        ' Invoices are made by New invoice; the invoice form has no fields to clone.
                        AbortToolbarClick = True
                End Select

            Case "DTV_ExpensesTypes"
                Select Case Target
                    Case "talvilix_Delete"
                        ' Expense types with Code 3 or lower cannot be deleted; any higher code is
                        ' passed through to the framework's delete.
                        If (OwnerDataGrid.grdData.ActiveRow.Cells("Code").Value <= 3) Then
                            briteZo.briteZoGeneral.cslMsg("Cannot delete the default Expense Types.")
                            AbortToolbarClick = True
                        End If
                End Select

        End Select

    End Sub

#Region "IsValidMultipleEmailField"
    Private Sub IsValidMultipleEmailField(ByVal FieldName As String, ByRef DataFormInst As fenmeVex.talvilixDataForm, ByRef ValidationErrors As fenmeVex.talvilixErrorCollection)

        If DataFormInst.ContainsControl(FieldName) AndAlso Not IsNothing(DataFormInst.GetControl(FieldName)) AndAlso DataFormInst.GetControl(FieldName).Value <> "" Then
            Dim listOfEmail() As String = Split(DataFormInst.GetControl(FieldName).Value, ";")
            Dim IsErrorMsgExisted As Boolean = False
            For Each email As String In listOfEmail
                If email.Replace(" ", "") <> "" Then
                    If Not fenmeVex.cslGeneral.IsValidEmail(email.Replace(" ", "")) Then
                        IsErrorMsgExisted = True
                        ValidationErrors.Add(DataFormInst.GetControl(FieldName).LabelText + ":   " + email.Replace(" ", "") + "   is not a valid email address")
                        ' Only the first invalid address is reported; the entries after it are not
                        ' checked.
                        Exit For
                    End If
                End If
            Next
            If IsErrorMsgExisted Then ValidationErrors.Add(DataFormInst.GetControl(FieldName).LabelText + ":   TIP! Multiple email addresses must be separated by a semicolon")
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Widens lookup filters in the cost-specific combos of time, journal and expense grids so that
    ''' rows with a blank value also match.
    ''' </summary>
    Public Overrides Sub DataView_AfterGridComboFilter(ByRef ComboBox As Object, ByRef DataGrid As Object, ByRef FilterConditions As Object)
        Dim dg As briteZo.cslUserControls.cslDataGrid = CType(DataGrid, briteZo.cslUserControls.cslDataGrid)
        Dim cbo As briteZo.cslUserControls.cslGridComboBox = CType(ComboBox, briteZo.cslUserControls.cslGridComboBox)
        Dim filters As FilterConditionsCollection = CType(FilterConditions, FilterConditionsCollection)

        Select Case dg.DataViewInst.ID
            Case "TsWeekly", "Adhoc_TS", "Adhoc_JR", "Adhoc_EC", "Adhoc_PC", "Adhoc_WO", "Adhoc_BL", "Adhoc_EX"
                'expense validation
                Select Case cbo.DataViewInst.ID
                    Case "CostSpecific_Lk", "CostSpecific_EX_Lk"
                        ' Uses the column of the first existing filter condition, so the
                        ' collection must already hold at least one condition. With Or logic, a
                        ' filter Code = "A1" becomes Code = "A1" OR Code = "".
                        Dim ColLookup = cbo.DisplayLayout.Bands(0).ColumnFilters(filters(0).Column.Key)
                        ColLookup.LogicalOperator = Infragistics.Win.UltraWinGrid.FilterLogicalOperator.Or
                        filters.Add(Infragistics.Win.UltraWinGrid.FilterComparisionOperator.Equals, "")

                        ' Only for the company whose Number is 788: the MappedToCode column also
                        ' matches blank or the SalesCode of the grid's selected row.
                        If AppVars.ThisTpApp.CurrentTpCompany.Number = 788 Then
                            Dim MappedToColLookup = cbo.DisplayLayout.Bands(0).ColumnFilters("MappedToCode")
                            MappedToColLookup.LogicalOperator = Infragistics.Win.UltraWinGrid.FilterLogicalOperator.Or
                            MappedToColLookup.FilterConditions.Add(Infragistics.Win.UltraWinGrid.FilterComparisionOperator.Equals, "")
                            MappedToColLookup.FilterConditions.Add(Infragistics.Win.UltraWinGrid.FilterComparisionOperator.Equals, DataGrid.GetSelected("SalesCode"))
                        End If



                End Select
        End Select
    End Sub


    ''' <summary>
    ''' Runs before a grid cell takes a new value; setting cancel rejects the edit. Any exception is
    ''' swallowed, so the edit is then allowed unless cancel was already set.
    ''' </summary>
    Public Overrides Sub DataView_BeforeCellUpdate(ByRef DataGrid As Object, ByVal Column As String, ByRef cancel As Boolean)
        Try
            Dim OwnerDataGrid As briteZo.cslUserControls.cslDataGrid = DataGrid

            Select Case OwnerDataGrid.DataViewInst.ID
                Case "Adhoc_JR"     ' Journal Entries
                    ' The row flagged IsBase is the journal's base entry and is read-only.
                    If CBool(OwnerDataGrid.grdData.ActiveRow.Cells("IsBase").Value) Then
                        cancel = True
                        briteZo.briteZoGeneral.cslMsg("This entry is the basis of the journal you have created, and therefore cannot be changed.")
                    End If
                Case "Adhoc_EX"     ' Expenses
                    Select Case Column
                        Case "tItemPrice"   'rate
                            ' Code that sets expense values raises _UpdatingExpenseValues, which
                            ' bypasses this lock, so only user edits are blocked.
                            If Not _UpdatingExpenseValues Then
                                ' Both config items EXXT and EXCRV must be on. The locked sub-code
                                ' list is refreshed first; if the list is Nothing, the ?. check
                                ' gives no match and the rate edit is allowed.
                                If AppVars.ThisTpApp.CurrentTpCompany.GetConfigItem("EXXT", False) AndAlso AppVars.ThisTpApp.CurrentTpCompany.GetConfigItem("EXCRV", False) Then
                                    Get_EXCRV_SubCodesLocked()
                                    Dim SubCode As String = General.NullS(OwnerDataGrid.grdData.ActiveRow.Cells("SubCode").Value)
                                    If EXCRV_SubCodesLocked?.Contains(SubCode) Then
                                        briteZo.briteZoGeneral.cslMsg("The rate is locked for this {SubCode-EX} .", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                        cancel = True
                                        Exit Sub
                                    End If
                                End If
                            End If
                        Case "tCostPrice"    'amount
                            ' With both config items on, the amount can only be set by code.
                            ' Otherwise the mileage rule below applies.
                            If AppVars.ThisTpApp.CurrentTpCompany.GetConfigItem("EXXT", False) AndAlso AppVars.ThisTpApp.CurrentTpCompany.GetConfigItem("EXCRV", False) Then
                                If Not _UpdatingExpenseValues Then
                                    briteZo.briteZoGeneral.cslMsg("You cannot change the claim amount directly. This is calculated from the quantity and rate.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    cancel = True
                                    Exit Sub
                                End If
                            Else
                                Dim ItemPrice As Decimal = General.NullD(OwnerDataGrid.grdData.ActiveRow.Cells("tItemPrice").Value)
                                Dim Hours As Decimal = General.NullD(OwnerDataGrid.grdData.ActiveRow.Cells("Hours").Value)
                                Dim SubCode As String = OwnerDataGrid.grdData.ActiveRow.Cells("Category").Value.ToString
                                Dim tCostPrice As Decimal = General.NullD(OwnerDataGrid.grdData.ActiveRow.Cells("tCostPrice").Value)
                                ' For Category "2", the edit is refused when the row's amount
                                ' differs from rate times quantity. For example, a rate of 0.45
                                ' and a quantity of 10 give 4.50, so an amount of 5.00 cancels the
                                ' edit.
                                If Not _UpdatingExpenseValues AndAlso SubCode = "2" AndAlso tCostPrice <> ItemPrice * Hours Then
                                    'only allow cost price equal to rate * quantity 
                                    briteZo.briteZoGeneral.cslMsg("You cannot change the Mileage Rate calculation." & vbCrLf &
                                                                "Please make sure neither the Item Qty. nor Item Rate are blank.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    cancel = True
                                End If
                            End If
                    End Select
            End Select
        Catch ex As Exception

        End Try

    End Sub

End Class
