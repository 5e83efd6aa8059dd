' Event overrides for the data forms and data views, dispatched by the form or view ID they
' receive. After a save they refresh period lock data, re-query the apportionment grid, update
' department filter mappings, add favourites and, for company number 788 in full builds, write
' employee audit entries. Before and after controls are filled they narrow combo lists with SQL
' constraints and enable or disable inputs. Grid events open linked forms, run the report wizard
' or total the selected balances. The class fields hold state across events: the batch, period and
' year cached here, and the grid and parent-form names read after saves.
Imports fenmeVex.Classes
Imports fenmeVex
Imports briteZo
Imports briteZo.cslSearchableGridCol
Imports briteZo.cslUserControls
Imports briteZo.MiscForms
Imports Infragistics.Win.UltraWinGrid
Imports Tools.DataIO
Imports Tools.General
Imports TallyProCommon
Imports TServer = TallyProCommon.TpServer
Imports TWS = TallyProCommon.TpWs
Partial Public Class EventOverride
    Inherits TallyProCommon.EventOverride

    ''' <summary>
    ''' Runs once a data form has saved, so each branch sees both the saved values and the original
    ''' values the form loaded with.
    ''' </summary>
    Public Overrides Sub DataForm_AfterSave(ByRef dataFormInst As fenmeVex.talvilixDataForm, ByRef controlRef As Object)

        ' The shared after-save handling runs for every form ID before any of the branches below.
        DataForm_AfterSave_Shared(dataFormInst)

        ' Resolves the record's key: a new record uses the key produced by the insert, an edited
        ' one uses its existing key. IIf evaluates both arguments whatever the condition. Only the
        ' audit branches read this value.
        Dim NewItemKeyFieldData As String = CStr(IIf(dataFormInst.IsAddNew, dataFormInst.NewItemKeyFieldData, dataFormInst.KeyFieldData))
        Select Case dataFormInst.ID
            Case "Period"
                Try
                    ' Period data is reloaded only when the Locked value differs from its original
                    ' value. Saves that leave it unchanged skip the reload.
                    If dataFormInst.GetControl("Locked").OriginalValue <> dataFormInst.GetControl("Locked").Value Then

                        TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.SetPeriodData()

                    End If
                Catch ex As Exception
                    ' A failed reload does not undo the save. The user only sees a message saying
                    ' a restart may be needed.
                    briteZoGeneral.ShowError("An error occurred whilst trying to refresh the current Lock Down Date. You may need to re-start TallyPro in order for these changes to take effect.")
                End Try


            Case "DTF_ApportionmentLinks"
                ' With no apportionment grid held there is nothing to refresh. Any failure in the
                ' refresh is discarded, so it cannot disturb the finished save.
                If _CurrentApportionmentGrid Is Nothing Then Exit Select
                Try
                    _CurrentApportionmentGrid.GetData()

                Catch ex As Exception

                End Try

            Case "DTF_Job"
                'Save the added Dep to the current company if MappedFilter is set to Y
                If TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.DepartmentMapping Then
                    ' Only newly added jobs get a mapping, and only when department mapping is on.
                    ' An empty key is skipped.
                    If dataFormInst.IsAddNew Then
                        Dim depCode As String = dataFormInst.NewItemKeyFieldData
                        If depCode <> "" Then
                            DepartmentFilterMapping.ChangeFilterStatus("C", depCode, True)
                        End If
                    End If
                End If

                ' When the job form was opened from the My Jobs view, the new job is added to the
                ' current employee's favourites. New jobs with no key are skipped.
                If _PrevJobParentForm = "DTV_MyJobs" Then
                    Dim ID As String = dataFormInst.NewItemKeyFieldData
                    If ID = "" Then Exit Select
                    TallyProCommon.Classes.AppVars.ThisTpApp.CurrentEmployee.AddFavourite(ID)
                End If
            ' The filter status for clients is set with kind "S" rather than the "C" used for
            ' jobs. It applies only when department mapping is on and the costing type is
            ' Commercial.
            Case "DTF_Client", "DTF_Client_Zenlator"
                'Save the added subCode to the current company if MappedFilter is set to Y
                If TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.DepartmentMapping AndAlso TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.CostingType = TallyProCommon.TpCompany.CostingTypes.Commercial Then
                    If dataFormInst.IsAddNew Then
                        Dim subCode As String = dataFormInst.NewItemKeyFieldData
                        If subCode <> "" Then
                            DepartmentFilterMapping.ChangeFilterStatus("S", subCode, True)
                        End If
                    End If
                End If

                If _PrevClientParentForm = "MyClients" Then
                    Dim ID As String = dataFormInst.NewItemKeyFieldData
                    If ID = "" Then Exit Select
                    TallyProCommon.Classes.AppVars.ThisTpApp.CurrentEmployee.AddFavourite(ID)
                End If


