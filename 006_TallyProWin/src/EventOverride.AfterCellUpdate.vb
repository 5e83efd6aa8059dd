' Keeps derived cells of an editable grid in step after the user changes a cell in a weekly
' timesheet or an expense claim view. The after-update handler branches first on the view's ID and
' then on the edited column. For timesheets it totals the seven day columns. For expenses it
' checks for duplicate entries, looks up rates, enforces VAT and rate rules, and recomputes the
' claim amount. The handler shares state with the helpers below: the _UpdatingExpenseValues flag,
' which stops its own writes from re-running the recalculation, and three lazily loaded lists of
' expense codes that the Get_EXCRV_* methods fill from the database.
Imports Infragistics.Win.UltraWinGrid
Imports TallyProCommon.Classes
Imports TallyProCommon.TpCompany

Partial Public Class EventOverride
    Inherits TallyProCommon.EventOverride

    ''' <summary>
    ''' Runs after a single cell in the grid has been committed, with Column naming that cell. Every
    ''' write into the active row happens inside the Try, so a failure never reaches the grid. The
    ''' Catch only clears the re-entrancy flag.
    ''' </summary>
    Public Overrides Sub DataView_AfterCellUpdate(ByRef DataGrid As Object, ByVal Column As String)
        Dim Row As Object = DataGrid.grdData.ActiveRow
        Try
            Dim grdD As briteZo.cslUserControls.cslDataGrid = DataGrid
            Dim dvSrc As DataSet = grdD.grdData.DataSource
            ' Views with an ID not listed in the cases below get no handling at all.
            Select Case grdD.DataViewInst.ID
                Case "TsWeekly", "Adhoc_TS", "Adhoc_JR"
                    Select Case Column
                        Case "SalesCode"
                            grdD = OverrideSalesCodeSelection(grdD)
                        ' Editing any day recomputes the TTL cell from all seven days. Blank
                        ' (DBNull) days count as zero.
                        Case "Hours1", "Hours2", "Hours3", "Hours4", "Hours5", "Hours6", "Hours7"
                            Dim TTL As Decimal = 0
                            Dim ttl60 As Double = 0
                            For day As Integer = 1 To 7
                                Dim thisTime As Decimal = Nothing
                                If Not IsDBNull(Row.Cells(String.Format("Hours{0}", day)).Value) Then
                                    thisTime = CDec(Row.Cells(String.Format("Hours{0}", day)).Value)
                                    If AppVars.ThisTpApp.CurrentTpCompany.TimePostingUnits = TimePostingUnitsEnum.AsHoursAndMinutes Then
                                        ' In hours-and-minutes mode a value such as 1.30 means 1 h
                                        ' 30 min. The integer part plus the two decimal digits
                                        ' divided by 60 turns it into decimal hours, so 1.30
                                        ' becomes 1 + 30/60 = 1.5.
                                        ttl60 += CDbl(Fix(thisTime) + (thisTime * 100 Mod 100) / 60 * 100 / 100)
                                    Else
                                        TTL += thisTime
                                    End If
                                End If
                            Next
                            If AppVars.ThisTpApp.CurrentTpCompany.TimePostingUnits = TimePostingUnitsEnum.AsHoursAndMinutes Then
                                ' Converts the decimal-hour sum back to h.mm form by way of whole
                                ' minutes. For example, 1.30 + 2.45 gives 1.5 + 2.75 = 4.25 h,
                                ' which is 255 minutes, stored as 4 + 15/100 = 4.15.
                                Dim TTT As Decimal = Fix(Math.Round(ttl60 * 60) / 60) + (Math.Round(ttl60 * 60) Mod 60) / 100
                                Row.Cells("TTL").Value = TTT
                            Else
                                Row.Cells("TTL").Value = TTL
                            End If
                    End Select
                Case "Adhoc_EX"
                    'KPI0159/KPI0179   2020-11-02
                    Dim colTitle As String = "{SubCode}"
                    If AppVars.ThisTpApp.CurrentTpCompany.GetConfigItem(Of Boolean)("EXCT", False) Then
                        colTitle = "{SubCode-EX}"
                    End If
                    Select Case Column
                        Case "tDate", "SubCode"
                            If AppVars.ThisTpApp.CurrentTpCompany.GetConfigItem(Of Boolean)("EXCRV", False) Then
                                If Column = "SubCode" Then
                                    ' Raising the flag while the four amount cells are zeroed
                                    ' makes any nested run of this handler for those columns
                                    ' return early at the guard below, instead of recalculating
                                    ' from half-cleared values.
                                    _UpdatingExpenseValues = True
                                    grdD.grdData.ActiveRow.Cells("Hours").Value = 0.0
                                    grdD.grdData.ActiveRow.Cells("tItemPrice").Value = 0.0
                                    grdD.grdData.ActiveRow.Cells("tVATAmount").Value = 0.0
                                    grdD.grdData.ActiveRow.Cells("tCostPrice").Value = 0.0
                                    _UpdatingExpenseValues = False
                                End If
                                ' The duplicate check and the rate lookup need both a date and a
                                ' code. Until both are filled in, nothing further happens.
                                If Not IsDBNull(grdD.grdData.ActiveRow.Cells("SubCode").Value) AndAlso Not IsDBNull(grdD.grdData.ActiveRow.Cells("tDate").Value) Then
                                    Dim acC_Date As Date = General.NullDte(grdD.grdData.ActiveRow.Cells("tDate").Value)
                                    Dim acC_Val As String = General.NullS(grdD.grdData.ActiveRow.Cells("SubCode").Value)
                                    Dim CurRowIdx As Integer = grdD.grdData.ActiveRow.Index
                                    ' The 50-year cut-off rules out placeholder or default dates.
                                    ' A row with a blank tDate is compared as Date.MinValue, so it
                                    ' never matches.
                                    If acC_Date > Now.AddYears(-50) AndAlso Not String.IsNullOrWhiteSpace(acC_Val) Then
                                        For Each Rw As UltraGridRow In grdD.grdData.Rows
                                            If Rw.Index <> CurRowIdx Then
                                                Dim Rw_Date As Date = Nothing
                                                If Not IsDBNull(Rw.Cells("tDate").Value) Then Rw_Date = CDate(Rw.Cells("tDate").Value)
                                                Dim Rw_Val As String = ""
                                                If Not IsDBNull(Rw.Cells("SubCode").Value) Then Rw_Val = CStr(Rw.Cells("SubCode").Value)
                                                ' Codes match case-insensitively and dates must be
                                                ' exactly equal. The message is only informational
                                                ' and appears at most once, because the loop stops
                                                ' at the first match. The edit is kept.
                                                If acC_Date = Rw_Date AndAlso acC_Val.Equals(Rw_Val, StringComparison.InvariantCultureIgnoreCase) Then
                                                    briteZo.briteZoGeneral.cslMsg(String.Format("There are one or more existing entries for the same date and {0}.", colTitle), MessageBoxButtons.OK, MessageBoxIcon.Information, "", MessageBoxDefaultButton.Button1)
                                                    Exit For
                                                End If
                                            End If
                                        Next

                                        Dim bError As Boolean = False
                                        ' Loads the pre-populate code list on first use. If
                                        ' nothing is loaded, the ?.Contains below yields Nothing,
                                        ' which If treats as False, so no rate is looked up.
                                        Get_EXCRV_PrepopSubCodes()

                                        bError = False
                                        ' Only codes flagged for pre-population get a rate from
                                        ' the stored procedure for this company, code and date.
                                        If EXCRV_PrepopSubCodes?.Contains(acC_Val) Then
                                            'GetExpenseTypeRate
                                            Dim NewRate As Decimal = fenmeVex.cslWsHelper.GetScalarValue(String.Format("EXEC [dbo].[GetExpenseTypeRate] {0}, {1}, {2}", fenmeVex.cslAppVars.ThisApp.CurrentUser.CompanyNumber, Tools.DataIO.CslData.MakeStr(acC_Val), Tools.DataIO.CslData.MakeDateTime(acC_Date)), bError)
                                            If bError Then
                                                briteZo.briteZoGeneral.ShowError(String.Format("An error occurred whilst trying to determine the active rate for this {0}.", colTitle))
                                            ElseIf NewRate > 0.0 Then
                                                _UpdatingExpenseValues = True
                                                Dim CurHours As Decimal = General.NullD(grdD.grdData.ActiveRow.Cells("Hours").Value)
                                                grdD.grdData.ActiveRow.Cells("tItemPrice").Value = NewRate
                                                ' A rate of zero or less leaves the current price
                                                ' untouched. Otherwise the claim amount is rate ×
                                                ' Hours rounded to 2 places, for example 0.45 × 10 =
                                                ' 4.50.
                                                grdD.grdData.ActiveRow.Cells("tCostPrice").Value = Math.Round(NewRate * CurHours, 2)
                                                _UpdatingExpenseValues = False
                                            End If
                                        End If
                                    End If
                                End If
                            End If

                        Case "SalesCode"
                            grdD = OverrideSalesCodeSelection(grdD)

                        Case "Hours", "tItemPrice", "Category", "tVATAmount", "tCostPrice"
                            ' Re-entrancy guard. Writes made by this handler, and by the rate
                            ' lookup above, come back here with the flag set and are ignored. The
                            ' flag is cleared at the end of the case and also in the Catch.
                            If _UpdatingExpenseValues Then Exit Sub
                            _UpdatingExpenseValues = True
                            Dim grdD_HM As Decimal = General.NullD(grdD.grdData.ActiveRow.Cells("Hours").Value)
                            Dim grdD_UC As Decimal = General.NullD(grdD.grdData.ActiveRow.Cells("tItemPrice").Value)
                            Dim grdD_TT As String = General.NullS(grdD.grdData.ActiveRow.Cells("Category").Value)
                            Dim grdD_VA As Decimal = General.NullD(grdD.grdData.ActiveRow.Cells("tVATAmount").Value)
                            Dim grdD_CA As Decimal = General.NullD(grdD.grdData.ActiveRow.Cells("tCostPrice").Value)
                            Dim grdD_SC As String = General.NullS(grdD.grdData.ActiveRow.Cells("SubCode").Value)

                            ' The code-based rules apply only when both EXXT and EXCRV are on.
                            ' Otherwise the mileage and category rules in the Else branch are
                            ' used.
                            If AppVars.ThisTpApp.CurrentTpCompany.GetConfigItem(Of Boolean)("EXXT", False) AndAlso AppVars.ThisTpApp.CurrentTpCompany.GetConfigItem(Of Boolean)("EXCRV", False) Then

                                ' Each list is queried only while it is still Nothing. A query
                                ' that returns no rows leaves it Nothing, so it is asked again on
                                ' the next edit.
                                Get_EXCRV_PrepopSubCodes()
                                Get_EXCRV_NonVATSubCodes()
                                Get_EXCRV_SubCodesLocked()

                                If Column = "tItemPrice" Then
                                    ' The locked-rate and claim-amount warnings are skipped when
                                    ' _UpdatingExpenseValues_Automatically is set. Neither warning
                                    ' puts back the previous value. The recalculation further down
                                    ' decides what the claim amount becomes.
                                    If EXCRV_SubCodesLocked?.Contains(grdD_SC) AndAlso _UpdatingExpenseValues_Automatically = False Then
                                        briteZo.briteZoGeneral.cslMsg("The rate is locked for this {SubCode-EX} .", MessageBoxButtons.OK, MessageBoxIcon.Error, "", MessageBoxDefaultButton.Button1)
                                    End If
                                End If

                                If Column = "tCostPrice" AndAlso AppVars.ThisTpApp.CurrentTpCompany.GetConfigItem(Of Boolean)("EXCRV", False) _
                                        AndAlso _UpdatingExpenseValues_Automatically = False _
                                           Then _
                                               briteZo.briteZoGeneral.cslMsg("You cannot change the claim amount.", MessageBoxButtons.OK, MessageBoxIcon.Error, "", MessageBoxDefaultButton.Button1)

                                ' For codes that do not allow VAT, any VAT typed in is reset to
                                ' zero.
                                If EXCRV_NonVATSubCodes?.Contains(grdD_SC) Then
                                    If grdD_VA > 0 AndAlso Column = "tVATAmount" Then
                                        If _UpdatingExpenseValues_Automatically = False Then
                                            briteZo.briteZoGeneral.cslMsg(String.Format("This {0} does not allow claiming of VAT.", colTitle), MessageBoxButtons.OK, MessageBoxIcon.Information, "", MessageBoxDefaultButton.Button1)
                                        End If
                                        grdD.grdData.ActiveRow.Cells("tVATAmount").Value = 0
                                    ElseIf grdD_VA > 0 AndAlso Column = "SubCode" Then
                                        grdD.grdData.ActiveRow.Cells("tVATAmount").Value = 0
                                        grdD_VA = 0
                                    End If
                                End If

                                ' The claim amount is always recomputed as unit price × Hours,
                                ' even when the column is read-only. Any amount the user typed is
                                ' therefore replaced.
                                ForceActiveRowCellValue(grdD, dvSrc, "tCostPrice", Math.Round(grdD_UC * grdD_HM, 2))

                            Else
                                ' Category "2" is handled as mileage, per the messages in this
                                ' branch: VAT is never kept, and the rate comes from the employee
                                ' or the company.
                                If grdD_TT = "2" Then
                                    If grdD_VA > 0 AndAlso Column = "tVATAmount" Then
                                        If _UpdatingExpenseValues_Automatically = False Then
                                            briteZo.briteZoGeneral.cslMsg("For Mileage claims no VAT amount is applicable.", MessageBoxButtons.OK, MessageBoxIcon.Information, "", MessageBoxDefaultButton.Button1)
                                        End If
                                        grdD.grdData.ActiveRow.Cells("tVATAmount").Value = 0
                                    Else
                                        If grdD_VA > 0 AndAlso Column = "Category" Then
                                            grdD.grdData.ActiveRow.Cells("tVATAmount").Value = 0
                                            grdD_VA = 0
                                        End If

                                        ' When the company locks the mileage rate, or no unit
                                        ' price is entered, the rate is replaced with the
                                        ' employee's own rate if it is positive, and otherwise
                                        ' with the company default.
                                        If AppVars.ThisTpApp.CurrentTpCompany.MileageRateLocked = True OrElse grdD_UC = 0 Then
                                            If _UpdatingExpenseValues_Automatically = False AndAlso AppVars.ThisTpApp.CurrentTpCompany.MileageRateLocked = True AndAlso Column = "tItemPrice" Then briteZo.briteZoGeneral.cslMsg("Mileage rate is locked. You cannot change the rate.", MessageBoxButtons.OK, MessageBoxIcon.Error, "", MessageBoxDefaultButton.Button1)
                                            grdD.grdData.ActiveRow.Cells("tItemPrice").Value = IIf(AppVars.ThisTpApp.CurrentEmployee.MileageRate > 0, AppVars.ThisTpApp.CurrentEmployee.MileageRate, AppVars.ThisTpApp.CurrentTpCompany.DefaultMileageRate)
                                            ' The amount is recomputed from the same rate that was
                                            ' just written. With Hours 12.5 and rate 0.45 the
                                            ' result is Math.Round(5.625, 2) = 5.62, because
                                            ' Decimal rounding is to even. If both rates are zero,
                                            ' the amount is left as it was.
                                            If AppVars.ThisTpApp.CurrentEmployee.MileageRate > 0 Then
                                                ForceActiveRowCellValue(grdD, dvSrc, "tCostPrice", Math.Round(AppVars.ThisTpApp.CurrentEmployee.MileageRate * grdD_HM, 2))
                                            ElseIf AppVars.ThisTpApp.CurrentTpCompany.DefaultMileageRate > 0 Then
                                                ForceActiveRowCellValue(grdD, dvSrc, "tCostPrice", Math.Round(AppVars.ThisTpApp.CurrentTpCompany.DefaultMileageRate * grdD_HM, 2))
                                            End If

                                        Else
                                            ForceActiveRowCellValue(grdD, dvSrc, "tCostPrice", Math.Round(grdD_UC * grdD_HM, 2))
                                        End If
                                    End If
                                Else
                                    ForceActiveRowCellValue(grdD, dvSrc, "tCostPrice", Math.Round(grdD_UC * grdD_HM, 2))
                                End If

                                ' The claim total is refreshed only in this branch. The EXXT/EXCRV
                                ' branch above does not call it.
                                TpWinApp.RecalculateExpenseClaimTValue(grdD)

                            End If

                            _UpdatingExpenseValues = False
                    End Select
            End Select
        Catch ex As Exception
            ' Every exception is swallowed here. Clearing the flag keeps later edits from being
            ' ignored forever by the guard.
            _UpdatingExpenseValues = False
        End Try
    End Sub

    ''' <summary>
    ''' Writes a value into the active row even if the bound column is read-only in the first table
    ''' of the data set. ReadOnly is lifted for the single assignment and then set back to what it
    ''' was before.
    ''' </summary>
    Private Sub ForceActiveRowCellValue(ByRef grid As briteZo.cslUserControls.cslDataGrid, ByRef dataSource As DataSet, colName As String, value As Object)
        Dim readOnlyValue As Boolean = dataSource.Tables(0).Columns(colName).ReadOnly
        dataSource.Tables(0).Columns(colName).ReadOnly = False
        grid.grdData.ActiveRow.Cells(colName).Value = value
        dataSource.Tables(0).Columns(colName).ReadOnly = readOnlyValue
    End Sub


    ''' <summary>
    ''' Caches the codes that allow amount pre-population for the current company. It does nothing
    ''' unless EXCRV is on, and it queries only while the list is still Nothing.
    ''' </summary>
    Private Sub Get_EXCRV_PrepopSubCodes()
        If AppVars.ThisTpApp.CurrentTpCompany.GetConfigItem(Of Boolean)("EXCRV", False) Then
            Dim bError As Boolean = False
            If EXCRV_PrepopSubCodes Is Nothing Then
                Dim dtAppCodes As DataTable = fenmeVex.cslWsHelper.GetDataTable(String.Format("SELECT DISTINCT [Code] FROM [CostSpecifics_V] WHERE [EX_AllowPrePopulate] = 1 AND [csl_Company] = {0}", fenmeVex.cslAppVars.ThisApp.CurrentUser.CompanyNumber), bError)
                If bError Then briteZo.briteZoGeneral.ShowError("An error occurred whilst trying to determine the 'amount' auto-population rules")
                ' On a query error the message is shown. If a table still came back with rows, the
                ' list is filled from it regardless.
                If dtAppCodes IsNot Nothing AndAlso dtAppCodes.Rows.Count > 0 Then
                    EXCRV_PrepopSubCodes = New List(Of String)
                    For Each ROW As DataRow In dtAppCodes.Rows
                        EXCRV_PrepopSubCodes.Add(CStr(ROW("Code")))
                    Next
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same lazy caching as the pre-population list, for codes whose rate is locked. A NULL lock
    ''' flag counts as unlocked.
    ''' </summary>
    Private Sub Get_EXCRV_SubCodesLocked()
        If AppVars.ThisTpApp.CurrentTpCompany.GetConfigItem(Of Boolean)("EXCRV", False) Then
            Dim bError As Boolean = False
            If EXCRV_SubCodesLocked Is Nothing Then
                Dim dtAppCodes As DataTable = fenmeVex.cslWsHelper.GetDataTable(String.Format("SELECT DISTINCT [Code] FROM [CostSpecifics_V] WHERE ISNULL([EX_RateLocked], 0) = 1 AND [csl_Company] = {0}", fenmeVex.cslAppVars.ThisApp.CurrentUser.CompanyNumber), bError)
                If bError Then briteZo.briteZoGeneral.ShowError("An error occurred whilst trying to determine the locked rates.")
                If dtAppCodes IsNot Nothing AndAlso dtAppCodes.Rows.Count > 0 Then
                    EXCRV_SubCodesLocked = New List(Of String)
                    For Each ROW As DataRow In dtAppCodes.Rows
                        EXCRV_SubCodesLocked.Add(CStr(ROW("Code")))
                    Next
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same lazy caching again, for codes that do not allow VAT. A NULL EX_AllowVAT counts as not
    ''' allowed.
    ''' </summary>
    Private Sub Get_EXCRV_NonVATSubCodes()
        If AppVars.ThisTpApp.CurrentTpCompany.GetConfigItem(Of Boolean)("EXCRV", False) Then
            Dim bError As Boolean = False
            If EXCRV_NonVATSubCodes Is Nothing Then
                Dim dtAppCodes As DataTable = fenmeVex.cslWsHelper.GetDataTable(String.Format("SELECT DISTINCT [Code] FROM [CostSpecifics_V] WHERE ISNULL([EX_AllowVAT], 0) = 0 AND [csl_Company] = {0}", fenmeVex.cslAppVars.ThisApp.CurrentUser.CompanyNumber), bError)
                If bError Then briteZo.briteZoGeneral.ShowError("An error occurred whilst trying to determine the VAT usage rules")
                If dtAppCodes IsNot Nothing AndAlso dtAppCodes.Rows.Count > 0 Then
                    EXCRV_NonVATSubCodes = New List(Of String)
                    For Each ROW As DataRow In dtAppCodes.Rows
                        EXCRV_NonVATSubCodes.Add(CStr(ROW("Code")))
                    Next
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears the job title of the active row after a sales-code change, but only when the company
    ''' uses commercial costing, direct job selection and the clear-jobs setting. It returns the
    ''' same grid it was given.
    ''' </summary>
    Private Shared Function OverrideSalesCodeSelection(DataGridCtl As briteZo.cslUserControls.cslDataGrid) As briteZo.cslUserControls.cslDataGrid
        If AppVars.ThisTpApp.CurrentTpCompany.CostingType = CostingTypes.Commercial = True AndAlso AppVars.ThisTpApp.CurrentTpCompany.JobPostingSelection = JobPostingSelectionEnum.JobsDirect AndAlso AppVars.ThisTpApp.CurrentTpCompany.TimesheetSelectClientClearJobs = True Then
            ' SkipAfterCellUpdate is raised before each cell that is cleared, so the clearing
            ' writes are marked for skipping by the grid's after-update handling.
            DataGridCtl.SkipAfterCellUpdate = True
            DataGridCtl.grdData.ActiveRow.Cells("JobTitle").Value = Nothing
            If AppVars.ThisTpApp.CurrentTpCompany.Number = 788 Then
                DataGridCtl.SkipAfterCellUpdate = True
                DataGridCtl.grdData.ActiveRow.Cells("SubCode").Value = Nothing
            End If
        End If
        Return DataGridCtl
    End Function

    ''' <summary>
    ''' Only a SoapException is handled; any other object passed in is ignored.
    ''' </summary>
    Public Overrides Sub OnSoapException(ex As Object)
        If TypeOf ex Is Web.Services.Protocols.SoapException Then
            Dim sex As Web.Services.Protocols.SoapException = CType(ex, Web.Services.Protocols.SoapException)
            ' Permission failures are recognised by the exception name inside the message text.
            ' They get their own error block and message. Every other SOAP error is passed to the
            ' shared application handler.
            If sex.Message.Contains("EmployeeUserActionNotPermittedException") Then
                briteZo.briteZoGeneral.AddErrorMessageBlock("on_soap_exception_block")
                briteZo.briteZoGeneral.ShowError("You do not have permission to perform this action for this {Emp}")
            Else
                briteZo.briteZoApp.OnSoapException(sex)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Leaves the choice of next action entirely to the shared application handler.
    ''' </summary>
    Public Overrides Function OnWebServiceUnavailable() As fenmeVex.talvilixApplication.WebServiceErrorNextAction
        Return briteZo.briteZoApp.OnWebServiceUnavailable()
    End Function

End Class