#If MINIMAL_OS = False Then

                'Audit Requirements - Employee - Section 4
            Case "DTF_Employee"
                'add customisation here to send through any insert/modification to the latest DTSEmployee data
                'check for main Employee form being saved
                If TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.Number <> 788 Then
                    ' Return leaves the whole handler, not just this branch. Nothing follows the
                    ' Select, so every other company number skips the audit without side effects.
                    Return
                End If

                ' The flag turns on for a new employee, or when the first of five watched fields
                ' is found changed. For example, if StdHours is unchanged and Manager changed, the
                ' flag is set and Num3, PayrollNumber and Category are never compared. Each field
                ' is compared only when the form contains that control. At most one audit entry is
                ' written per save.
                Dim bModifiedEmployee As Boolean = False

                If (dataFormInst.IsAddNew = True) Then
                    'newly created - trigger the log entry
                    bModifiedEmployee = True

                ElseIf dataFormInst.ContainsControl("StdHours") AndAlso dataFormInst.GetControl("StdHours").OriginalValue <> dataFormInst.GetControl("StdHours").Value Then
                    'modified - field considered added to audit trail
                    bModifiedEmployee = True

                ElseIf dataFormInst.ContainsControl("Manager") AndAlso dataFormInst.GetControl("Manager").OriginalValue <> dataFormInst.GetControl("Manager").Value Then
                    'modified - field considered added to audit trail
                    bModifiedEmployee = True

                ElseIf dataFormInst.ContainsControl("Num3") AndAlso dataFormInst.GetControl("Num3").OriginalValue <> dataFormInst.GetControl("Num3").Value Then
                    'modified - field considered added to audit trail
                    bModifiedEmployee = True

                ElseIf dataFormInst.ContainsControl("PayrollNumber") AndAlso dataFormInst.GetControl("PayrollNumber").OriginalValue <> dataFormInst.GetControl("PayrollNumber").Value Then
                    'modified - field considered added to audit trail
                    bModifiedEmployee = True

                ElseIf dataFormInst.ContainsControl("Category") AndAlso dataFormInst.GetControl("Category").OriginalValue <> dataFormInst.GetControl("Category").Value Then
                    'modified - field considered added to audit trail
                    bModifiedEmployee = True
                End If

                If (bModifiedEmployee = True) Then
                    'get the employee data needed for the audit trail
                    Dim employeeAuditData As TallyProCommon.TpServer.AssociatedEmployeeData = Nothing

                    ' The employee key is converted with CInt, so this path needs a numeric key.
                    employeeAuditData = TallyProCommon.TpWs.QUARIZOEmployeeAudit_GetEmployeeData(CInt(NewItemKeyFieldData))

                    If dataFormInst.IsAddNew Then
                        TwS.QUARIZOEmployeeAudit_LogSingle(employeeAuditData, "Employee - created")

                    Else
                        TwS.QUARIZOEmployeeAudit_LogSingle(employeeAuditData, "Employee - modified")

                    End If


                End If

            Case "DTF_EmployeeRates"
                If (TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.Number <> 788) Then
                    Return
                End If

                'get the employee data needed for the audit trail
                Dim employeeAuditData() As TallyProCommon.TpServer.AssociatedEmployeeData = Nothing
                ' A rate can apply to several employees, so the server returns an array. The same
                ' created or modified message is logged against each of them.
                employeeAuditData = TallyProCommon.TpWs.QUARIZOEmployeeAudit_GetEmployeesForRate(CInt(NewItemKeyFieldData))

                If dataFormInst.IsAddNew Then
                    TwS.QUARIZOEmployeeAudit_LogMultiple(employeeAuditData, "Rate - created")
                Else
                    TwS.QUARIZOEmployeeAudit_LogMultiple(employeeAuditData, "Rate - modified")
                End If

            Case "DTF_JobLevels"
                If (TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.Number <> 788) Then
                    Return
                End If

                'get the employee data needed for the audit trail
                Dim employeeAuditData() As TallyProCommon.TpServer.AssociatedEmployeeData = Nothing
                ' Follows the same fetch-then-log pattern as rates, keyed by the job level's
                ' numeric key.
                employeeAuditData = TallyProCommon.TpWs.QUARIZOEmployeeAudit_GetEmployeesForJobLevel(CInt(NewItemKeyFieldData))

                If dataFormInst.IsAddNew Then
                    TwS.QUARIZOEmployeeAudit_LogMultiple(employeeAuditData, "Job Title / Level - created")
                Else
                    TwS.QUARIZOEmployeeAudit_LogMultiple(employeeAuditData, "Job Title / Level - modified")
                End If

            Case "DTF_JobRoles"
                If (TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.Number <> 788) Then
                    Return
                End If

                'get the employee data needed for the audit trail
                Dim employeeAuditData() As TallyProCommon.TpServer.AssociatedEmployeeData = Nothing
                ' Follows the same pattern, keyed by the job role's numeric key.
                employeeAuditData = TallyProCommon.TpWs.QUARIZOEmployeeAudit_GetEmployeesForJobRole(CInt(NewItemKeyFieldData))

                If dataFormInst.IsAddNew Then
                    TwS.QUARIZOEmployeeAudit_LogMultiple(employeeAuditData, "Job Role - created")
                Else
                    TwS.QUARIZOEmployeeAudit_LogMultiple(employeeAuditData, "Job Role - modified")
                End If

            Case "DTF_JobFamilies"
                If (TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.Number <> 788) Then
                    Return
                End If

                'get the employee data needed for the audit trail
                Dim employeeAuditData() As TallyProCommon.TpServer.AssociatedEmployeeData = Nothing
                ' Follows the same pattern, keyed by the job family's numeric key.
                employeeAuditData = TallyProCommon.TpWs.QUARIZOEmployeeAudit_GetEmployeesForJobFamily(CInt(NewItemKeyFieldData))

                If dataFormInst.IsAddNew Then
                    TwS.QUARIZOEmployeeAudit_LogMultiple(employeeAuditData, "Job Family - created")
                Else
                    TwS.QUARIZOEmployeeAudit_LogMultiple(employeeAuditData, "Job Family - modified")
                End If

            Case "Dep"
                If (TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.Number <> 788) Then
                    Return
                End If

                Dim EmployeeAuditDeps() As TallyProCommon.TpServer.AssociatedEmployeeData = Nothing
                ' Unlike the other audit lookups, the department key is passed as a string with no
                ' CInt conversion.
                EmployeeAuditDeps = TallyProCommon.TpWs.QUARIZOEmployeeAudit_GetEmployeesForDepartment(NewItemKeyFieldData)

                If dataFormInst.IsAddNew Then
                    TwS.QUARIZOEmployeeAudit_LogMultiple(EmployeeAuditDeps, "COP - created")
                Else
                    TwS.QUARIZOEmployeeAudit_LogMultiple(EmployeeAuditDeps, "COP - modified")
                End If
#End If
        End Select

    End Sub

    ''' <summary>
    ''' Runs after the form's controls hold their values, so enabling rules here can read the loaded
    ''' data.
    ''' </summary>
    Public Overrides Sub DataForm_AfterControlsPopulated(ByRef DataFormInst As fenmeVex.talvilixDataForm, ByRef ControlRef As Object)

        Select Case DataFormInst.ID
            Case "ExPast"
                Try
                    'Mileage Values disabled
                    'Value 1 and Value 2 disabled for all except stat code 'RECORDED'
                    If DataFormInst.ContainsControl("tMainCode") AndAlso DataFormInst.ContainsControl("tSubCode") Then
                        Dim cboMainCode As cslComboBox = CType(DataFormInst.GetControl("tMainCode").Control, cslComboBox)
                        Dim cboSubCode As cslComboBox = CType(DataFormInst.GetControl("tSubCode").Control, cslComboBox)
                        ' A MILEAGE main code locks the sub code, so the pair cannot be edited
                        ' apart.
                        If cboMainCode.Value = "MILEAGE" Then cboSubCode.Enabled = False

                        Dim Value1 As cslNumericalInput = CType(DataFormInst.GetControl("tValue1").Control, cslNumericalInput)
                        Dim Value2 As cslNumericalInput = CType(DataFormInst.GetControl("tValue2").Control, cslNumericalInput)
                        Dim StatusDesc As cslTextBox = CType(DataFormInst.GetControl("StatusDesc").Control, cslTextBox)

                        Dim errors As Boolean = False
                        ' Looks up the status ID whose name matches the status text shown on the
                        ' form, limited to the user's company and source 'EX'.
                        Dim sqlstr As String = $"SELECT TOP 1 [ID] FROM [dbo].[TransactionsStatuses] WHERE [csl_Company] = {fenmeVex.cslAppVars.ThisApp.CurrentUser.CompanyNumber} AND [Source] = 'EX' AND [Name] = {CslData.MakeStr(CObj(StatusDesc.Text))}"
                        Dim exactRef As Integer = CInt(cslWsHelper.GetScalarValue(sqlstr, errors))
                        If exactRef <> 4 Then 'if not recorded, per above
                            Value1.Enabled = False
                            Value2.Enabled = False
                        End If

                        ' The code combos stay editable only when a ParentEntryID value exists and
                        ' is zero or less. For example, 0 keeps them enabled and 17 disables them.
                        ' A missing key also disables them.
                        Dim perentID As Integer = CNullI(DataFormInst.StaticValues("ParentEntryID"))
                        If Not DataFormInst.StaticValues.ContainsKey("ParentEntryID") OrElse perentID > 0 Then
                            cboMainCode.Enabled = False
                            cboSubCode.Enabled = False
                        End If
                    End If

                Catch ex As Exception
                    briteZoGeneral.ShowSystemError()
                    cslLogger.cslDatabase.LogError(ex, False)
                    'Re throw the error
                    'if this does not happen then because this event is called from cslDataFormInst.vb inside of
                    'a try catch and none of the rest of the command (setting the form to visible ( cslchildfor.show )
                    'will happen leaving the form in a hidden state 
                    Throw
                End Try

        End Select

    End Sub

    ''' <summary>
    ''' Runs before controls are filled, so constraints added here shape the data each combo loads.
    ''' </summary>
    Public Overrides Sub DataForm_BeforeControlsPopulated(ByRef DataFormInst As fenmeVex.talvilixDataForm, ByRef ControlRef As Object)

        Select Case DataFormInst.ID
            Case "DTF_ApportionmentLinks"
                If DataFormInst.ContainsControl("MainCode") Then
                    If Not DataFormInst.StaticValues Is Nothing Then
                        If Not DataFormInst.StaticValues("Apportionment") Is Nothing Then
                            Dim cboMainCode As cslComboBox = CType(DataFormInst.GetControl("MainCode").Control, cslComboBox)
                            ' Removes the apportionment's own code from the main code list, then
                            ' reloads the list so the constraint takes effect.
                            cboMainCode.DataViewInst.AddSqlConstraint("Code", "Code <> " & CslData.MakeStr(DataFormInst.StaticValues("Apportionment")))
                            cboMainCode.GetData("")
                        End If
                    End If
                End If

            Case "DTF_Postings"
                If DataFormInst.ContainsControl("tBatch") Then
                    ' Caches the batch, period and year of the posting in class fields. The grid
                    ' handlers below also write these fields.
                    _CurTransBatch = CInt(DataFormInst.GetControl("tBatch").Value)
                    _CurTransPeriod = CInt(DataFormInst.GetControl("tPeriod").Value)
                    _CurTransYear = CInt(DataFormInst.GetControl("tYear").Value)
                End If
            Case "DTF_Job"
                If DataFormInst.ContainsControl("SalesCode") Then
                    Dim salesCode As String = DataFormInst.GetControl("SalesCode").Value
                    ' An empty sales code is replaced with "0", so the client combos filter on "0"
                    ' rather than on an empty string.
                    If salesCode = "" Then salesCode = "0"
                    If DataFormInst.ContainsControl("Text2") Then
                        Dim CLIENT_REF As cslComboBox = CType(DataFormInst.GetControl("Text2").Control, cslComboBox)
                        CLIENT_REF.DataViewInst.AddSqlConstraint("SalesCode", "SalesCode = " & CslData.MakeStr(salesCode))
                        CLIENT_REF.GetData("")
                    End If
                    If DataFormInst.ContainsControl("Text3") Then
                        Dim CLIENT_PARTNER As cslComboBox = CType(DataFormInst.GetControl("Text3").Control, cslComboBox)
                        CLIENT_PARTNER.DataViewInst.AddSqlConstraint("SalesCode", "SalesCode = " & CslData.MakeStr(salesCode))
                        CLIENT_PARTNER.GetData("")
                    End If
                End If

            Case "TsPast"
                If DataFormInst.ContainsControl("tEmployee") And DataFormInst.ContainsControl("tText3") Then
                    Dim cbo As cslComboBox = CType(DataFormInst.GetControl("tText3").Control, cslComboBox)
                    ' Lists rows in the timesheet employee's department, plus any rows not marked
                    ' Restricted. A null Restricted counts as unrestricted.
                    cbo.DataViewInst.AddSqlConstraint("Department", "(DepartmentCode = (SELECT TOP 1 [Department] FROM [dbo].[Employees] WHERE [Number] = " & CslData.MakeStr(DataFormInst.GetControl("tEmployee").Value) & " AND [csl_Company] = " & CInt(TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.Number) & ") OR ISNULL(Restricted, 0) = 'False')")
                    cbo.GetData("")
                End If

            Case "ExPast"
                Try
                    If DataFormInst.ContainsControl("tMainCode") Then
#If MINIMAL_OS = False Then
                        ' The full build takes the code from tMainCode and the minimal build from
                        ' SalesCode. Under Commercial costing both are overwritten with SalesCode
                        ' below.
                        Dim Code As String = DataFormInst.GetControl("tMainCode").Value
#Else
                        Dim Code As String = DataFormInst.GetControl("SalesCode").Value
#End If
                        ' ClientRef keeps the main code value read before any filtering, and the
                        ' sub code constraint uses it.
                        Dim ClientRef As String = DataFormInst.GetControl("tMainCode").Value

                        If TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.CostingType = TpCompany.CostingTypes.Commercial Then
                            Code = DataFormInst.GetControl("SalesCode").Value

                            Dim cboGridCodes As cslComboBox = CType(DataFormInst.GetControl("tMainCode").Control, cslComboBox)
                            ' Main codes are limited to the form's sales code. Sub codes are
                            ' limited to those unmapped or mapped to that sales code, and
                            ' belonging to the current main code.
                            cboGridCodes.DataViewInst.AddSqlConstraint("ClientMapping1", $"SalesCode = {CslData.MakeStr(Code)}")
                            cboGridCodes.GetData("")

                            Dim cboGridSubCodes As cslComboBox = CType(DataFormInst.GetControl("tSubCode").Control, cslComboBox)
                            cboGridSubCodes.DataViewInst.AddSqlConstraint("ClientMapping2", $"MappedToCode = '' OR MappedToCode = {CslData.MakeStr(Code)}")
                            cboGridSubCodes.DataViewInst.AddSqlConstraint("MainCode", $"MainCode = {CslData.MakeStr(ClientRef)}")
                            cboGridSubCodes.GetData("")
                        End If
                    End If
                Catch ex As Exception
                    ' Filtering errors are shown and logged but not rethrown, so the form still
                    ' opens with unfiltered lists.
                    briteZoGeneral.cslMsg("An error occurred whilst filtering the {Job-EX} / {SubCode-EX} data", MessageBoxButtons.OK, MessageBoxIcon.Error, "", MessageBoxDefaultButton.Button1)
                    cslLogger.cslDatabase.LogError(ex, False)
                End Try

        End Select

    End Sub

    ''' <summary>
    ''' The control passed in is treated as a cslDataGrid for every view ID.
    ''' </summary>
    Public Overrides Sub DataView_RowDoubleClick(ByRef row As cslDataViewRowData, ByRef dataViewInst As cslDataView, ByRef controlRef As Object)
        Dim GridCtl As cslDataGrid = CType(controlRef, cslDataGrid)
        Select Case dataViewInst.ID
            Case "DTV_WelnetixImport"
                ' The single selected row is wrapped in a list because the resolver form takes
                ' that list as its link data.
                Dim rowData As List(Of Hashtable) = New List(Of Hashtable) From {GridCtl.GetSelectedRowData()}
                briteZo.cslAppVars.ThisApp.TestIfFormOpen("CFC_WelnetixImportResolver", "", Nothing, False, True, False)
                briteZo.cslAppVars.ThisApp.OpenLinkTarget(fenmeVex.cslMenuItemBase.ItemTypes.ChildForm, "CFC_WelnetixImportResolver", "", "", "", "", rowData)
                Return

            Case "Invoicing"
                ' Records whether the double-clicked invoice row is marked Exported.
                _InvExported = CBool(GridCtl.GetSelected("Exported"))
            Case "DTV_Transactions_BySalesLedger", "DTV_Transactions_ByPurchaseLedger", "DTV_Transactions_ByNominalLedger", "DTV_Transactions_ByTaxLedger", "DTV_Transactions_ByCashLedger"
                _CurTransBatch = NullI(GridCtl.GetSelected("tBatch"))
                _CurTransPeriod = NullI(GridCtl.GetSelected("tPeriod"))
                _CurTransYear = NullI(GridCtl.GetSelected("tYear"))

                ' The three cached fields are written first. A year of zero or less stops here,
                ' leaving them set and opening nothing.
                If _CurTransYear <= 0 Then Exit Select

#If MINIMAL_OS = False Then
                ' Opens the postings-for-batch form keyed by the row's tID when it is positive.
                ' The same logic is in GetAuditTrail.
                Dim ID = NullI(GridCtl.GetSelected("tID"))
                If ID > 0 Then
                    briteZo.cslAppVars.ThisApp.TestIfFormOpen("CFV_PostingsForBatch", "", Nothing, False, True, False)
                    briteZo.cslAppVars.ThisApp.OpenLinkTarget(fenmeVex.cslMenuItemBase.ItemTypes.ChildForm, "CFV_PostingsForBatch", ID.ToString(), "", "", "", Nothing)
                End If
#End If

            Case "DTV_Reports"
                ' The grid is re-queried only when the wizard returns True. The key and the value
                ' of column 1 are passed to it.
                If TpWinApp.ReportWizard("R", CInt(GridCtl.GetSelectedKey), False, GridCtl.GetSelected(1), True, False, Nothing, Nothing) Then
                    GridCtl.GetData()
                End If
                ' Which report type the wizard last used decides which flag set the ad hoc reports
                ' form is checked with.
                Select Case AppVars.PreviousReportType
                    Case AppVars.EReportType.Designer
                        briteZo.cslAppVars.ThisApp.TestIfFormOpen("CFV_AdHocReports", "", Nothing, True, False, False)

                    Case AppVars.EReportType.Export
                        briteZo.cslAppVars.ThisApp.TestIfFormOpen("CFV_AdHocReports", "", Nothing, False, True, False)
                End Select
        End Select
    End Sub

    Public Overrides Sub DataView_RowSelectionChanged(ByVal DataViewId As String, ByVal ControlRef As Object)
        Dim GridCtl As cslDataGrid = CType(ControlRef, cslDataGrid)
        Select Case DataViewId
            Case "DTV_Transactions_BySalesLedger", "DTV_Transactions_ByPurchaseLedger"
                Dim AccountingInst As UserControls.GridPanels.Accounting = CType(GridCtl.CustomGridPanel, UserControls.GridPanels.Accounting)
                Dim Total As Decimal = 0.0
                ' Sums the ValueBalance of every selected row. For example, "100.5" and "1200"
                ' give "Selected: 1,300.50". When no values come back the label is cleared.
                Dim values As String() = GridCtl.GetMultiSelected("ValueBalance")
                If IsNothing(values) Then
                    AccountingInst.lblAllocate.Text = ""
                    Return
                End If
                For Each amount As String In values
                    Total += NullD(amount)
                Next
                AccountingInst.lblAllocate.Text = "Selected: " & Format(Total, "#,##0.00")
        End Select
    End Sub

    ''' <summary>
    ''' Writes the same cached batch, period and year fields as the ledger double-click branch, and
    ''' follows the same rule for opening the postings form.
    ''' </summary>
    Private Sub GetAuditTrail(ByVal GridCtl As cslDataGrid)
        _CurTransBatch = NullI(GridCtl.GetSelected("tBatch"))
        _CurTransPeriod = NullI(GridCtl.GetSelected("tPeriod"))
        _CurTransYear = NullI(GridCtl.GetSelected("tYear"))

        If _CurTransYear <= 0 Then Exit Sub

#If MINIMAL_OS = False Then
        Dim ID = NullI(GridCtl.GetSelected("tID"))
        If ID > 0 Then
            briteZo.cslAppVars.ThisApp.TestIfFormOpen("CFV_PostingsForBatch", "", Nothing, False, True, False)
            briteZo.cslAppVars.ThisApp.OpenLinkTarget(fenmeVex.cslMenuItemBase.ItemTypes.ChildForm, "CFV_PostingsForBatch", ID.ToString(), "", "", "", Nothing)

        End If
#End If
    End Sub

    ''' <summary>
    ''' Returns True with PostingAuthorityOverride set to the chosen manager's number, and False on
    ''' error, on no managers, or on a cancelled dialog. Errors is filled by the manager lookup.
    ''' </summary>
    Private Function DoReferToPostingAuthority(ByRef PostingAuthorityOverride As Short, ByRef Errors As Boolean) As Boolean
        Dim postingMgrDs As DataSet = TallyProCommon.Classes.AppVars.ThisTpApp.CurrentEmployee.GetPostingManagers(Errors)

        ' OrElse stops at the first true test, so the table is only read once the dataset exists.
        ' The Errors flag is checked last.
        If IsNothing(postingMgrDs) OrElse postingMgrDs.Tables(0).Rows.Count = 0 OrElse Errors Then
            briteZoGeneral.ShowSystemError()
            Return False
        End If

        If postingMgrDs.Tables(0).Rows.Count = 1 Then
            'Only one Posting manager, no need to ask the user which one they want to refer too 
            PostingAuthorityOverride = NullShort(postingMgrDs.Tables(0).Rows(0)("Number"))
            Return True
        End If

        ' With more than one manager the user picks from a dialog. Using disposes the dialog on
        ' every exit path, including the Returns inside it.
        Using dlg As New WinForms.SelectPostingManager
        With dlg
            .ddlPostingManagers.DataSource = postingMgrDs.Tables(0)
            Try
                ' Preselects the employee's current posting authority. If that value cannot be
                ' set, the dialog still opens with no preselection.
                .ddlPostingManagers.Value = TallyProCommon.Classes.AppVars.ThisTpApp.CurrentEmployee.PostingAuthority
            Catch ex As Exception
            End Try

            If .ShowDialog() = DialogResult.OK Then
                PostingAuthorityOverride = NullShort(.ddlPostingManagers.Value)
                Return True
            Else
                Return False
            End If
        End With
        End Using
    End Function

End Class
