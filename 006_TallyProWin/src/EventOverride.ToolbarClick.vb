Imports fenmeVex
Imports briteZo.briteZoGeneral
Imports TallyProCommon
Imports TallyProCommon.ClientApp
Imports briteZo
Imports briteZo.briteZoForms
Imports briteZo.cslUserControls
Imports TallyProWin.UserControls
Imports TallyProWin.WinForms
Imports TallyProCommon.Classes
Imports Tools.DataIO
Imports Tools.General
Imports Tools.StringExtensions
Imports System.Text
Imports Infragistics.Win.UltraWinEditors

Partial Public Class EventOverride
    Inherits TallyProCommon.EventOverride

    ''' <summary>
    ''' Handles every toolbar click raised by a data view. The outer Select picks the view by
    ''' DataViewInst.ID and the inner Select picks the button by Target. Parameter carries extra
    ''' data for some buttons, such as a status byte, a report name or an email option. Most
    ''' branches follow the same shape: run their checks, leave with Exit Sub on the first failed
    ''' check or declined prompt, call the business object or service, then reload the grid with
    ''' GetData so it shows the new state.
    ''' </summary>
    Public Overrides Sub DataView_ToolbarClick(ByRef DataViewInst As fenmeVex.talvilixDataView, ByVal Target As String, ByVal Parameter As String, ByRef ControlRef As Object, ByVal Band As Byte)


        ' ControlRef must hold a cslDataGrid. Every branch below works through this one grid
        ' reference, including closing its ParentForm when moving to another screen.
        Dim DataGrid As cslDataGrid = CType(ControlRef, cslDataGrid)

        ' A view ID with no matching Case falls through, and the click does nothing. The same
        ' holds for an unmatched Target inside any view.
        Select Case DataViewInst.ID
            Case "DTV_PreviousExpenseClaimExports"
                Select Case Target
                    Case "ReExportExpenseClaim"
                        ' CNullI turns a missing value into zero, so zero is treated as no usable
                        ' export ID, and the re-export stops before asking anything.
                        Dim intExportID As Integer = CNullI(DataGrid.GetSelected("ID"))
                        If intExportID = 0 Then
                            cslMsg("Unable to determine the ID of the selected export", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Exit Sub
                        End If

                        Dim strEmailErrors As String = String.Empty
                        ' The three answers drive the flow: Yes re-exports and re-sends the
                        ' emails, No re-exports without emails, and Cancel stops here. The Boolean
                        ' passed to GenerateExpenseClaimReport below is simply whether the answer
                        ' was Yes.
                        Dim strSendEmailsResponse As DialogResult = cslMsg("Would you like to re-send the claim summary emails to the {Emp_P} as well?",
                                                                           MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

                        If strSendEmailsResponse = DialogResult.Cancel Then
                            Exit Sub
                        End If

                        ' strEmailErrors starts empty and is read after the call. Its content
                        ' decides which error is shown when the call reports failure.
                        Dim blnSuccess = TpWs.GenerateExpenseClaimReport(intExportID, strSendEmailsResponse = DialogResult.Yes, strEmailErrors)
                        If blnSuccess Then
                            cslMsg("Data successfully exported, and files emailed to recipients.", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Else
                            ' A failure with no error text falls back to the generic system error.
                            ' A failure with text shows that text as it came back from the call.
                            If String.IsNullOrWhiteSpace(strEmailErrors) Then
                                ShowSystemError()
                            Else
                                cslMsg(strEmailErrors, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If

                End Select

            Case "DTV_ProcessExpenseClaims"

                Select Case Target
                    Case "ProcessExpenseClaims"
                        ' An empty grid is refused before the confirmation is asked, so the
                        ' service is never called with nothing listed.
                        If DataGrid.RowCount = 0 Then
                            cslMsg("There is no data to process", MessageBoxButtons.OK, MessageBoxIcon.Error, "No Data")
                            Exit Sub
                        End If

                        ' The dialog offers only Yes and No, and only No cancels.
                        Dim strConfirm As DialogResult = cslMsg("This will process all expense entries listed here, and will email the intended recipients. Are you sure you wish to continue?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, "Are you sure?")

                        If strConfirm = DialogResult.No Then
                            Exit Sub
                        End If

                        ' The wait cursor covers both the service call and the grid reload. It is
                        ' restored before any result message appears.
                        Cursor.Current = Cursors.WaitCursor

                        ' Launch the web service to create and deliver reports
                        Dim strEmailErrors As String = String.Empty
                        ' No grid rows are passed to this call. The grid is only checked for being
                        ' non-empty before the call and reloaded after it.
                        Dim blnSuccess = TpWs.ProcessExpenseClaims(strEmailErrors)

                        ' Reload the grid
                        DataGrid.GetData()

                        ' By this point the grid has already been reloaded, whether or not
                        ' processing succeeded, so the view shows the server state when the result
                        ' message is displayed.
                        Cursor.Current = Cursors.Default

                        ' Same result handling as the re-export above: success message, or
                        ' returned error text, or the generic system error when no text came back.
                        If blnSuccess Then
                            cslMsg("Data successfully processed, exported, and files emailed to recipients.", MessageBoxButtons.OK,
                                   MessageBoxIcon.Information, "Data exported")
                        Else
                            If String.IsNullOrWhiteSpace(strEmailErrors) Then
                                ShowSystemError()
                            Else
                                cslMsg(strEmailErrors, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If

                End Select

            Case "TsWeekly"

                Select Case Target

                    Case "Post_Review"
                        ' objResponse is passed in as Nothing, so any collection it holds
                        ' afterwards means SaveGridData found errors. Saving first keeps the
                        ' timesheet entries even if the move to review is refused later.
                        Dim objResponse As cslErrorCollection = Nothing

                        ' Save data, we do not want to lose what has been entered on the timesheet
                        DataGrid.SaveGridData(False, objResponse)
                        ' A save error stops the move here, so the review validation below only
                        ' ever runs after a clean save.
                        If objResponse IsNot Nothing Then Exit Sub

                        ' validates review
                        objResponse = Nothing
                        ' The fault flag and the collection are separate outputs. The flag marks a
                        ' system failure and is checked first; the collection holds validation
                        ' messages for the user.
                        Dim blnFault As Boolean = False
                        ' Checks whether the current employee's weekly timesheet may move to
                        ' review. Results come back only through the two ByRef arguments.
                        AppVars.ThisTpApp.CurrentEmployee.ValidateMoveToWeeklyTimesheetReview(objResponse, blnFault)

                        If blnFault Then
                            ShowSystemError()
                            Exit Sub
                        End If

                        If objResponse IsNot Nothing Then
                            ShowError(objResponse)
                            Exit Sub
                        End If

                        ' No problem, Review is launched
                        ThisApp.LoadChildForm("TsWeekly_Review")
                        ' The review form is loaded before this form is closed. Closing the grid's
                        ' own form ends the timesheet screen once the review has taken over.
                        DataGrid.ParentForm.Close()

                    ' The timesheet is saved with the default arguments before the assistant
                    ' opens, so the assistant starts from the stored timesheet. The save's result
                    ' is not checked in this branch.
                    Case "PopulateTs"

                        ' Saves the timesheet before the populate assistant is opened
                        DataGrid.SaveGridData()
                        Dim objPopulate As New PopulateTimesheet()
                        ' The PopulateTimesheet assistant is hosted by the grid through
                        ' LoadFormAssistant.
                        DataGrid.LoadFormAssistant(objPopulate)

                End Select


            Case "TsWeekly_Review"

                Select Case Target

                    Case "Post_Submit"

                        ' Only an explicit No cancels the submission.
                        If cslMsg("{Conf_SubPost}", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                            Exit Sub
                        End If
                        ' Submits weekly timesheet
                        Dim objFieldsResponse As cslErrorCollection = Nothing
                        Dim objOtherResponse As cslErrorCollection = Nothing
                        ' Whether the weekly timesheet must be referred to a posting authority
                        ' comes from the company setting for the timesheet source. This one flag
                        ' drives both the referral dialog below and which success message is shown
                        ' at the end.
                        Dim blnSubtoPMreq As Boolean = TpCompany.ReferToPostingAuthority(LiveTransaction.TransSourceEnum.Timesheet)
                        ' constPostingAuthority stays 0 unless the referral dialog sets it. It is
                        ' passed to SubmitWeeklyTimesheet either way.
                        Dim constPostingAuthority As Int16 = 0
                        Dim blnWasPM As Boolean
                        If blnSubtoPMreq Then
                            ' DoReferToPostingAuthority fills constPostingAuthority and blnWasPM,
                            ' and a False return stops the submission. When no referral is
                            ' required, blnWasPM keeps its default False, and that value is what
                            ' the blockout check receives.
                            If Not DoReferToPostingAuthority(constPostingAuthority, blnWasPM) Then
                                Exit Sub
                            End If
                        End If
                        ' SUBM_PM_DEP
                        If AppVars.ThisTpApp.CurrentTpCompany.EnablePostingBlockouts Then
                            ' Check if carry a posting blockout
                            Dim arrBlockoutMessages As String() = AppVars.ThisTpApp.CurrentEmployee.ValidatePostingBlockouts_WeeklyTimesheet(blnWasPM)
                            ' Blockout messages are joined one per line into a single Yes/No
                            ' question. Yes submits despite them, and No stops. A Nothing or empty
                            ' array means no blockout applies, and the prompt is skipped.
                            If arrBlockoutMessages IsNot Nothing AndAlso arrBlockoutMessages.Length > 0 Then
                                Dim objStringBuilder As StringBuilder = New StringBuilder()
                                For Each strMessage In arrBlockoutMessages
                                    objStringBuilder.AppendLine(strMessage)
                                Next
                                Dim resultPostBlock As DialogResult = cslMsg(objStringBuilder.ToString(), MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                                If resultPostBlock = DialogResult.No Then
                                    Exit Sub
                                End If
                            End If
                        End If
                        ' SUBM_PM_DEP

                        ' Submits weekly timesheet
                        If Not AppVars.ThisTpApp.CurrentEmployee.SubmitWeeklyTimesheet(blnSubtoPMreq, constPostingAuthority, objFieldsResponse, objOtherResponse) Then
                            ' SubmitWeeklyTimesheet signals failure by returning False and may
                            ' fill one of two error collections. Field errors take priority over
                            ' the other errors. When neither collection is filled, the generic
                            ' system error is shown. All three calls pass the same
                            ' "on_soap_exception_block" option.
                            If objFieldsResponse IsNot Nothing Then
                                ShowError(objFieldsResponse, "on_soap_exception_block")
                            ElseIf objOtherResponse IsNot Nothing Then
                                ShowError(objOtherResponse, "on_soap_exception_block")
                            Else
                                ShowSystemError("", "on_soap_exception_block")
                            End If
                            Exit Sub
                        End If

                        ' Success!
                        If Not blnSubtoPMreq Then
                            ' Without referral, the submission ends here: the employee record is
                            ' refreshed, the success message is shown, the review form is closed
                            ' and TestIfFormOpen is called for the home form. With referral, a
                            ' different message token is shown and the weekly timesheet form is
                            ' reopened instead.
                            BusinessObjects.UpdateEmployee()
                            cslMsg("{Post_SubOk}", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            DataGrid.ParentForm.Close()
                            ThisApp.TestIfFormOpen("talvilix_Home")

                        Else

                            ' Referral path: after the message, the review form is closed and
                            ' TsWeekly is loaded again.
                            cslMsg("{Msg_NotPostMan}", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            DataGrid.ParentForm.Close()

                            ThisApp.LoadChildForm("TsWeekly")

                        End If

                    Case "Post_Edit"

                        ' The flag is set before the edit form is loaded, so it is already True
                        ' while that form loads. This branch never resets it.
                        _UserClickedEditPostings = True

                        ' The company's weekly template picks the edit form: 0 opens TsWeekly and
                        ' 1 opens TsWeeklyTime. Any other value opens no form, yet the review form
                        ' is still closed below.
                        Select Case AppVars.ThisTpApp.CurrentTpCompany.EmployeeWeeklyTemplate

                            Case 0
                                ThisApp.LoadChildForm("TsWeekly")
                            Case 1
                                ThisApp.LoadChildForm("TsWeeklyTime")

                        End Select

                        DataGrid.ParentForm.Close()

                    Case "Post_Reject"

                        ' The rejection dialog is modal. Its DialogResult decides whether to
                        ' continue, and the typed reason is read from its txtReason box after it
                        ' closes.
                        Dim objForm As New WinForms.PostingRejection()
                        objForm.ShowDialog()

                        ' Quits if user clicks on cancel button
                        If objForm.DialogResult <> DialogResult.OK Then Exit Sub

                        ' Gets reason
                        Dim strReason As String = objForm.txtReason.Text

                        ' On success, the message names the employee whose postings were rejected.
                        ' The review form is closed, then TestIfFormOpen is called with the view
                        ' ID minus "_Review" ("TsWeekly_Review" becomes "TsWeekly") and again for
                        ' the home form.
                        If AppVars.ThisTpApp.CurrentEmployee.RejectWeeklyTimesheet(strReason) Then
                            cslMsg(AppVars.ThisTpApp.CurrentEmployee.FullName + " has been notified that their Postings have been rejected.",
                                   MessageBoxButtons.OK, MessageBoxIcon.Information)
                            DataGrid.ParentForm.Close()
                            ThisApp.TestIfFormOpen(DataViewInst.ID.Replace("_Review", ""), , , False, True)
                            ThisApp.TestIfFormOpen("talvilix_Home")
                        Else
                            ShowSystemError()
                        End If

                        objForm = Nothing

                    Case "Post_ApplyApportionment"

                        ' The button does nothing unless the company has apportionment switched
                        ' on.
                        If Not AppVars.ThisTpApp.CurrentTpCompany.ApportionTime Then Exit Sub

                        ' _ApportioningNow stays True for the whole fetch and reload. It is set
                        ' back to False on both the error exit and the normal path, so any new
                        ' exit added between here and the reset must also clear it.
                        _ApportioningNow = True

                        Dim blnFlag As Boolean
                        Dim blnFault As Boolean
                        Dim dtsVisual As New DataSet
                        ' ReviewWeeklyTimesheet(True, ...) returns the apportioned review table. A
                        ' Nothing table and a set fault flag both end in the same error message.
                        Dim dtb As DataTable = AppVars.ThisTpApp.CurrentEmployee.ReviewWeeklyTimesheet(True, blnFlag, blnFault)

                        If IsNothing(dtb) OrElse blnFault Then
                            ShowError("Error applying apportionment")
                            _ApportioningNow = False
                            Exit Sub
                        End If

                        ' The table is wrapped in a new DataSet and assigned as the view's
                        ' CustomDataSet before GetData, so the reload shows the apportioned rows.
                        ' DataSet.Tables.Add throws if the table already belongs to another
                        ' DataSet.
                        dtsVisual.Tables.Add(dtb)
                        DataViewInst.CustomDataSet = dtsVisual
                        DataGrid.GetData()

                        _ApportioningNow = False

                        ' hide corresponding button
                        ThisApp.SetToolbarItemVisibility(DataViewInst.ToolbarId, "Post_ApplyApportionment", False)
                        ' Apply and Revert are toggled as a pair, so after apportioning only the
                        ' opposite action is offered.
                        ThisApp.SetToolbarItemVisibility(DataViewInst.ToolbarId, "Post_RevertApportionment", True)

                    Case "Post_RevertApportionment"

                        ' Uses the same company switch as the Apply button.
                        If Not AppVars.ThisTpApp.CurrentTpCompany.ApportionTime Then Exit Sub

                        ' Closes current view, and opens the same form
                        DataGrid.ParentForm.Close()
                        ' Reverting works by closing this review and loading TsWeekly_Review
                        ' again, with True as the fifth argument, rather than by undoing the
                        ' custom data set in place.
                        ThisApp.LoadChildForm("TsWeekly_Review", "", "", "", True)

                End Select

            Case "Adhoc_TS", "Adhoc_JR", "Adhoc_EC", "Adhoc_PC", "Adhoc_WO", "Adhoc_BL", "Adhoc_EX"

                ' The two-letter source is read from just after the six-character "Adhoc_" prefix,
                ' so "Adhoc_EC" gives "EC". Journals ("JR") are then mapped to the timesheet
                ' source. They take the timesheet paths below, while strSource still tells them
                ' apart.
                Dim strSource As String = DataViewInst.ID.Substring(6, 2)
                Dim enuSource As LiveTransaction.TransSourceEnum = LiveTransaction.GetSource(strSource)
                If strSource = "JR" Then enuSource = LiveTransaction.TransSourceEnum.Timesheet

                Select Case Target

                    Case "Post_Review"
                        ' The save's errors land in objResponse but are only acted on after the
                        ' mileage check. For expense claims, that check therefore runs even when
                        ' the save reported errors.
                        Dim objResponse As cslErrorCollection = Nothing
                        ' validates review
                        DataGrid.SaveGridData(False, objResponse)

                        If enuSource = LiveTransaction.TransSourceEnum.ExpenseClaim Then

                            ' With config item EXCRV set (default False), the grid is reloaded
                            ' from the server before the mileage rows are checked.
                            If AppVars.ThisTpApp.CurrentTpCompany.GetConfigItem(Of Boolean)("EXCRV", False) = True Then
                                DataGrid.GetData()
                            End If

                            ' Rows are checked only while config item EXXT is False. A row whose
                            ' Category reads "2" must have tCostPrice equal to tItemPrice times
                            ' Hours, both rounded to two places. For example, 0.45 and 37 hours
                            ' give 16.65, so a cost price of 16.65 passes and 16.60 stops the move
                            ' to review.
                            For i As Int16 = 0 To DataGrid.RowCount - 1
                                If AppVars.ThisTpApp.CurrentTpCompany.GetConfigItem(Of Boolean)("EXXT", False) = False Then

                                    Dim objCategory = DataGrid.grdData.Rows(i).Cells("Category").Value.ToString

                                    If objCategory = "2" Then
                                        Dim objCostPrice As Decimal = Math.Round(NullD(DataGrid.grdData.Rows(i).Cells("tCostPrice").Value), 2)

                                        Dim valItemPrice As Decimal = Math.Round(NullD(DataGrid.grdData.Rows(i).Cells("tItemPrice").Value) * NullD(DataGrid.grdData.Rows(i).Cells("Hours").Value), 2)
                                        If objCostPrice <> valItemPrice Then
                                            ShowError("The total value for mileage rate calculation is incorrect.")
                                            Exit Sub
                                        End If
                                    End If
                                End If
                            Next i
                        End If

                        ' A save error stops the move here, with no message from this branch.
                        If objResponse IsNot Nothing Then Exit Sub

                        objResponse = Nothing
                        Dim blnFault As Boolean = False

                        ' Timesheets (journals included), other costs and both expense claim
                        ' sources are validated against an employee. Every other source is
                        ' validated against the current user, without the journal flag.
                        If enuSource = LiveTransaction.TransSourceEnum.Timesheet Or enuSource = LiveTransaction.TransSourceEnum.OtherCost Or enuSource = LiveTransaction.TransSourceEnum.ExpenseClaim Or enuSource = LiveTransaction.TransSourceEnum.NewExpenseClaim Then 'Is the current transaction classed as 'on behalf' ie there a different responsible party?
                            ' For journals, the validating employee is the one recorded on the
                            ' journal, not the logged-in employee.
                            If strSource = "JR" Then
                                Dim intJournalEntry As Integer = 0 'Need to get the responsible party from the journal entry
                                ' The loop stops at the first row whose JournalID is not DBNull.
                                ' If no row has one, intJournalEntry stays 0 and the lookup below
                                ' runs with journal 0.
                                For Each drw As Infragistics.Win.UltraWinGrid.UltraGridRow In DataGrid.grdData.Rows
                                    If intJournalEntry = 0 Then
                                        If drw.Cells("JournalID").Value IsNot DBNull.Value Then
                                            intJournalEntry = CInt(drw.Cells("JournalID").Value)
                                            Exit For
                                        End If
                                    End If
                                Next drw
                                ' Reads the employee or user number stored on that journal for the
                                ' current company. A fault from the lookup stops the move without
                                ' a message.
                                Dim objItemEmpNo As Object = cslWsHelper.GetScalarValue(String.Format("SELECT TOP 1 [EmployeeOrUser] FROM [TransactionsJournal] WHERE [csl_Company] = {0} AND [JournalID] = {1}", AppVars.ThisTpApp.CurrentTpCompany.Number, intJournalEntry), blnFault)
                                If blnFault Then Exit Sub
                                ' Declared As Object, so GetData and ValidateMoveToAdhocReview are
                                ' late-bound and resolved at run time against the Employee
                                ' instance.
                                Dim objEmployee As Object = New Employee With {.Number = Convert.ToInt16(objItemEmpNo)}
                                ' If the journal's employee cannot be loaded, the move stops
                                ' without a message.
                                If Not objEmployee.GetData() Then Exit Sub
                                ' Only journals reach this call, so its last argument is always
                                ' True here.
                                objEmployee.ValidateMoveToAdhocReview(enuSource, objResponse, blnFault, (strSource = "JR"))
                            Else
                                ' Non-journal employee sources validate against the logged-in
                                ' employee, and the journal argument is False here.
                                AppVars.ThisTpApp.CurrentEmployee.ValidateMoveToAdhocReview(enuSource, objResponse, blnFault, (strSource = "JR"))
                            End If
                        Else
                            ' User-level validation for sources outside the four employee sources
                            ' listed above.
                            AppVars.ThisTpApp.CurrentTpUser.ValidateMoveToAdhocReview(enuSource, objResponse, blnFault)
                        End If

                        ' The fault flag is checked before the validation messages, the same order
                        ' as the weekly path.
                        If blnFault Then
                            ShowSystemError()
                            Exit Sub
                        End If

                        If objResponse IsNot Nothing Then
                            ShowError(objResponse)
                            Exit Sub
                        End If


                        ' Opens the matching review view, for instance "Adhoc_EC_Review", before
                        ' closing this entry form.
                        ThisApp.LoadChildForm("Adhoc_" + strSource + "_Review")
                        DataGrid.ParentForm.Close()

                    Case "LoadBillings"

                        ThisApp.LoadChildForm("cf_loadBillings")

                    Case "Upload_Doc"

                        ' Creates a document under object code "E" with the text "Exp Claim" and
                        ' returns its ID. An empty ID means no document was made.
                        Dim strDocID As String = TpWinApp.NewDocumentGetDocID("E", 2, "Exp Claim")

                        If strDocID <> "" Then
                            ' The new ID is written into the active row's DocumentID cell and
                            ' saved at once, so an active row must exist. The grid is reloaded
                            ' whether or not a document was created.
                            DataGrid.grdData.ActiveRow.Cells("DocumentID").Value = strDocID
                            DataGrid.SaveGridData()
                        End If

                        DataGrid.GetData()

                End Select

            Case "Adhoc_TS_Review", "Adhoc_EC_Review", "Adhoc_PC_Review", "Adhoc_JR_Review", "Adhoc_WO_Review", "Adhoc_BL_Review", "Adhoc_EX_Review"

                ' Same source derivation as the entry views: "Adhoc_JR_Review" gives "JR", which
                ' is then treated as a timesheet.
                Dim strSource As String = DataViewInst.ID.Substring(6, 2)
                Dim enuSource As LiveTransaction.TransSourceEnum = LiveTransaction.GetSource(strSource)
                If strSource = "JR" Then enuSource = LiveTransaction.TransSourceEnum.Timesheet

                Select Case Target

                    Case "Post_Submit"

                        If cslMsg("{Conf_SubPost}", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                            Exit Sub
                        End If

                        ' Submits postings
                        Dim objFieldsResponse As cslErrorCollection = Nothing
                        ' The submit calls return field errors and other errors separately. Both
                        ' are checked, in that order, after the Select below.
                        Dim objOtherFieldsResponse As cslErrorCollection = Nothing
                        ' Works out if the postings must be referred to a posting authority
                        Dim blnSubtoPMreq As Boolean = False
                        ' Journals are never referred to a posting authority. Every other source
                        ' follows the company setting for that source.
                        If strSource <> "JR" Then
                            blnSubtoPMreq = TpCompany.ReferToPostingAuthority(enuSource)
                        End If
                        ' Stays 0 unless a referral dialog or the employee's own authority sets it
                        ' below.
                        Dim constPostingAuthority As Int16 = 0

                        ' blnWasPM is only filled on the timesheet path, and blnWasExpPM only on
                        ' the expense path.
                        Dim blnWasPM As Boolean
                        Dim blnWasExpPM As Boolean
                        Dim blnSuccess As Boolean

                        ' There are three submission routes: employee timesheet and other-cost
                        ' postings, employee expense claims, and user-level submission for every
                        ' other source.
                        Select Case enuSource

                            Case LiveTransaction.TransSourceEnum.Timesheet, LiveTransaction.TransSourceEnum.OtherCost

                                ' Posting blockout check
                                If enuSource = LiveTransaction.TransSourceEnum.Timesheet Then
                                    ' Blockouts apply only to real timesheets, not other costs or
                                    ' journals, and only when the company enables them. This check
                                    ' runs before the referral below, so blnWasPM still holds its
                                    ' default False when passed here.
                                    If AppVars.ThisTpApp.CurrentTpCompany.EnablePostingBlockouts Then
                                        If Not strSource = "JR" Then ' SUBM_PM_DEP
                                            ' Check if carry a posting blockout
                                            Dim arrBlockoutMessages As String() = AppVars.ThisTpApp.CurrentEmployee.ValidatePostingBlockouts_AdhocTimesheet(blnWasPM)
                                            ' Same Yes/No blockout prompt as the weekly timesheet:
                                            ' Yes carries on and No stops.
                                            If arrBlockoutMessages IsNot Nothing AndAlso arrBlockoutMessages.Length > 0 Then
                                                Dim objStringBuilder As StringBuilder = New StringBuilder()
                                                For Each strMessage In arrBlockoutMessages
                                                    objStringBuilder.AppendLine(strMessage)
                                                Next
                                                Dim resultBlock As DialogResult = cslMsg(objStringBuilder.ToString, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                                                If resultBlock = DialogResult.No Then
                                                    Exit Sub
                                                End If
                                            End If
                                        End If
                                    End If
                                End If

                                ' With config item PMTS set (default True), the referral dialog
                                ' picks the authority. Otherwise the employee's own
                                ' PostingAuthority is used and must be at least 1.
                                If blnSubtoPMreq Then

                                    ' 4332 Have we used posting authority from tppro company table ?
                                    If AppVars.ThisTpApp.CurrentTpCompany.GetConfigItem(Of Boolean)("PMTS", True) Then
                                        If Not DoReferToPostingAuthority(constPostingAuthority, blnWasPM) Then
                                            Exit Sub
                                        End If
                                    Else
                                        'if not we have to find it somewhere !
                                        'take from employee
                                        If AppVars.ThisTpApp.CurrentEmployee.PostingAuthority < 1 Then
                                            ShowError("Unable to determine posting authority.")
                                            Exit Sub
                                        End If
                                        constPostingAuthority = AppVars.ThisTpApp.CurrentEmployee.PostingAuthority
                                    End If
                                End If

                                If strSource = "JR" Then
                                    Dim intJournalEntry As Integer = 0
                                    ' The journal's employee is taken from the first child row
                                    ' under the first header row. The grid must hold at least one
                                    ' header row with a child band, and the If keeps the first
                                    ' JournalID read.
                                    For Each drw As Infragistics.Win.UltraWinGrid.UltraGridRow In DataGrid.grdData.Rows(0).ChildBands(0).Rows

                                        If intJournalEntry = 0 Then
                                            intJournalEntry = drw.Cells("JournalID").Value
                                        End If

                                    Next drw

                                    Dim blnFault As Boolean = False
                                    ' Same journal lookup as on the entry view. A fault stops the
                                    ' submission without a message.
                                    Dim objItemEmpNo As Object = cslWsHelper.GetScalarValue(String.Format("SELECT TOP 1 [EmployeeOrUser] FROM [TransactionsJournal] WHERE [csl_Company] = {0} AND [JournalID] = {1}", AppVars.ThisTpApp.CurrentTpCompany.Number, intJournalEntry), blnFault)
                                    If blnFault Then Exit Sub
                                    Dim objEmployee2 As Object = New Employee With {.Number = Convert.ToInt16(objItemEmpNo)}
                                    If Not objEmployee2.GetData() Then Exit Sub
                                    ' Submits on behalf of the journal's employee through the
                                    ' late-bound Object variable. The journal flag is True and no
                                    ' entry list is passed.
                                    blnSuccess = objEmployee2.SubmitAdhocPostings(enuSource, blnSubtoPMreq, constPostingAuthority, objFieldsResponse, objOtherFieldsResponse, (strSource = "JR"))

                                Else

                                    ' Timesheets and other costs of the logged-in employee pass
                                    ' Nothing as the entry list, so no single-line selection
                                    ' applies.
                                    blnSuccess = AppVars.ThisTpApp.CurrentEmployee.SubmitAdhocPostings(enuSource, blnSubtoPMreq, constPostingAuthority, objFieldsResponse, objOtherFieldsResponse, (strSource = "JR"), Nothing)

                                End If

                            Case LiveTransaction.TransSourceEnum.ExpenseClaim, LiveTransaction.TransSourceEnum.NewExpenseClaim

                                ' Stays empty unless single-line submission is on. It is always
                                ' passed on as an array, so an empty list becomes an empty array
                                ' rather than Nothing.
                                Dim aryEntries As New List(Of String)

                                ' EXSLS config DOES NOT use wfl
                                If AppVars.ThisTpApp.CurrentTpCompany.GetConfigItem(Of Boolean)("EX_SLS", False) Then

                                    Dim dgr As Infragistics.Win.UltraWinGrid.UltraGridRow

                                    ' Commits the row being edited and pushes grid edits into the
                                    ' data first. Without this, a tick just clicked in
                                    ' SingleLineSubmit would not be counted.
                                    DataGrid.grdData.PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.CommitRow)
                                    DataGrid.grdData.Update()
                                    ' Only child rows are scanned. The EntryID of each ticked
                                    ' child is collected, and at least one tick is required before
                                    ' anything is submitted.
                                    For Each dgrHeader In DataGrid.grdData.Rows
                                        For Each dgr In dgrHeader.ChildBands(0).Rows

                                            If dgr.Cells("SingleLineSubmit").Value = True Then
                                                aryEntries.Add(CStr(dgr.Cells("EntryID").Value))
                                            End If

                                        Next dgr
                                    Next dgrHeader

                                    If aryEntries.Count() = 0 Then
                                        ShowError("You must tick at least one entry to submit")

                                        Exit Sub
                                    End If

                                End If

                                ' With config item PMEX set (default True), the expense referral
                                ' dialog picks the authority. Otherwise the employee's
                                ' ExpenseAuthority is used and must be at least 1.
                                If blnSubtoPMreq Then

                                    ' 4332 Have we used posting authority from tppro company table ?
                                    If AppVars.ThisTpApp.CurrentTpCompany.GetConfigItem(Of Boolean)("PMEX", True) Then
                                        If Not DoReferToExpensePostingAuthority(constPostingAuthority, blnWasExpPM) Then
                                            Exit Sub
                                        End If
                                    Else
                                        'if not we have to find it somewhere !
                                        'take from employee
                                        If AppVars.ThisTpApp.CurrentEmployee.ExpenseAuthority < 1 Then
                                            ShowError("Unable to determine posting authority.")
                                            Exit Sub
                                        End If
                                        constPostingAuthority = AppVars.ThisTpApp.CurrentEmployee.ExpenseAuthority
                                    End If

                                End If

                                blnSuccess = AppVars.ThisTpApp.CurrentEmployee.SubmitAdhocPostings(enuSource, blnSubtoPMreq, constPostingAuthority, objFieldsResponse, objOtherFieldsResponse, (strSource = "JR"), aryEntries.ToArray())

                            Case Else

                                ' Other sources are submitted by the current user with no referral
                                ' or entry arguments. blnSubtoPMreq may still be True from the
                                ' company setting, and it then selects the referral message below.
                                blnSuccess = AppVars.ThisTpApp.CurrentTpUser.SubmitAdhocPostings(enuSource, objFieldsResponse, objOtherFieldsResponse)

                        End Select


                        ' Error returned ?
                        If objFieldsResponse IsNot Nothing Then
                            ' The error collections are checked even when blnSuccess is True, so
                            ' any returned errors take precedence over success.
                            ShowError(objFieldsResponse)
                            Exit Sub
                        End If

                        If objOtherFieldsResponse IsNot Nothing Then
                            ShowError(objOtherFieldsResponse)
                            Exit Sub
                        End If

                        ' End with failure ?
                        If Not blnSuccess Then
                            ShowSystemError()
                            Exit Sub
                        End If

                        ' Success!
                        If Not blnSubtoPMreq Then
                            ' Without referral, the user is sent home. With referral, the entry
                            ' view for the same source, such as "Adhoc_EC", is reopened.
                            cslMsg("{Post_SubOk}", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            DataGrid.ParentForm.Close()
                            ThisApp.TestIfFormOpen("talvilix_Home")
                        Else
                            cslMsg("{Msg_NotPostMan}", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            DataGrid.ParentForm.Close()
                            ThisApp.LoadChildForm("Adhoc_" + strSource)
                        End If

                    Case "Post_Edit"

                        ' Same flag as the weekly edit, set before the entry view is loaded.
                        _UserClickedEditPostings = True
                        ThisApp.LoadChildForm("Adhoc_" + strSource)
                        DataGrid.ParentForm.Close()

                    Case "Post_Reject"

                        ' Create list to hold entries from grid
                        Dim lstData As New List(Of String)()

                        ' Ticked entries are gathered only for the ExpenseClaim source with
                        ' single-line submission on; NewExpenseClaim is not part of this test. In
                        ' every other case, lstData stays empty and an empty array is passed to
                        ' the rejection.
                        If AppVars.ThisTpApp.CurrentTpCompany.GetConfigItem(Of Boolean)("EX_SLS", False) = True AndAlso
                           enuSource = LiveTransaction.TransSourceEnum.ExpenseClaim Then

                            ' Same commit-then-read as on submit, so the latest tick is seen.
                            DataGrid.grdData.PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.CommitRow)
                            DataGrid.grdData.Update()

                            For Each drwHeader In DataGrid.grdData.Rows
                                For Each drw In drwHeader.ChildBands(0).Rows

                                    If drw.Cells("SingleLineSubmit").Value = True Then
                                        lstData.Add(CStr(drw.Cells("EntryID").Value))
                                    End If

                                Next drw
                            Next drwHeader

                            If lstData.Count() = 0 Then
                                ShowError("You must tick at least one entry to reject")
                                Exit Sub
                            End If

                        End If

                        ' Modal rejection dialog. Only OK continues, and the reason is read from
                        ' it afterwards.
                        Dim objForm As New PostingRejection
                        objForm.ShowDialog()

                        ' Quits if user clicks on cancel button
                        If objForm.DialogResult <> DialogResult.OK Then Exit Sub

                        ' Gets reason
                        Dim strReason As String = objForm.txtReason.Text

                        ' Rejection goes through the logged-in employee's RejectAdhocPostings for
                        ' every source, journals included. The follow-up form name drops
                        ' "_Review", so "Adhoc_EC_Review" becomes "Adhoc_EC".
                        If AppVars.ThisTpApp.CurrentEmployee.RejectAdhocPostings(enuSource, strReason, lstData.ToArray()) Then
                            cslMsg(AppVars.ThisTpApp.CurrentEmployee.FullName + " has been notified that their Postings have been rejected.", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            DataGrid.ParentForm.Close()
                            ThisApp.TestIfFormOpen(DataViewInst.ID.Replace("_Review", ""), , , False, True)
                            ThisApp.TestIfFormOpen("talvilix_Home")
                        Else
                            ShowSystemError()
                        End If

                        objForm = Nothing

                End Select

            Case "ExpPast", "PostPast"

                ' Number of selected rows. In this view it is used only by Delete, to refuse
                ' multi-row deletes.
                Dim intRowCount As Integer = DataGrid.GetMultiSelectedRowData().Count
                Dim strMultiRowSelectionNotAllowed As String = "This action does not support multiple row selection"

                Select Case Target
                    Case "NegateTransaction"
                        ' The five arrays are read with one shared index, so each must list the
                        ' selected rows in the same order.
                        Dim arrMultiSelected() As String = DataGrid.GetMultiSelected("IsSourceForJournal")
                        Dim arrMultiJournalButCanNegate() As String = DataGrid.GetMultiSelected("JournalInPlaceByUser")
                        Dim arrMultiJournal() As String = DataGrid.GetMultiSelected("JournalID")
                        Dim arrMultiJournalEmp() As String = DataGrid.GetMultiSelected("Employee")
                        Dim arrMultiNewHours() As String = DataGrid.GetMultiSelected("Hours")

                        Dim strSameEmp As String = Nothing

                        ' Each selected row must pass three checks. First, it must not be a
                        ' negative-hours row that already carries a journal ID other than "" or
                        ' "0"; JournalID "15" with Hours "-7.5" is refused. Second, a row marked
                        ' IsSourceForJournal must have been journalled by the current user. Third,
                        ' its employee must exist with status 0. All rows must also share one
                        ' employee.
                        For octMultiCounter = 0 To DataGrid.GetMultiSelectedRowData().Count - 1
                            If arrMultiJournal(octMultiCounter) <> "" AndAlso arrMultiJournal(octMultiCounter) <> "0" Then
                                If CNullDec(arrMultiNewHours(octMultiCounter)) < 0 Then
                                    cslMsg("One or more selected transactions are the result of an existing negation, and cannot be negated themselves.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    Exit Sub
                                End If
                            End If
                            If arrMultiSelected(octMultiCounter) <> "" Then
                                ' An empty JournalInPlaceByUser also fails this test, so a source
                                ' row with no recorded user is refused too.
                                If arrMultiJournalButCanNegate(octMultiCounter) = "" OrElse arrMultiJournalButCanNegate(octMultiCounter) <> AppVars.ThisTpApp.CurrentTpUser.Number.ToString Then
                                    cslMsg("One or more selected transactions have already been negated by a different user, and cannot be negated twice.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    Exit Sub
                                End If
                            End If
                            Dim blnFault As Boolean = False
                            ' Counts matching employees for this company, with a null status
                            ' counted as 0. A count of 0 stops the whole negation.
                            If cslWsHelper.GetScalarValue(String.Format("SELECT COUNT(*) FROM [Employees] WHERE [csl_Company] = {0} AND [Number] = {1} AND ISNULL([Status], 0) = 0", AppVars.ThisTpApp.CurrentTpCompany.Number, CslData.MakeNum(arrMultiJournalEmp(octMultiCounter))), blnFault) = 0 Then
                                cslMsg("The selected {Emp} either no longer exists, or is not marked as 'Live'. Only live {Emp_P} can have journal entries", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Exit Sub
                            Else
                                ' strSameEmp holds the first row's employee, and every later row
                                ' is compared with it. After the loop, it is the employee passed
                                ' to NegateTransaction.
                                If strSameEmp Is Nothing Then
                                    strSameEmp = arrMultiJournalEmp(octMultiCounter)
                                Else
                                    If arrMultiJournalEmp(octMultiCounter) <> strSameEmp Then
                                        cslMsg("You cannot create a single journal for transactions covering more than one {Emp}", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                        Exit Sub
                                    End If
                                End If
                            End If
                        Next

                        ' Answering No offers the journal view instead. The journal view is loaded
                        ' only when TestIfFormOpen returns False. The negation stops either way.
                        Dim msgresponse As DialogResult = cslMsg("This will replace any unsubmitted negations you have created for any transaction. Do you want to continue?", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                        If msgresponse = DialogResult.No Then
                            Dim msgviewpostings As DialogResult = cslMsg("Go to journal and review unsubmitted transactions?", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                            If msgviewpostings = DialogResult.Yes Then
                                If Not ThisApp.TestIfFormOpen("Adhoc_JR") Then
                                    ThisApp.LoadChildForm("Adhoc_JR")
                                End If
                            End If
                            Exit Sub
                        End If

                        ' Gets the open periods from the selected postings up to the current period
                        Dim blnFailedToRetrievePeriods As Boolean = False
                        ' The offered periods run from the latest period among the selected rows
                        ' up to the company's current period, with locked periods left out.
                        Dim intCompanyNumber As Short = AppVars.ThisTpApp.CurrentTpCompany.Number
                        Dim dtmPeriod As Date = AppVars.ThisTpApp.CurrentTpCompany.CurrentPeriodEnd
                        ' The current period end is sent to SQL as "dd MMM yyyy" text and
                        ' converted there to smalldatetime.
                        Dim strPeriod As String = dtmPeriod.ToString("dd MMM yyyy")
                        Dim arrPostYears() As String = DataGrid.GetMultiSelected("PostYear")
                        Dim arrPostPeriods() As String = DataGrid.GetMultiSelected("PostPeriod")
                        Dim objPeriodFilter As New StringBuilder()
                        ' Builds an OR filter over each selected year and period pair, with no OR
                        ' before the first pair. For example, pairs (3, 11) and (4, 1) give
                        ' "([PYear] = 3 AND [Period] = 11) OR ([PYear] = 4 AND [Period] = 1)" with
                        ' extra spaces.
                        For intFilter As Integer = 0 To arrPostYears.Length - 1
                            objPeriodFilter.Append(String.Format(" {0} ([PYear] = {1} AND [Period] = {2})", IIf(intFilter = 0, "", "OR"), CslData.MakeNum(arrPostYears(intFilter)), CslData.MakeNum(arrPostPeriods(intFilter))))
                        Next
                        ' @FromPeriod is the ID of the period with the latest ToDate among the
                        ' filtered ones. @ToPeriod is the ID of the period ending on the current
                        ' period end. Unlocked periods with IDs between the two are returned in ID
                        ' order as "ID|$|Description", so this relies on period IDs rising with
                        ' their dates.
                        Dim dtbPeriods As DataTable = cslWsHelper.GetDataTable(String.Format("DECLARE @FromPeriod int; SET @FromPeriod = (SELECT TOP 1 [ID] FROM [Periods] WHERE [csl_Company] = {0} AND [ToDate] = (SELECT MAX([ToDate]) FROM [Periods] WHERE [csl_Company] = {1} AND ({2}))); DECLARE @ToPeriod int; SET @ToPeriod = (SELECT TOP 1 [ID] FROM [Periods] WHERE [csl_Company] = {3} AND [ToDate] = CONVERT(smalldatetime, '{4}')); SELECT CAST(ISNULL([ID], '') AS [nvarchar]) + '|$|' + [Description] FROM [Periods] WHERE [ID] >= @FromPeriod AND [ID] <= @ToPeriod AND [Locked] = 0 AND [csl_Company] = {5} ORDER BY [ID]",
                                                                                     intCompanyNumber, intCompanyNumber, objPeriodFilter, intCompanyNumber, strPeriod, intCompanyNumber), blnFailedToRetrievePeriods)

                        Dim frmNewPostingsDialog As New NegateTransaction

                        If Not dtbPeriods Is Nothing AndAlso dtbPeriods.Rows.Count > 0 Then
                            For Each row As DataRow In dtbPeriods.Rows
                                ' Blank rows are skipped. Split on the string "|$|" gives the ID
                                ' as the item's data value and the description as its display
                                ' text.
                                If Not String.IsNullOrWhiteSpace(row(0)) Then
                                    Dim arrItems As String() = Split(row(0), "|$|")
                                    frmNewPostingsDialog.ddlPeriod.Items.Add(arrItems(0), arrItems(1))
                                End If
                            Next
                        End If

                        ' If nothing could be listed, for instance when the lookup failed or every
                        ' period in range is locked, the user is told and no negation is made.
                        If frmNewPostingsDialog.ddlPeriod.Items.Count = 0 Then
                            cslMsg("There are no periods available to post transactions to", MessageBoxButtons.OK, MessageBoxIcon.Information, "No available periods")
                            Exit Sub
                        End If

                        ' Preselects the last item, which has the highest period ID and so is the
                        ' end of the range.
                        frmNewPostingsDialog.ddlPeriod.SelectedIndex = frmNewPostingsDialog.ddlPeriod.Items.Count - 1

                        If frmNewPostingsDialog.ShowDialog() <> DialogResult.OK Then
                            Exit Sub
                        End If
                        ' _NewJournalInvoked is True only while the negation is created and the
                        ' journal view is reopened. Change notification is off while
                        ' TestIfFormOpen is called for Adhoc_JR and back on before the journal is
                        ' loaded.
                        _NewJournalInvoked = True
                        ' Passes every selected key, the single employee number found in the loop
                        ' and the period ID chosen in the dialog.
                        AppVars.ThisTpApp.CurrentTpCompany.NegateTransaction(DataGrid.GetMultiSelectedKey(), CInt(strSameEmp), CInt(frmNewPostingsDialog.ddlPeriod.SelectedItem.DataValue))
                        AppVars.PostingForBeforeJournalOpen_NotifyOnChange = False
                        ThisApp.TestIfFormOpen("Adhoc_JR", , , False, True)
                        AppVars.PostingForBeforeJournalOpen_NotifyOnChange = True
                        ThisApp.LoadChildForm("Adhoc_JR")
                        _NewJournalInvoked = False

                        ' Reloads this past-postings grid after the journal has been opened.
                        DataGrid.GetData()

                    Case "Delete"

                        ' Delete works on exactly one row.
                        If intRowCount > 1 Then
                            cslMsg(strMultiRowSelectionNotAllowed, MessageBoxButtons.OK, MessageBoxIcon.Error, "Unable to perform action")
                            Exit Sub
                        End If

                        ' Gets transaction number
                        Dim intId As Integer = NullI(DataGrid.GetSelectedKey())
                        ' A zero key means no usable selection, and the delete stops without a
                        ' message.
                        If intId = 0 Then Exit Sub

                        ' Gets source, it can't be a Sales Invoice
                        Dim strSource As String = DataGrid.GetSelected("Source")
                        Dim intDocumentID As Integer = NullI(DataGrid.GetSelected("DocumentID"))

                        ' Sales invoices ("SI") and purchase invoices ("PI") are refused here; the
                        ' messages name the grid each must be deleted from.
                        If strSource = "SI" Then
                            ShowError("Invoice deletion is only allowed from Clients -> Invoicing grid.")
                            Exit Sub
                        End If

                        If strSource = "PI" Then
                            ShowError("Purchase Invoice deletion is only allowed from Accounting -> Transactions grid.")
                            Exit Sub
                        End If

                        ' Val reads the Consolidated column as a number, and any positive value
                        ' blocks the delete.
                        If Val(DataGrid.GetSelected("Consolidated")) > 0 Then
                            ShowError("Cannot delete consolidated posting")
                            Exit Sub
                        End If

                        ' Checks if transaction was input in a period prior to current period still opened
                        If IsDate(DataGrid.GetSelected("Date")) AndAlso IsDate(AppVars.ThisTpApp.CurrentTpCompany.LockDownDate) Then
                            ' Applies only when both the posting date and the lock-down date parse
                            ' as dates. A posting dated on or before the lock-down date is
                            ' refused.
                            If CDate(DataGrid.GetSelected("Date")) <= CDate(AppVars.ThisTpApp.CurrentTpCompany.LockDownDate) Then
                                ShowError("You cannot edit a posting that is earlier than or equal to the latest locked period.")
                                Exit Sub
                            End If
                        End If

                        ' Past years not authorised to delete
                        Dim blnFault As Boolean = False
                        ' Reads the transaction's year. A fault shows the system error, and only
                        ' transactions from the company's current YearNumber may be deleted.
                        Dim intTransYear = LiveTransaction.GetTransactionYear(DataGrid.GetSelected("ID"), blnFault)
                        If blnFault Then
                            ShowSystemError()
                            Exit Sub
                        End If
                        If intTransYear <> AppVars.ThisTpApp.CurrentTpCompany.YearNumber Then
                            ShowError("Only the transactions from current year can be deleted.")
                            Exit Sub
                        End If

                        ' Deletes posting
                        If cslMsg("Delete posting?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No OrElse Not TpApp.DeleteTransaction(intId) Then Exit Sub

                        ' OrElse in the line above short-circuits, so DeleteTransaction runs only
                        ' after a Yes, and a failed delete exits before this. An expense posting's
                        ' linked document is removed only once the transaction itself is gone.
                        If strSource = "EX" And intDocumentID <> 0 Then
                            TallyProCommon.Document.DeleteDocument(intDocumentID)
                        End If

                        DataGrid.GetData()

                    Case "MarkAsOnHold"
                        ' Empty values read as 0. Only entries at status 4 with no parent entry
                        ' pass the checks below, and ChangeExpenseClaimStatus then moves them to
                        ' status 7.
                        Dim intEntryId = CNullI(DataGrid.GetSelected("EntryID"))
                        Dim intStatusId = CNullI(DataGrid.GetSelected("StatusID"))
                        Dim intPrntEntryId = CNullI(DataGrid.GetSelected("ParentEntryID"))

                        Dim objClaimSub = AppVars.ThisTpApp.CurrentEmployee

                        ' Access depends on the company's comma-separated PastPostingsAccessRoles,
                        ' trimmed at both ends, together with its PastPostingsMinimumLevel. The
                        ' same check guards every claim action in this view.
                        Dim arrRoles As String() = TrimBothEnds(TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.PastPostingsAccessRoles).Split(CChar(","))
                        Dim intLevel As Short = TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.PastPostingsMinimumLevel

                        If TallyProCommon.Classes.AppVars.ThisApp.UISecurity.AllowRoles(arrRoles, intLevel) = False Then
                            ShowError("You do not have permission to perform this action.")
                            Exit Sub
                        End If


                        ' Only status 4 may be put on hold.
                        If intStatusId <> 4 Then
                            ShowError("The current status of this claim does not support this action.")
                            Exit Sub
                        End If

                        ' Entries created by a split or reversal carry a parent entry ID greater
                        ' than 0 and are refused.
                        If intPrntEntryId > 0 Then
                            ShowError("This entry has been generated as a result of a split or reversal, and therefore cannot be set to this status")
                            Exit Sub
                        End If

                        Dim onHoldAnswer = cslMsg("Are you sure you wish to change the status of this claim?", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                        If onHoldAnswer = DialogResult.No Then Exit Sub

                        ' The missing-ID check comes after the confirmation. The failure is both
                        ' shown as a system error and logged.
                        If intEntryId = 0 Then
                            ShowSystemError()
                            fenmeVex.cslLogger.cslDatabase.LogError("Error changing the status of this claim': Unable to identify Entry ID.")
                            Exit Sub
                        End If

                        ' Passes the current status, the new status 7 and the entry. A False
                        ' result exits without a message and without reloading.
                        Dim onHoldSuccess = TpWs.ChangeExpenseClaimStatus(intStatusId, 7, intEntryId)

                        If onHoldSuccess = False Then Exit Sub

                        DataGrid.GetData()

                    Case "MarkAsRefused"
                        Dim intEntryId = CNullI(DataGrid.GetSelected("EntryID"))
                        Dim intStatusId = CNullI(DataGrid.GetSelected("StatusID"))
                        Dim intPrntEntryId = CNullI(DataGrid.GetSelected("ParentEntryID"))

                        Dim objClaimSub = AppVars.ThisTpApp.CurrentEmployee

                        Dim arrRoles As String() = TrimBothEnds(TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.PastPostingsAccessRoles).Split(CChar(","))
                        Dim intLevel As Short = TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.PastPostingsMinimumLevel

                        If TallyProCommon.Classes.AppVars.ThisApp.UISecurity.AllowRoles(arrRoles, intLevel) = False Then
                            ShowError("You do not have permission to perform this action.")
                            Exit Sub
                        End If

                        ' Refusal is allowed from status 4 or 7, and only for entries with no
                        ' parent; every other status is refused. The final call moves the entry to
                        ' status 8.
                        Select Case intStatusId
                            Case 4, 7
                                If intPrntEntryId > 0 Then
                                    ShowError("This entry has been generated as a result of a split or reversal, and therefore cannot be set to this status")
                                    Exit Sub
                                End If
                            Case Else
                                ShowError("The current status of this claim does not support this action.")
                                Exit Sub
                        End Select


                        Dim refuseAnswer = cslMsg("Refusing a claim cannot be reversed. Are you sure?", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

                        If refuseAnswer = DialogResult.No Then Exit Sub

                        If intEntryId = 0 Then
                            ShowSystemError()
                            fenmeVex.cslLogger.cslDatabase.LogError("Error changing the status of this claim': Unable to identify Entry ID.")
                            Exit Sub
                        End If

                        ' Moves the entry from its current status to 8. A False result exits
                        ' without reloading.
                        Dim refuseSuccess = TpWs.ChangeExpenseClaimStatus(intStatusId, 8, intEntryId)

                        If refuseSuccess = False Then Exit Sub

                        DataGrid.GetData()

                    Case "MarkAsApproved"
                        Dim intEntryId = CNullI(DataGrid.GetSelected("EntryID"))
                        Dim intStatusId = CNullI(DataGrid.GetSelected("StatusID"))

                        Dim objClaimSub = AppVars.ThisTpApp.CurrentEmployee

                        Dim arrRoles As String() = TrimBothEnds(TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.PastPostingsAccessRoles).Split(CChar(","))
                        Dim intLevel As Short = TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.PastPostingsMinimumLevel

                        If TallyProCommon.Classes.AppVars.ThisApp.UISecurity.AllowRoles(arrRoles, intLevel) = False Then
                            ShowError("You do not have permission to perform this action.")
                            Exit Sub
                        End If

                        ' Approval is allowed only from status 7 and moves the entry back to 4.
                        ' There is no parent-entry check on this action.
                        If intStatusId <> 7 Then
                            ShowError("The current status of this claim does not support this action.")
                            Exit Sub
                        End If

                        Dim apprAnswer = cslMsg("Are you sure you wish to change the status of this claim?", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                        If apprAnswer = DialogResult.No Then Exit Sub

                        If intEntryId = 0 Then
                            ShowSystemError()
                            fenmeVex.cslLogger.cslDatabase.LogError("Error changing the status of this claim': Unable to identify Entry ID.")
                            Exit Sub
                        End If

                        If TpWs.ChangeExpenseClaimStatus(intStatusId, 4, intEntryId) = False Then Exit Sub

                        DataGrid.GetData()

                    Case "SplitExpense"

                        ' The parent check runs before the permission check, so a derived entry is
                        ' refused with this message whatever the user's access.
                        Dim intPrntEntryId = CNullI(DataGrid.GetSelected("ParentEntryID"))

                        If intPrntEntryId > 0 Then
                            cslMsg("This entry is the result of a previous split or reversal, and therefore cannot be split further.",
                                   MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        End If

                        Dim intEntryId = CNullI(DataGrid.GetSelected("EntryID"))
                        Dim intStatusId = CNullI(DataGrid.GetSelected("StatusID"))
                        Dim decGrossAmount = CNullDec(DataGrid.GetSelected("GrossAmount"))
                        Dim decVAT = CNullDec(DataGrid.GetSelected("VAT"))

                        Dim objClaimSub = AppVars.ThisTpApp.CurrentEmployee

                        Dim arrRoles As String() = TrimBothEnds(TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.PastPostingsAccessRoles).Split(CChar(","))
                        Dim intLevel As Short = TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.PastPostingsMinimumLevel

                        If TallyProCommon.Classes.AppVars.ThisApp.UISecurity.AllowRoles(arrRoles, intLevel) = False Then
                            ShowError("You do not have permission to perform this action.")
                            Exit Sub
                        End If

                        ' Only entries at status 4 can be split.
                        If intStatusId <> 4 Then
                            ShowError("The current status of this claim does not support this action.")
                            Exit Sub
                        End If

                        If intEntryId = 0 Then
                            ShowSystemError()
                            fenmeVex.cslLogger.cslDatabase.LogError("Error splitting this claim': Unable to identify Entry ID.")
                            Exit Sub
                        End If

                        ' The dialog is preset with the entry, the totals both parts must add up
                        ' to, and the full VAT as the second part's VAT.
                        Dim frmSplitExpense As New SplitExpense
                        frmSplitExpense.EntryID = intEntryId
                        frmSplitExpense.AmountMustTotal = decGrossAmount
                        frmSplitExpense.VATMustTotal = decVAT

                        frmSplitExpense.numVAT2.Value = decVAT

                        ' Config item DVAT gives a VAT rate percentage, 0 when it is not set.
                        Dim decVatSplit = AppVars.ThisTpApp.CurrentTpCompany.GetConfigItem(Of Decimal)("DVAT", 0)

                        Dim decSplitAmount As Decimal = 0
                        ' The gross implied by the VAT alone is VAT / rate × (100 + rate), made
                        ' numeric to two places by MakeNum. A rate of 0 skips the division.
                        If decVatSplit <> 0 Then decSplitAmount = CslData.MakeNum((decVAT / decVatSplit * (100 + decVatSplit)), 2)


                        ' Example: VAT 20 at rate 20 implies 20 / 20 × 120 = 120.00. With a gross
                        ' of 150, the second part starts at 120.00. With a gross of 100, the
                        ' implied 120.00 is not below it, so the second part starts at 99.99.
                        If decVatSplit = 0 OrElse decVAT = 0 OrElse decSplitAmount >= decGrossAmount Then              'No usable VAT split, so a penny is taken off the gross amount
                            frmSplitExpense.numGrossAmount2.Value = decGrossAmount - 0.01

                        Else
                            ' Recomputes the same implied gross and formats it to two places as
                            ' the starting second gross.
                            frmSplitExpense.numGrossAmount2.Value = (decVAT / decVatSplit * (100 + decVatSplit)).ToString("0.00")        'Otherwise the gross is set from the VAT and the VAT rate
                        End If

                        Dim objSplitResult As DialogResult = frmSplitExpense.ShowDialog()

                        If Not objSplitResult = DialogResult.OK Then Exit Sub

                        Dim blnSplitError As Boolean = False
                        ' Calls SplitExpenseEntry with the company and the entry, the first gross
                        ' and VAT read from the dialog's labels, the second gross and VAT from its
                        ' numeric boxes, and the current user. MakeNum turns each value into a
                        ' number for the statement text.
                        Dim objSplitResponse As Object = cslWsHelper.GetScalarValue(String.Format("EXEC [dbo].[SplitExpenseEntry] {0}, {1}, {2}, {3}, {4}, {5}, {6}",
                            AppVars.ThisTpApp.CurrentTpCompany.Number, intEntryId,
                            CslData.MakeNum(frmSplitExpense.lblGrossAmount1.Text),
                            CslData.MakeNum(frmSplitExpense.numGrossAmount2.Value),
                            CslData.MakeNum(frmSplitExpense.lblVAT1.Text),
                            CslData.MakeNum(frmSplitExpense.numVAT2.Value),
                            AppVars.ThisTpApp.CurrentTpUser.Number), blnSplitError)

                        ' A blank result counts as failure, just like a raised fault flag.
                        If String.IsNullOrWhiteSpace(objSplitResponse) OrElse blnSplitError Then
                            cslMsg("An error occurred whilst splitting the entry.",
                                   MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Exit Sub
                        End If

                        cslMsg($"Entry: {intEntryId} successfully split.",
                               MessageBoxButtons.OK, MessageBoxIcon.Information)

                        DataGrid.GetData()

                    Case "ReverseExpense"

                        ' Entries from an earlier split or reversal are refused before anything
                        ' else.
                        Dim intPrntEntryId = CNullI(DataGrid.GetSelected("ParentEntryID"))

                        If intPrntEntryId > 0 Then
                            cslMsg("This entry is the result of a previous split or reversal, and therefore cannot be split further.",
                                   MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        End If

                        Dim intEntryId = CNullI(DataGrid.GetSelected("EntryID"))
                        Dim intStatusId = CNullI(DataGrid.GetSelected("StatusID"))
                        Dim decGrossAmount = CNullDec(DataGrid.GetSelected("GrossAmount"))
                        Dim decVAT = CNullDec(DataGrid.GetSelected("VAT"))

                        Dim objClaimSub = AppVars.ThisTpApp.CurrentEmployee

                        Dim arrRoles As String() = TrimBothEnds(TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.PastPostingsAccessRoles).Split(CChar(","))
                        Dim intLevel As Short = TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.PastPostingsMinimumLevel

                        If TallyProCommon.Classes.AppVars.ThisApp.UISecurity.AllowRoles(arrRoles, intLevel) = False Then
                            ShowError("You do not have permission to perform this action.")
                            Exit Sub
                        End If

                        ' Only entries at status 5 can be reversed.
                        If intStatusId <> 5 Then
                            ShowError("The current status of this claim does not support this action.")
                            Exit Sub
                        End If

                        If intEntryId = 0 Then
                            ShowSystemError()
                            fenmeVex.cslLogger.cslDatabase.LogError("Error reversing this claim': Unable to identify Entry ID.")
                            Exit Sub
                        End If

                        Dim blnReversalError As Boolean = False
                        Dim intNewEntryID As Object = Nothing

                        ' Three answers: No reverses only, Yes reverses and opens a duplicate
                        ' entry, and Cancel does nothing. The last argument to ReverseExpenseEntry
                        ' is 1 for No and 0 for Yes.
                        Dim objOtherConfirmation = cslMsg("This entry will be reversed. Do you want to replace it with a new row?", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

                        If objOtherConfirmation = DialogResult.No Then
                            'Only the reversal is made, and a confirmation message is shown.

                            Cursor.Current = Cursors.WaitCursor

                            ' Reversal-only path. The returned value is not used here; only the
                            ' fault flag decides the outcome.
                            intNewEntryID = cslWsHelper.GetScalarValue(String.Format("EXEC [dbo].[ReverseExpenseEntry] {0}, {1}, {2}, 1",
                                AppVars.ThisTpApp.CurrentTpCompany.Number,
                                AppVars.ThisTpApp.CurrentTpUser.Number,
                                intEntryId), blnReversalError)

                            ' The cursor is restored on both outcomes before the message is shown.
                            If Not blnReversalError Then
                                Cursor.Current = Cursors.Default

                                cslMsg($"Entry: {intEntryId} successfully reversed.",
                                       MessageBoxButtons.OK, MessageBoxIcon.Information)

                                DataGrid.GetData()
                            Else
                                Cursor.Current = Cursors.Default

                                cslMsg("An error occurred whilst reversing the entry.",
                                       MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Exit Sub
                            End If

                        ElseIf objOtherConfirmation = DialogResult.Yes Then
                            'The entry is reversed, a duplicate entry is made and opened.

                            Cursor.Current = Cursors.WaitCursor

                            ' Reversal-with-duplicate path. The returned value is the new entry's
                            ' ID.
                            intNewEntryID = cslWsHelper.GetScalarValue(String.Format("EXEC [dbo].[ReverseExpenseEntry] {0}, {1}, {2}, 0",
                                AppVars.ThisTpApp.CurrentTpCompany.Number,
                                AppVars.ThisTpApp.CurrentTpUser.Number,
                                intEntryId), blnReversalError)

                            ' Success here also needs a new entry ID greater than 0, since that ID
                            ' opens the detail form.
                            If Not blnReversalError AndAlso CNullI(intNewEntryID) > 0 Then
                                cslMsg($"Entry: {intEntryId} successfully reversed. Click OK to open the new duplicate entry.",
                                       MessageBoxButtons.OK, MessageBoxIcon.Information)

                                DataGrid.GetData()
                                Cursor.Current = Cursors.Default

                                ' _PastExpenseClaims_ReversalInProgress is set before the new
                                ' entry's detail form is loaded with this grid passed along. This
                                ' branch never resets it.
                                _PastExpenseClaims_ReversalInProgress = True
                                ThisApp.LoadChildForm("ExpPast_Detail", "", "", "", CStr(intNewEntryID), , DataGrid)
                            Else
                                Cursor.Current = Cursors.Default

                                cslMsg("An error occurred whilst reversing the entry.",
                                       MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If


                        End If

                End Select

            Case "DTV_Jobs", "DTV_MyJobs", "DTV_Jobs_Dormant", "DTV_Jobs_Deleted", "DTV_Jobs_All"

                ' gets key field for transaction
                Dim strJobCode As String = DataGrid.GetSelectedKey()
                ' No job action runs without a selected job code.
                If strJobCode = "" Then Exit Sub

                ' Gets job description
                Dim strJobName As String = DataGrid.GetSelected("Title")

                Select Case Target

                    Case "AddMyJobs"

                        ' Favourites belong to an employee record, so users without one get a
                        ' message instead.
                        If Not IsNothing(AppVars.ThisTpApp.CurrentEmployee) Then

                            If Not AppVars.ThisTpApp.CurrentEmployee.AddFavourite(strJobCode) Then
                                ShowSystemError("", "on_soap_exception_block")
                            Else
                                DataGrid.GetData()
                            End If

                        Else
                            ShowError("You must be set up as an {Emp} to add to Favourites.")
                        End If

                    Case "Remove"

                        If Not IsNothing(AppVars.ThisTpApp.CurrentEmployee) Then
                            If Not AppVars.ThisTpApp.CurrentEmployee.RemoveFavourite(strJobCode) Then
                                ShowSystemError("", "on_soap_exception_block")
                            Else
                                DataGrid.GetData()
                            End If
                        Else
                            ShowError("You must be set up as an {Emp} to remove Favourites.")
                        End If

                    Case "ConsCosts"

                        TpWinApp.OpenCostConsolidation(strJobCode)

                    Case "ChangeStatus"
                        ' Parameter carries the target status as a byte.
                        Dim enuStatus As MainCodeBase.LiveStatusEnum = CByte(Parameter)

                        ' Under commercial costing, a job may only be made live when its client,
                        ' read through the SalesCode column, is live.
                        If AppVars.ThisTpApp.CurrentTpCompany.CostingType = TpCompany.CostingTypes.Commercial AndAlso enuStatus = MainCodeBase.LiveStatusEnum.LIVE Then
                            Dim sc As New Client
                            sc.Code = DataGrid.GetSelected("SalesCode")
                            sc.GetData()

                            If sc.Status <> MainCodeBase.LiveStatusEnum.LIVE Then
                                ShowError("{Client} for the selected Job is not Live. {Client} must be Live to make the associated Jobs live.")
                                Exit Sub
                            End If

                        End If


                        ' Confirms action
                        Dim objResult = cslMsg("{Conf_Job_ChangeStat} " + Job.GetStatusText(enuStatus), MessageBoxButtons.YesNo, MessageBoxIcon.Question)

                        If objResult = DialogResult.No Then
                            Exit Sub
                        End If

                        ' Dependencies are ignored by default. Only the cost-centre check below
                        ' can change this.
                        Dim StatusDepsAct As Job.StatusDependenciesActivation = Job.StatusDependenciesActivation.Ignore

                        ' The cost-centre check runs only for company number 788, and only when a
                        ' job is being made live.
                        If AppVars.ThisTpApp.CurrentTpCompany.Number = 788 AndAlso enuStatus = MainCodeBase.LiveStatusEnum.LIVE Then

                            Dim blnFoundInvalidCC As Boolean
                            Dim intCompanyNumber As Integer = AppVars.ThisTpApp.CurrentTpCompany.Number
                            ' Calls CostLedger_GetCostCentreIfInactive with the company and the
                            ' job's Text4 value; a non-blank result names an inactive cost centre.
                            ' blnFoundInvalidCC is the lookup's fault flag, so True means the
                            ' lookup failed.
                            Dim cslNo As String = CStr(cslWsHelper.GetScalarValue(String.Format("EXEC [dbo].[CostLedger_GetCostCentreIfInactive] {0}, {1} ", intCompanyNumber, CslData.MakeStr(DataGrid.GetSelected("Text4"))), blnFoundInvalidCC))

                            If blnFoundInvalidCC Then
                                ShowError("An error occurred whilst checking the associated cost centre")
                                Exit Sub
                            Else

                                If Not String.IsNullOrWhiteSpace(cslNo) Then
                                    ' ask whether to make CC live
                                    Dim objUserAnswer As DialogResult = cslMsg($"The associated cost centre: '{cslNo}' is marked as inactive. Would you like to mark it as active now? If you choose 'No' then the {{Job}} will be made live, and the cost centre will be blank", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

                                    ' Yes activates the cost centre with the job. No makes the job
                                    ' live with the cost centre blank. Cancel stops.
                                    If objUserAnswer = DialogResult.Yes Then
                                        StatusDepsAct = Job.StatusDependenciesActivation.Activate
                                    ElseIf objUserAnswer = DialogResult.No Then
                                        StatusDepsAct = Job.StatusDependenciesActivation.Blank
                                    Else
                                        Exit Sub
                                    End If

                                End If

                            End If

                        End If

                        Dim objJob As New Job()
                        Dim objResponse As cslErrorCollection = Nothing
                        objJob.Code = strJobCode
                        ' The job is loaded before ChangeStatus is called, so the change works on
                        ' its stored values.
                        objJob.GetData()

                        ' On failure, the returned errors are shown when there are any; otherwise
                        ' the system error is shown.
                        If objJob.ChangeStatus(enuStatus, StatusDepsAct, objResponse) Then
                            DataGrid.GetData()
                        Else
                            If Not objResponse Is Nothing Then
                                ShowError(objResponse)
                            Else
                                ShowSystemError()
                            End If
                        End If

                    Case "Actions"

                        TpWinApp.NewAction("C", DataGrid.GetSelectedKey(), strJobName)

                    Case "AddDocument"

                        TpWinApp.NewDocument("C", 2, DataGrid.GetSelectedKey())

                    Case "InstantReports"

                        ' Parameter names the report. It is sent as "report|jobcode", for example
                        ' "Summary|J100", after TestIfFormOpen is called for the instant report
                        ' form.
                        ThisApp.TestIfFormOpen("CFC_InstantReport", , , False, True)
                        ThisApp.LoadChildForm("CFC_InstantReport", Parameter + "|" + strJobCode)

                End Select

            Case "DTV_DepartmentFilterMappings_S"

                Select Case Target

                    Case "Enable", "Disable", "FilterStatusEnableAll", "FilterStatusDisableAll"

                        Dim arrCodesSales() As String
                        Dim arrCodesDept() As String

                        ' Targets containing "Filter" (the two *All buttons) act on every visible
                        ' row after a warning. Plain Enable and Disable act on the selected rows
                        ' only.
                        If Target.Contains("Filter") Then

                            If cslMsg("This will affect all records visible on the grid. Do you want to continue?",
                                      MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.No Then
                                Exit Sub
                            End If
                            ' all visable
                            arrCodesSales = DataGrid.GetAllVisible("ClientCode")
                            ' The two arrays are paired by index, one client code with one
                            ' department code per row.
                            arrCodesDept = DataGrid.GetAllVisible("DepartmentCode")

                        Else
                            ' only selection
                            arrCodesSales = DataGrid.GetMultiSelected("ClientCode")
                            arrCodesDept = DataGrid.GetMultiSelected("DepartmentCode")
                        End If

                        ' strFault starts as the text "False" and is passed to ChangeFilterStatus.
                        Dim strFault As String = CStr(False)
                        ' The enable flag is True for "Enable" and "FilterStatusEnableAll" and
                        ' False for the two disable targets, since Contains is case-sensitive and
                        ' "Disable" does not contain "Enable". "S" selects the client mapping.
                        If DepartmentFilterMapping.ChangeFilterStatus("S", arrCodesSales, arrCodesDept, CBool(IIf(Target.Contains("Enable"), True, False)), strFault) Then
                            DataGrid.GetData()
                        Else
                            ShowError("An error occurred whilst updating the filter mappings")
                        End If

                End Select

            Case "DTV_SubCodeWorkTypeFilterMappings"

                Select Case Target

                    Case "Enable", "Disable", "FilterStatusEnableAll", "FilterStatusDisableAll"

                        Dim arrCodesSubs() As String
                        Dim arrCodesWorkTypes() As String

                        If Target.Contains("Filter") Then

                            If cslMsg("This will affect all records visible on the grid. Do you want to continue?",
                                      MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.No Then
                                Exit Sub
                            End If

                            ' Sub codes and work types are paired by index, the same way as the
                            ' department mappings.
                            arrCodesSubs = DataGrid.GetAllVisible("SubCode")
                            arrCodesWorkTypes = DataGrid.GetAllVisible("WorkType")
                        Else
                            arrCodesSubs = DataGrid.GetMultiSelected("SubCode")
                            arrCodesWorkTypes = DataGrid.GetMultiSelected("WorkType")
                        End If

                        Dim strFault As String = CStr(False)
                        ' Same enable rule as the client mappings, with no mapping letter
                        ' argument.
                        If SubCodeWorkTypeFilterMapping.ChangeFilterStatus(arrCodesSubs, arrCodesWorkTypes, CBool(IIf(Target.Contains("Enable"), True, False)), strFault) Then
                            DataGrid.GetData()
                        Else
                            ShowError("An error occurred whilst updating the filter mappings")
                        End If

                End Select

            Case "DTV_DepartmentFilterMappings_C"

                Select Case Target

                    Case "Enable", "Disable", "FilterStatusEnableAll", "FilterStatusDisableAll"

                        Dim arrCodesJobs() As String
                        Dim arrCodesDept() As String

                        If Target.Contains("Filter") Then

                            If cslMsg("This will affect all records visible on the grid. Do you want to continue?",
                                      MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.No Then
                                Exit Sub
                            End If

                            arrCodesJobs = DataGrid.GetAllVisible("JobCode")
                            arrCodesDept = DataGrid.GetAllVisible("DepartmentCode")
                        Else
                            arrCodesJobs = DataGrid.GetMultiSelected("JobCode")
                            arrCodesDept = DataGrid.GetMultiSelected("DepartmentCode")
                        End If

                        Dim strFault As String = CStr(False)
                        ' "C" selects the job mapping, matching the "C" used for jobs elsewhere in
                        ' this method.
                        If DepartmentFilterMapping.ChangeFilterStatus("C", arrCodesJobs, arrCodesDept, CBool(IIf(Target.Contains("Enable"), True, False)), strFault) Then
                            DataGrid.GetData()
                        Else
                            ShowError("An error occurred whilst updating the filter mappings")
                        End If

                End Select

            Case "Years"

                Select Case Target
                    Case "CreateYear"

                        ' Creating a year needs confirmation. The grid reloads only when the
                        ' company reports success.
                        If cslMsg("{Conf_CreateYear}", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Exit Sub

                        If Not AppVars.ThisTpApp.CurrentTpCompany.CreateNewYear() Then
                            ShowSystemError()
                        Else
                            DataGrid.GetData()
                        End If

                End Select

            Case "Stopwatch"

                Select Case Target

                    Case "StartNew"
                        Dim blnFault As Boolean = False

                        ' Saves grid
                        DataGrid.SaveGridData()

                        ' The grid is saved first, then the start is validated. The fault flag is
                        ' checked before the returned messages, and only then is the stopwatch
                        ' started.
                        Dim objResponse = AppVars.ThisTpApp.CurrentEmployee.ValidateStopwatchStart(blnFault)

                        If blnFault Then
                            ShowSystemError("", "on_soap_exception_block")
                            Exit Sub
                        End If

                        If objResponse IsNot Nothing Then
                            ShowError(objResponse, "on_soap_exception_block")
                            Exit Sub
                        End If

                        ' A failed start shows the system error, and the grid is not reloaded.
                        If Not AppVars.ThisTpApp.CurrentEmployee.StartNewStopwatch() Then
                            ShowSystemError("", "on_soap_exception_block")
                            Exit Sub
                        End If

                        DataGrid.GetData()

                    Case "Stop"

                        Dim blnFault As Boolean = False

                        ' Saves grid
                        DataGrid.SaveGridData()

                        ' Stopping follows the same save, validate, act order as starting.
                        Dim objResponse = AppVars.ThisTpApp.CurrentEmployee.ValidateStopwatchStop(blnFault)

                        If blnFault Then
                            ShowSystemError()
                            Exit Sub
                        End If

                        If objResponse IsNot Nothing Then
                            ShowError(objResponse)
                            Exit Sub
                        End If

                        If Not AppVars.ThisTpApp.CurrentEmployee.StopStopwatch() Then
                            ShowSystemError()
                            Exit Sub
                        End If

                        DataGrid.GetData()

                    Case "PostToTs"

                        Dim blnFault As Boolean = False
                        ' Posting to the timesheet saves the stopwatch grid, validates, saves the
                        ' weekly grid, posts, and refreshes the weekly grid, in that order.
                        Cursor.Current = Cursors.WaitCursor
                        ' Save the data
                        DataGrid.SaveGridData()

                        ' Publish data
                        Dim objResponse As cslErrorCollection = AppVars.ThisTpApp.CurrentEmployee.ValidatePostStopwatchToTimesheet(blnFault)

                        If blnFault Then
                            ShowSystemError("", "on_soap_exception_block")
                            Exit Sub
                        End If

                        If objResponse IsNot Nothing Then
                            ShowError(objResponse, "on_soap_exception_block")
                            Exit Sub
                        End If

                        ' Save data
                        TpWinApp.SaveWeeklyGrid(False)

                        ' The weekly grid was saved just before the post. Afterwards it is
                        ' refreshed with the variant that does not save first.
                        If Not AppVars.ThisTpApp.CurrentEmployee.PostStopwatchToTimesheet() Then
                            ShowSystemError("", "on_soap_exception_block")
                            Exit Sub
                        End If

                        ' Refreshes the grid
                        TpWinApp.RefreshWeeklyGridWithoutSavingFirst()

                        DataGrid.GetData()

                    Case "SetToday"

                        ' Resetting the stopwatch to today needs confirmation first.
                        If cslMsg("{Conf_StopwClear}", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Exit Sub

                        If Not AppVars.ThisTpApp.CurrentEmployee.SetStopwatchToToday() Then
                            ShowSystemError("", "on_soap_exception_block")
                            Exit Sub
                        End If

                        DataGrid.GetData()

                End Select

            Case "ToDo"

                Select Case Target

                    Case "UpdateAction"

                        ' gets key field for transaction
                        Dim strActionCode As String = DataGrid.GetSelectedKey()

                        ' ExistingAction opens the action for the key and its RefersTo value. The
                        ' grid reloads only when it returns True.
                        If strActionCode = "" OrElse Not TpWinApp.ExistingAction(strActionCode, DataGrid.GetSelected("RefersTo")) Then Exit Sub

                        ' Reloads data
                        DataGrid.GetData()

                    Case "MarkDone"

                        ' gets key field for transaction
                        Dim strActionCode As String = DataGrid.GetSelectedKey()

                        If strActionCode = "" Then Exit Sub

                        ' Marks to-do list item as done
                        If Not AppVars.ThisTpApp.CurrentTpCompany.MarkToDoListItemAsDone(strActionCode) Then
                            ShowSystemError()
                            Exit Sub
                        End If

                        ' Reloads data
                        DataGrid.GetData()

                    Case "ViewSource"

                        ' The AppObject letter picks the target form: "C" job, "O" client contact,
                        ' "S" client, "T" employee. The code is stored in the matching General
                        ' field before opening, and any other letter does nothing. The same
                        ' letters are used with NewAction and NewDocument in the matching views of
                        ' this method.
                        Select Case DataGrid.GetSelected("AppObject")

                            Case "C"
                                General.CostLedgerCode = DataGrid.GetSelected("ObjectCode")
                                ThisApp.OpenLinkTarget(CslMenuItemBase.ItemTypes.ContentForm, "CFD_Job", "", "", "", General.CostLedgerCode)
                            Case "O"
                                General.ClientContactNumber = DataGrid.GetSelected("ObjectCode")
                                ThisApp.OpenLinkTarget(CslMenuItemBase.ItemTypes.ContentForm, "ClientContact_Detail", "", "", "", General.ClientContactNumber)
                            Case "S"
                                General.SalesLedgerCode = DataGrid.GetSelected("ObjectCode")
                                ThisApp.OpenLinkTarget(CslMenuItemBase.ItemTypes.ContentForm, "Client_Detail", "", "", "", General.SalesLedgerCode)
                            Case "T"
                                General.EmployeeNumber = DataGrid.GetSelected("ObjectCode")
                                ThisApp.OpenLinkTarget(CslMenuItemBase.ItemTypes.ContentForm, "Employee_Detail", "", "", "", General.EmployeeNumber)

                        End Select

                End Select

            Case "StanDocs"

                Select Case Target

                    Case "EditDoc"

                        ' The selected standard document's key is handed to the editor.
                        TpWinApp.EditStandardDocument(DataGrid.GetSelectedKey())

                    Case "Copy"

                        ' Copy needs a selected key. The grid reloads on success; otherwise the
                        ' system error is shown.
                        If DataGrid.GetSelectedKey() <> "" Then

                            If StandardDocument.Copy(DataGrid.GetSelectedKey()) Then
                                DataGrid.GetData()
                            Else
                                ShowSystemError()
                            End If
                        End If

                End Select

            Case "Documents"

                Select Case Target

                    Case "AddDocument"


                        ' Tries to get object code as search string
                        Dim strObjectCode As String = ""

                        ' KeyFieldData of the detail form that holds this document grid identifies
                        ' the owning record.
                        Dim strKeyFieldData As String = DataGrid.ParentDetailViewForm.KeyFieldData
                        Dim strContentId = DirectCast(DataGrid.ParentDetailViewForm, briteZo.briteZoForms.talvilixChildForm).ChildFormInst.ContentId

                        ' The content ID of that form maps to the object code letter. An unknown
                        ' content ID leaves the code empty.
                        Select Case strContentId
                            Case "DTL_Client"
                                strObjectCode = "S"
                            Case "ClientContact"
                                strObjectCode = "O"
                            Case "DTL_Job"
                                strObjectCode = "C"
                            Case "DTL_Employee"
                                strObjectCode = "T"
                            Case "PostPast"
                                strObjectCode = "E"
                            Case "DTL_PurchaseLedger"
                                strObjectCode = "P"
                        End Select

                        ' Past postings take their own path. The transaction is loaded by its key,
                        ' invoice and other-cost transactions are skipped without a message, and
                        ' the new document ID is stored on the transaction itself.
                        If DirectCast(DataGrid.ParentDetailViewForm, briteZo.briteZoForms.talvilixChildForm).ChildFormInst.ContentId = "PostPast" Then

                            Dim tr_document As New LiveTransaction
                            tr_document.Id = strKeyFieldData
                            ' If the transaction cannot be loaded, the source check is skipped and
                            ' a document is still created.
                            If tr_document.GetData Then
                                If tr_document.Source = LiveTransaction.TransSourceEnum.Invoice Or tr_document.Source = LiveTransaction.TransSourceEnum.OtherCost Then
                                    Exit Sub
                                End If
                            End If

                            Dim strDocID As String = TpWinApp.NewDocumentGetDocID(strObjectCode, 2, strKeyFieldData)
                            ' An empty result or the text "False" means no document was created.
                            If strDocID = "" Or strDocID = "False" Then Exit Sub
                            tr_document.DocumentId = strDocID
                            ' The grid reloads only when storing the document ID on the
                            ' transaction succeeded.
                            If tr_document.UpdateDocumentId Then DataGrid.GetData()
                            tr_document = Nothing
                        Else

                            ' Creates new document from lookup table
                            If Not TpWinApp.NewDocument(strObjectCode, 2, strKeyFieldData) Then Exit Sub

                            DataGrid.GetData()
                        End If
                    ' All selected document keys are passed to the preview.
                    Case "ViewDocument"

                        ' Preview
                        TpWinApp.PreviewDocument(DataGrid.GetMultiSelectedKey())

                    Case "EditDocument"

                        ' Edits document
                        If Not TpWinApp.EditDocument(DataGrid.GetSelectedKey(), True) Then Exit Sub
                        DataGrid.GetData()

                    ' Sets the default document using the selected row's Code, ObjectCode and ID,
                    ' and reloads on success.
                    Case "DefaultDocument"

                        'sets default document
                        If Not TpApp.SetDefaultDocument(DataGrid.GetSelected("Code"), DataGrid.GetSelected("ObjectCode"), DataGrid.GetSelected("ID")) Then
                            Exit Sub
                        End If

                        DataGrid.GetData()

                        ' ***************************** Employee catalogue *****************************

                End Select

            Case "DTV_Employees", "DTV_Employees_Deleted"

                ' No employee action runs without a selection. The key must parse as an Int16, or
                ' Int16.Parse throws.
                If DataGrid.GetSelectedKey() = "" Then Exit Sub

                Dim EmpNo As Int16 = Int16.Parse(DataGrid.GetSelectedKey())
                Dim EmployeeFullName As String = DataGrid.GetSelected("FullName")


                Select Case Target

                    Case "ChangeStatus"

                        ' Confirms action
                        Dim enuStatus As Employee.LiveStatusEnum = CByte(Parameter)

                        ' Parameter carries the target status byte, and the confirmation shows
                        ' that status as text.
                        If cslMsg("{Conf_Emp_ChangeStat} " + Employee.GetStatusText(enuStatus), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                            Exit Sub
                        End If
                        ' Under the free pricing model, making an employee live needs
                        ' CanAddObjectBasedOnPricingModel(True) to allow one more. Clients pass
                        ' False to the same check. When refused, a license-limit message is shown.
                        If AppVars.ThisTpApp.CurrentTpCompany.PricingModel = TpCompany.PricingModels.Free AndAlso enuStatus = Employee.LiveStatusEnum.LIVE Then
                            If Not TpApp.CanAddObjectBasedOnPricingModel(True) Then
                                ShowError("
Sorry, you can't add another employee because your TallyPro Free license doesn’t allow this.

If you'd like to upgrade your license, please contact us at:

sales@vendor.example

Or telephone +44 (0) 1632 960000

Thank you.")
                                Exit Sub
                            End If
                        End If
                        Dim thisEmp As New Employee
                        thisEmp.Number = EmpNo
                        Dim dtsEmployee As DataSet

                        ' The department is checked only when an employee is being made live.
                        If enuStatus = Employee.LiveStatusEnum.LIVE Then
                            Dim blnFault As Boolean

                            ' make emp Live... so check department information
                            dtsEmployee = thisEmp.GetMergeData(blnFault)


                            ' Reads Department from the first row of the merge data. A fault, a
                            ' missing data set or an empty department skips the check. The first
                            ' table must have at least one row.
                            If Not blnFault AndAlso dtsEmployee IsNot Nothing AndAlso dtsEmployee.Tables(0) IsNot Nothing Then
                                If Not IsDBNull(dtsEmployee.Tables(0).Rows(0).Item("Department")) AndAlso dtsEmployee.Tables(0).Rows(0).Item("Department") <> "" Then

                                    Dim thisDept As New Department
                                    thisDept.DepCode = CStr(dtsEmployee.Tables(0).Rows(0).Item("Department"))
                                    If Not thisDept.GetData Then
                                        ShowError("An error occurred while checking Employee's Department information.")
                                        Exit Sub
                                    End If

                                    ' A department at status 9 is the one the message calls
                                    ' deleted. The employee's department is cleared, and the user
                                    ' is told only if clearing succeeded.
                                    If thisDept.DepStatus = 9 Then
                                        If thisEmp.UpdateEmployeeDeparmtment("") Then
                                            cslMsg("This Employee was linked to a deleted " + fenmeVex.cslAppVars.ThisApp.TranslateText("{Dep}") + "." + vbCrLf + "So " + fenmeVex.cslAppVars.ThisApp.TranslateText("{Dep}") + " has been removed from Employee's record.", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                        End If
                                    End If

                                End If
                            End If

                        End If

                        ' The status change runs whether or not the department was cleared.
                        If thisEmp.ChangeStatus(enuStatus) Then
                            DataGrid.GetData()
                        Else
                            ShowSystemError()
                        End If

                    Case "Email"
                        ' Email uses the selected row's address, Parameter, object code "T" and
                        ' the row's key and name.
                        TpWinApp.NewEmailFromGrid(DataGrid.GetSelected("Email"), Parameter, "T", DataGrid.GetSelectedKey(), EmployeeFullName)

                    Case "StandardEmail"
                        ' Standard emails and letters go to every selected employee, while the
                        ' name passed is only the current row's.
                        TpWinApp.SelectStandardEmail("T", DataGrid.GetMultiSelectedKey(), EmployeeFullName, DataGrid.GetMultiSelected("Email"), Parameter)
                    Case "StandardLetter"
                        TpWinApp.SelectStandardLetter("T", DataGrid.GetMultiSelectedKey(), EmployeeFullName)
                    Case "Actions"
                        TpWinApp.NewAction("T", DataGrid.GetSelectedKey(), EmployeeFullName)
                    Case "AddDocument"
                        TpWinApp.NewDocument("T", 2, DataGrid.GetSelectedKey())

                End Select

            Case "DTV_Clients", "DTV_MyClients", "DTV_Clients_Prospective", "DTV_Clients_Dormant", "DTV_Clients_Deleted"

                Dim strCode As String = DataGrid.GetSelectedKey()

                ' All client actions need a selected code.
                If strCode = "" Then Exit Sub

                Dim strClientTitle As String = DataGrid.GetSelected("Title")

                Select Case Target

                    Case "JobsForClient"

                        ' The jobs view is loaded only when TestIfFormOpen, called with True and
                        ' True, returns True.
                        If Not ThisApp.TestIfFormOpen("CFV_Jobs", , , True, True) Then Exit Sub
                        ThisApp.LoadChildForm("CFV_Jobs")


                    Case "Email"
                        TpWinApp.NewEmailFromGrid(DataGrid.GetSelected("Email"), Parameter, "S", DataGrid.GetSelectedKey(), strClientTitle)

                    Case "StandardEmail"
                        TpWinApp.SelectStandardEmail("S", DataGrid.GetMultiSelectedKey(), strClientTitle, DataGrid.GetMultiSelected("Email"), Parameter)
                    Case "StandardLetter"
                        TpWinApp.SelectStandardLetter("S", DataGrid.GetMultiSelectedKey(), strClientTitle)
                    Case "StandardStatement"
                        ' Statements use object code "M" rather than the "S" used by the other
                        ' client actions.
                        TpWinApp.SelectStandardStatement("M", DataGrid.GetMultiSelectedKey(), strClientTitle)
                    Case "AddWorkflow"
                        Dim frmAddWorkflow As New WinForms.AddWorkflow
                        ' The workflow dialog receives the object code and key through its labels
                        ' and is disposed after it closes.
                        frmAddWorkflow.lblAppObject.Text = "S"
                        frmAddWorkflow.lblObjectKey.Text = strCode
                        frmAddWorkflow.ShowDialog()
                        frmAddWorkflow.Dispose()

                    Case "AddMyClients"

                        If Not IsNothing(AppVars.ThisTpApp.CurrentEmployee) Then

                            If Not AppVars.ThisTpApp.CurrentEmployee.AddFavourite(strCode) Then
                                ShowSystemError("", "on_soap_exception_block")
                            Else
                                DataGrid.GetData()
                            End If

                        Else
                            ShowError("You must be set up as an {Emp} to add to Favourites.")
                        End If

                    Case "Remove"

                        If Not IsNothing(AppVars.ThisTpApp.CurrentEmployee) Then
                            If Not AppVars.ThisTpApp.CurrentEmployee.RemoveFavourite(strCode) Then
                                ShowSystemError("", "on_soap_exception_block")
                            Else
                                DataGrid.GetData()
                            End If
                        Else
                            ShowError("You must be set up as an {Emp} to remove Favourites.")
                        End If

                    Case "ConsCosts"

                        TpWinApp.OpenCostConsolidation(strCode)

                    Case "ChangeStatus"
                        Dim enuStatus As MainCodeBase.LiveStatusEnum = CByte(Parameter)

                        If AppVars.ThisTpApp.CurrentTpCompany.PricingModel = TpCompany.PricingModels.Free AndAlso enuStatus = MainCodeBase.LiveStatusEnum.LIVE Then
                            ' False marks a client in the pricing-model check, where employees
                            ' pass True. The license-limit message includes the translated client
                            ' term.
                            If Not TpApp.CanAddObjectBasedOnPricingModel(False) Then
                                ShowError("
Sorry, you can't add another " + fenmeVex.cslAppVars.ThisApp.TranslateText("{Client}") + " because your TallyPro Free license doesn’t allow this.

If you'd like to upgrade your license, please contact us at:

sales@vendor.example

Or telephone +44 (0) 1632 960000

Thank you.")
                                Exit Sub
                            End If
                        End If



                        Dim SCpriority As Boolean
                        ' Under commercial costing, a client cannot become dormant or prospective
                        ' while it has live jobs. SCpriority is passed to HasLiveJobs as False.
                        If AppVars.ThisTpApp.CurrentTpCompany.CostingType = TpCompany.CostingTypes.Commercial AndAlso (enuStatus = MainCodeBase.LiveStatusEnum.Dormant Or enuStatus = MainCodeBase.LiveStatusEnum.Prospective) Then
                            ' Checks the client has no live jobs
                            Dim objClient As New Client
                            SCpriority = False
                            objClient.Code = strCode

                            If objClient.HasLiveJobs(SCpriority) Then
                                ShowError("The selected {Client} has Live Jobs stored in the system. {Client} must be kept Live when they have associated Live Jobs.")
                                Exit Sub
                            End If
                        End If

                        ' Job.GetStatusText also supplies the status text for the client prompt.
                        If cslMsg("{Conf_Client_ChangeStat} " + Job.GetStatusText(enuStatus), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                            Exit Sub
                        End If

                        Dim thisClient As New Client()
                        Dim objResponse As cslErrorCollection = Nothing
                        thisClient.Code = strCode

                        ' Unlike the job path, the client is not loaded before ChangeStatus; only
                        ' its code is set.
                        If thisClient.ChangeStatus(enuStatus, objResponse) Then
                            DataGrid.GetData()
                        Else
                            If Not objResponse Is Nothing Then
                                ShowError(objResponse)
                            Else
                                ShowSystemError()
                            End If
                        End If

                    Case "Actions"
                        TpWinApp.NewAction("S", DataGrid.GetSelectedKey(), strClientTitle)
                    Case "AddDocument"
                        TpWinApp.NewDocument("S", 2, DataGrid.GetSelectedKey())

                End Select

            Case "ClientContacts", "ClientContactsAll"

                Dim strContactName As String = DataGrid.GetSelected("FullName")

                Select Case Target
                    Case "Email"
                        TpWinApp.NewEmailFromGrid(DataGrid.GetSelected("Email"), Parameter, "O", DataGrid.GetSelectedKey(), strContactName)
                    Case "StandardEmail"
                        TpWinApp.SelectStandardEmail("O", DataGrid.GetMultiSelectedKey(), strContactName, DataGrid.GetMultiSelected("Email"), Parameter)
                    Case "StandardLetter"
                        TpWinApp.SelectStandardLetter("O", DataGrid.GetMultiSelectedKey(), strContactName)
                    Case "Actions"
                        TpWinApp.NewAction("O", DataGrid.GetSelectedKey(), strContactName)
                    Case "AddDocument"
                        TpWinApp.NewDocument("O", 2, DataGrid.GetSelectedKey())
                    Case "DefaultClientContact"
                        ' The default contact is set for the record of the parent detail form,
                        ' using the selected contact's key.
                        If Not TpApp.SetDefaultContact(DataGrid.ParentDetailViewForm.KeyFieldData, DataGrid.GetSelectedKey()) Then Exit Sub
                        DataGrid.GetData()
                End Select

            Case "Invoicing"
                ' ***************************** Sales Invoices dataview *****************************

                Select Case Target

                    Case "DeleteInvoice"

                        ' Exactly one selected invoice is required.
                        If DataGrid.SelectedRowCount > 1 Then
                            ShowError("You can only delete one invoice at a time")
                            Exit Sub
                        ElseIf DataGrid.SelectedRowCount = 0 Then
                            ShowError("Please select an invoice to delete")
                            Exit Sub
                        End If

                        ' Validates deletion
                        Dim objResponse As New cslErrorCollection
                        ' ValidateDelete fills the collection created above, and only a non-empty
                        ' collection blocks the delete. The Draft flag is passed both to
                        ' validation and to deletion.
                        TallyProCommon.Invoice.ValidateDelete(CNullI(DataGrid.GetSelectedKey()), CBool(DataGrid.GetSelected("Draft")), objResponse)
                        If objResponse IsNot Nothing AndAlso objResponse.Count > 0 Then
                            ShowError(objResponse)
                            Exit Sub
                        End If

                        ' Deletes invoice
                        If Not TallyProCommon.Invoice.DeleteInvoice(CNullI(DataGrid.GetSelectedKey()), CBool(DataGrid.GetSelected("Draft"))) Then Exit Sub

                        cslMsg("Invoice successfully deleted", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        DataGrid.GetData()

                    Case "ViewDetails"

                        ' The selected invoice's Exported flag is stored in _InvExported before
                        ' the details form opens through the grid's own toolbar handler.
                        _InvExported = CBool(DataGrid.GetSelected("Exported")) 'Tpass 157
                        DataGrid.ProcessToolbarClick("talvilix_ViewDetails", "")

                    Case "NewInvoice"

                        ' Creates new invoice
                        If Not TpWinApp.NewInvoice() Then Exit Sub
                        DataGrid.GetData()

                    Case "Preview"
                        ' Creates invoice
                        TpWinApp.SelectStandardInvoice(DataGrid.GetMultiSelectedKey())

                    Case "Exp_Generic", "Exp_SageLine50", "Exp_KashFlow", "Exp_BespokeExp"
                        ' Exports invoice
                        'Tpass 157
                        Dim rows As List(Of Hashtable) = DataGrid.GetMultiSelectedRowData

                        ' Every selected invoice must be posted; a single draft blocks the whole
                        ' export. Target itself is passed to ExportInvoices as the export choice.
                        For Each row As Hashtable In rows
                            If row.Item("Draft") = True Then
                                ShowError("One or more selected invoices are currently in draft state. You can only export invoices which have been posted.")
                                Exit Sub
                            End If
                        Next row
                        'Tpass 157 finishes

                        If Not TpWinApp.ExportInvoices(DataGrid.GetMultiSelectedKey(), Target) Then Exit Sub

                        DataGrid.GetData()

                    ' Only draft invoices can be reopened, and the grid reloads after
                    ' OpenDraftInvoice succeeds.
                    Case "OpenDraftInvoice"

                        ' Checks if invoice is a draft
                        If Not CBool(DataGrid.GetSelected("Draft")) Then
                            ShowError("This invoice has already been posted")
                            Exit Sub
                        End If

                        ' TallyPro 3114 Open Exitsing Unfinished Drafts:
                        If Not TpWinApp.OpenDraftInvoice(DataGrid.GetSelectedKey()) Then
                            Exit Sub
                        End If

                        DataGrid.GetData()
                End Select

            Case "DTV_PostingBatches"

                Select Case Target

                    Case "NewBatch"

                        ' Creates new posting batch
                        If Not TpWinApp.NewPostingsBatch Then Exit Sub
                        DataGrid.GetData()

                    Case "Validation"

                        ' TallyPro 3117
                        TpWinApp.ValidatePostings()


                    ' The batch is identified by the selected row's reference, year, period, batch
                    ' and source columns.
                    Case "Delete"

                        ' Deletes posting batch
                        If Not TpWinApp.DeletePostingsBatch(DataGrid.GetSelected("tReference"), DataGrid.GetSelected("tYear"),
                                    DataGrid.GetSelected("tPeriod"), DataGrid.GetSelected("tBatch"), DataGrid.GetSelected("tSource")) Then
                            Exit Sub
                        End If

                        DataGrid.GetData()

                End Select

            Case "DTV_Transactions_BySalesLedger"

                Select Case Target

                    Case "Allocate"
                        ' Allocate and Unallocate differ only in the last argument. "S" marks the
                        ' sales ledger, the parent form's key is the ledger account, and the
                        ' selected keys, balances and aID values go as arrays in selection order.
                        If Not TpWinApp.Allocate("S", DataGrid.ParentDetailViewForm.KeyFieldData, DataGrid.GetMultiSelectedKey(), DataGrid.GetMultiSelected("ValueBalance"), DataGrid.GetMultiSelected("aID"), False) Then Exit Sub
                        DataGrid.GetData()
                    Case "Unallocate"
                        If Not TpWinApp.Allocate("S", DataGrid.ParentDetailViewForm.KeyFieldData, DataGrid.GetMultiSelectedKey(), DataGrid.GetMultiSelected("ValueBalance"), DataGrid.GetMultiSelected("aID"), True) Then Exit Sub
                        DataGrid.GetData()
                    Case "AuditTrail"
                        GetAuditTrail(DataGrid)
                End Select

            Case "DTV_Transactions_ByPurchaseLedger"

                Select Case Target

                    Case "Allocate"
                        ' Same allocation call for the purchase ledger, marked "P".
                        If Not TpWinApp.Allocate("P", DataGrid.ParentDetailViewForm.KeyFieldData, DataGrid.GetMultiSelectedKey(), DataGrid.GetMultiSelected("ValueBalance"), DataGrid.GetMultiSelected("aID"), False) Then Exit Sub
                        DataGrid.GetData()
                    Case "Unallocate"
                        If Not TpWinApp.Allocate("P", DataGrid.ParentDetailViewForm.KeyFieldData, DataGrid.GetMultiSelectedKey(), DataGrid.GetMultiSelected("ValueBalance"), DataGrid.GetMultiSelected("aID"), True) Then Exit Sub
                        DataGrid.GetData()
                    Case "Pay"
                        ' Pay passes the selected keys together with their sources and balances.
                        If Not TpWinApp.Pay(DataGrid.GetMultiSelectedKey(), DataGrid.GetMultiSelected("tSource"), DataGrid.GetMultiSelected("ValueBalance")) Then Exit Sub
                        DataGrid.GetData()
                    Case "AuditTrail"
                        GetAuditTrail(DataGrid)
                End Select

            Case "DTV_Transactions_ByCashLedger"

                Select Case Target

                    Case "Reconcile"
                        ' Reconciliation and unreconciliation take every selected key and reload
                        ' the grid on success.
                        If Not TpWinApp.Reconcile(DataGrid.GetMultiSelectedKey()) Then Exit Sub
                        DataGrid.GetData()

                    Case "Unreconcile"
                        If Not TpWinApp.UnReconcile(DataGrid.GetMultiSelectedKey()) Then Exit Sub
                        DataGrid.GetData()

                    Case "AuditTrail"
                        GetAuditTrail(DataGrid)
                End Select

            Case "DTV_Transactions_ByNominalLedger"
                ' The nominal ledger view runs the audit trail for any target.
                GetAuditTrail(DataGrid)

            Case "DTV_Transactions_ByTaxLedger"
                ' The tax ledger view also runs the audit trail for any target.
                GetAuditTrail(DataGrid)

            Case "DTV_PurchaseLedger"

                Dim strTitle As String = DataGrid.GetSelected("Title")

                Select Case Target
                    Case "SendRemittanceAdvice"
                        ' Remittance uses the selected ToPay values alongside the selected keys.
                        If Not TpWinApp.Remittance(DataGrid.GetMultiSelectedKey(), DataGrid.GetMultiSelected("ToPay")) Then Exit Sub
                        DataGrid.GetData()
                    Case "StandardRemittance"
                        TpWinApp.SelectStandardRemittance("P", DataGrid.GetMultiSelectedKey(), strTitle)
                    Case "RecordActions"
                        TpWinApp.NewAction("P", DataGrid.GetSelectedKey(), strTitle)
                    Case "AddDocument"
                        TpWinApp.NewDocument("P", 2, DataGrid.GetSelectedKey())
                End Select

            Case "DTV_CashLedger"

                Dim strTitle As String = DataGrid.GetSelected("Title")

                Select Case Target
                    Case "BankReconciliation"
                        ' InputBox returns an empty string both on Cancel and on an empty entry,
                        ' and either stops the reconciliation.
                        Dim strBalance As String = InputBox("Enter Statement Balance")
                        If strBalance = "" Then Exit Sub
                        ' Hold the balance in a global variable as we can't use Parameter
                        ' due to being used to set the cash ledger to being imported
                        AppVars.GenObj = strBalance

                        ' Launches reconciliation report
                        ThisApp.TestIfFormOpen("CFC_InstantReport", , , False, True)
                        ' The report is requested as "BankRec|" plus the cash ledger key, after
                        ' TestIfFormOpen is called for the instant report form.
                        ThisApp.LoadChildForm("CFC_InstantReport", "BankRec|" + DataGrid.GetSelectedKey())
                    Case "RecordActions"
                        TpWinApp.NewAction("B", DataGrid.GetSelectedKey(), strTitle)
                    Case "AddDocument"
                        TpWinApp.NewDocument("B", 2, DataGrid.GetSelectedKey())
                End Select


            Case "DTV_TaxLedger"
                Select Case Target
                    Case "ProduceVATReturn"
                        ' This DV  doesn't use CFC_VATSummary when running a VAT report
                        ThisApp.LoadChildForm("CFV_Transactions_ByTaxLedger")
                End Select

            Case "DTV_Workflows"
                ' ***************************** Workflows *****************************

                Select Case Target
                    Case "WorkflowDesigner"
                        ' Launches the workflow designer form
                        TpWinApp.WorkflowDesigner(DataGrid.GetSelected("AppObject"), DataGrid.GetSelected("Code"), DataGrid.GetSelected("Name"), DataGrid.GetSelected("WorkflowType"))

                End Select

            Case "DTV_WFOverdue"

                Select Case Target
                    Case "Submit"

                        ' Creates error collection to hold and display errors during postback
                        Dim objErrorCollection As New cslErrorCollection

                        ' The whole DataSet behind the grid is sent. On failure, errors are shown
                        ' only if the collection holds any; otherwise nothing happens.
                        If AppVars.ThisTpApp.UpdateOverdueWorkflows(CType(DataGrid.grdData.DataSource, DataSet), objErrorCollection) Then
                            DataGrid.GetData()
                        ElseIf objErrorCollection.Count > 0 Then
                            ShowError(objErrorCollection)
                        End If
                    Case "UpdateWorkflow"
                        Dim frmUpdateWorkflow As New WinForms.UpdateWorkflow
                        ' The selected key reaches the dialog through its label. The grid reloads
                        ' only on OK, and the dialog is disposed after.
                        frmUpdateWorkflow.lblActualKey.Text = DataGrid.GetSelectedKey()
                        If frmUpdateWorkflow.ShowDialog() = DialogResult.OK Then DataGrid.GetData()
                        frmUpdateWorkflow.Dispose()

                End Select

            Case "DTV_AdHocReports"

                Select Case Target
                    Case "ReportPublish"

                        ' Sets where to publish the report. This has already been handled by using the CFC_ReportPublish
                        ' element within cslScreen ReportWizard function.. however from the v2 code, item 0 was set as a ReportOption
                        ' and this was not captured by the cslScreen code.
                        Dim cslrptoptitem As ReportOptions = Nothing

                        ' The stored Tag is read before AppVars.GenObj is replaced by the grid
                        ' below; after the replacement it can no longer be reached.
                        If AppVars.GenObj.Tag IsNot Nothing Then
                            cslrptoptitem = CType(AppVars.GenObj.Tag, ReportOptions)
                        End If
                        ' Restore, required by wizard

                        AppVars.GenObj = DataGrid

                        ' After a successful wizard run, the reports list is loaded when
                        ' TestIfFormOpen returns True.
                        If TpWinApp.ReportWizard("R", 0, False, 0, False, True, DataGrid, cslrptoptitem) Then
                            If ThisApp.TestIfFormOpen("CFV_Reports", , , True, True) Then
                                ThisApp.LoadChildForm("CFV_Reports")
                            End If
                        End If

                        ' The previous report type decides how the ad-hoc reports form is handled
                        ' afterwards. This runs whether or not the wizard succeeded.
                        Select Case AppVars.PreviousReportType
                            Case AppVars.EReportType.Report
                                ThisApp.TestIfFormOpen("CFV_AdHocReports")
                            Case AppVars.EReportType.Export
                                ThisApp.TestIfFormOpen("CFV_AdHocReports", , , False, True)
                        End Select

                End Select

            Case "DTV_Reports"
                ' ***************************** Reports *****************************
                Select Case Target

                    Case "CreateReport"
                        ' Creates a new report
                        If TpWinApp.ReportWizard("R") Then DataGrid.GetData()

                    ' Design and Run need a non-blank key, which CInt converts. The value of the
                    ' selected row's second column is passed along with it.
                    Case "DesignReport"
                        ' Designs a report
                        If DataGrid.GetSelectedKey() <> "" AndAlso TpWinApp.ReportWizard("R", CInt(DataGrid.GetSelectedKey()), True, DataGrid.GetSelected(1)) Then DataGrid.GetData()

                    Case "RunReport"
                        ' Runs a report
                        If DataGrid.GetSelectedKey() <> "" AndAlso TpWinApp.ReportWizard("R", CInt(DataGrid.GetSelectedKey()), False, DataGrid.GetSelected(1), True) Then DataGrid.GetData()

                    Case "DeleteReport"
                        ' Deletes a report
                        If DataGrid.GetSelectedKey() = "" OrElse Not TpWinApp.ReportDelete(CInt(DataGrid.GetSelectedKey()), DataGrid.GetSelected(1)) Then Exit Sub
                        ' Delete returns here, skipping the report-type handling below. Every
                        ' other target of this view, including an unmatched one, runs that
                        ' handling.
                        DataGrid.GetData()
                        Exit Sub
                End Select

                ' TPPRO-3941 Adjusting Flags to handle the Publish Locations of AdHoc Reports.
                Select Case AppVars.PreviousReportType
                    ' For Report, the report viewer is opened between two TestIfFormOpen calls.
                    ' Export and View only call TestIfFormOpen on the ad-hoc list.
                    Case AppVars.EReportType.Report
                        ThisApp.TestIfFormOpen("CFC_ReportViewer", , , False, True)
                        ThisApp.OpenLinkTarget(CslMenuItemBase.ItemTypes.ContentForm, "CFC_ReportViewer", "R")
                        ThisApp.TestIfFormOpen("CFV_AdHocReports", , , False, True)
                    Case AppVars.EReportType.Export
                        ThisApp.TestIfFormOpen("CFV_AdHocReports", , , False, True)
                    Case AppVars.EReportType.View
                        ThisApp.TestIfFormOpen("CFV_AdHocReports")
                End Select

            Case "DTV_Graphs"
                ' ****************************** Graphs ******************************

                Select Case Target
                    Case "CreateGraph"
                        ' Creates a new graph
                        If TpWinApp.ReportWizard("G") Then DataGrid.GetData()

                    Case "DesignGraph"
                        ' Designs a graph
                        If DataGrid.GetSelectedKey() <> "" AndAlso TpWinApp.ReportWizard("G", CInt(DataGrid.GetSelectedKey()), True, DataGrid.GetSelected(1)) Then DataGrid.GetData()

                    Case "RunGraph"
                        ' Runs a graph
                        If DataGrid.GetSelectedKey() <> "" AndAlso TpWinApp.ReportWizard("G", CInt(DataGrid.GetSelectedKey()), False, DataGrid.GetSelected(1), True) Then DataGrid.GetData()

                    Case "DeleteGraph"
                        ' Deletes a graph
                        If DataGrid.GetSelectedKey() = "" OrElse Not TpWinApp.ReportDelete(CInt(DataGrid.GetSelectedKey()), DataGrid.GetSelected(1)) Then Exit Sub
                        DataGrid.GetData()
                        Exit Sub
                End Select

                ' TPPRO-3941 Adjusting Flags to handle the Publish Locations of AdHoc Reports.
                Select Case AppVars.PreviousReportType
                    Case AppVars.EReportType.Report
                        ThisApp.TestIfFormOpen("CFV_AdHocReports")
                    Case AppVars.EReportType.Export
                        ThisApp.TestIfFormOpen("CFV_AdHocReports", , , False, True)
                End Select

            Case "WorkTypes", "WorkTypes_Deleted", "MyWorkTypes"

                Dim work As New WorkType
                ' The work type code comes from the selected key before the action is chosen.
                work.Code = DataGrid.GetSelectedKey()

                Select Case Target

                    Case "ChangeStatus" ' change primary costing data status

                        ' The view sets the direction: the live list deletes and the deleted list
                        ' restores. ChangeStatus from MyWorkTypes does nothing.
                        Select Case DataViewInst.ID
                            Case "WorkTypes"
                                If Not work.ChangeStatus(Employee.LiveStatusEnum.DELETED) Then Exit Sub
                                DataGrid.GetData()
                            Case "WorkTypes_Deleted"
                                If Not work.ChangeStatus(Employee.LiveStatusEnum.LIVE) Then Exit Sub
                                DataGrid.GetData()
                        End Select

                    Case "AddMyWorkTypes"
                        If Not IsNothing(AppVars.ThisTpApp.CurrentEmployee) Then
                            ' Work type favourites are stored under app object "W".
                            If Not AppVars.ThisTpApp.CurrentEmployee.AddFavouriteByAppObject(work.Code, "W") Then
                                ShowSystemError("", "on_soap_exception_block")
                            Else
                                DataGrid.GetData()
                            End If
                        Else
                            ShowError("You must be set up as an {Emp} to add to Favourites.")
                        End If


                    Case "Remove"

                        If Not IsNothing(AppVars.ThisTpApp.CurrentEmployee) Then
                            If Not AppVars.ThisTpApp.CurrentEmployee.RemoveFavouriteByAppObject(work.Code, "W") Then
                                ShowSystemError("", "on_soap_exception_block")
                            Else
                                DataGrid.GetData()
                            End If
                        Else
                            ShowError("You must be set up as an {Emp} to remove Favourites.")
                        End If

                End Select

            Case "Defaults", "Defaults_Deleted", "MyDefaults"

                Dim CostingObj As New CostDefault()

                CostingObj.Code = DataGrid.GetSelectedKey()

                Select Case Target

                    Case "ChangeStatus" ' change primary costing data status

                        Select Case DataViewInst.ID
                            Case "Defaults"
                                If Not CostingObj.ChangeStatus(Employee.LiveStatusEnum.DELETED) Then Exit Sub
                                DataGrid.GetData()
                            Case "Defaults_Deleted"
                                If Not CostingObj.ChangeStatus(Employee.LiveStatusEnum.LIVE) Then Exit Sub
                                DataGrid.GetData()
                        End Select

                    Case "AddMyDefaults"
                        If Not IsNothing(AppVars.ThisTpApp.CurrentEmployee) Then
                            ' Cost default favourites use app object "X", the same letter used for
                            ' cost specifics.
                            If Not AppVars.ThisTpApp.CurrentEmployee.AddFavouriteByAppObject(CostingObj.Code, "X") Then
                                ShowSystemError("", "on_soap_exception_block")
                            Else
                                DataGrid.GetData()
                            End If
                        Else
                            ShowError("You must be set up as an {Emp} to add to Favourites.")
                        End If


                    Case "Remove"

                        If Not IsNothing(AppVars.ThisTpApp.CurrentEmployee) Then
                            If Not AppVars.ThisTpApp.CurrentEmployee.RemoveFavouriteByAppObject(CostingObj.Code, "X") Then
                                ShowSystemError("", "on_soap_exception_block")
                            Else
                                DataGrid.GetData()
                            End If
                        Else
                            ShowError("You must be set up as an {Emp} to remove Favourites.")
                        End If

                End Select

            Case "CostSpecifics", "MyCostSpecifics"

                Dim CostingObj As New CostSpecific()

                ' Cost specifics take the code from the Code column rather than from the grid key.
                CostingObj.Code = DataGrid.GetSelected("Code")

                Select Case Target


                    Case "AddMyCostSpecifics"
                        If Not IsNothing(AppVars.ThisTpApp.CurrentEmployee) Then
                            If Not AppVars.ThisTpApp.CurrentEmployee.AddFavouriteByAppObject(CostingObj.Code, "X") Then
                                ShowSystemError("", "on_soap_exception_block")
                            Else
                                DataGrid.GetData()
                            End If
                        Else
                            ShowError("You must be set up as an {Emp} to add to Favourites.")
                        End If


                    Case "Remove"

                        If Not IsNothing(AppVars.ThisTpApp.CurrentEmployee) Then
                            If Not AppVars.ThisTpApp.CurrentEmployee.RemoveFavouriteByAppObject(CostingObj.Code, "X") Then
                                ShowSystemError("", "on_soap_exception_block")
                            Else
                                DataGrid.GetData()
                            End If
                        Else
                            ShowError("You must be set up as an {Emp} to remove Favourites.")
                        End If

                End Select

            Case "DTV_ApportionmentLinks"

                Select Case Target

                    Case "AcceptRoundingHit"

                        ' Both the link ID and the Apportionment value must be present; otherwise
                        ' the record ID message is shown.
                        Dim lngApLinkID As Integer = DataGrid.GetSelected("ID")
                        Dim objApportionment As Object = DataGrid.GetSelected("Apportionment")

                        If lngApLinkID > 0 AndAlso objApportionment <> "" Then

                            If Not TpApp.ApportionmentLinkAcceptRoundingHit(lngApLinkID, objApportionment) Then
                                Exit Sub
                            End If

                            'reload grid
                            DataGrid.GetData()

                        Else
                            ShowError("Unable to determine record ID")
                        End If

                End Select

            Case "Dep", "Dep_Deleted"


                Dim dep As New Department()
                dep.DepCode = DataGrid.GetSelectedKey()
                ' Department actions need a selected code.
                If dep.DepCode = "" Then Exit Sub

                Select Case Target
                    Case "ChangeStatus" ' change primary costing data status

                        Select Case DataViewInst.ID

                            Case "Dep"
                                ' A department that still has live employees assigned cannot be
                                ' deleted.
                                If TpApp.EmployeeDepartmentExists(dep.DepCode) Then
                                    ShowError("There are live employees assigned to this " + fenmeVex.cslAppVars.ThisApp.TranslateText("{Dep}") + ", so cannot be deleted.")
                                    Exit Sub
                                End If

                                If Not dep.ChangeStatus(Employee.LiveStatusEnum.DELETED) Then Exit Sub
                                DataGrid.GetData()

                            Case "Dep_Deleted"
                                If Not dep.ChangeStatus(Employee.LiveStatusEnum.LIVE) Then Exit Sub
                                DataGrid.GetData()

                        End Select
                End Select

            Case "DTV_WelnetixImport"

                Select Case Target

                    Case "WelnetixImport"

                        ' Runs the import through TpWinApp, then reloads the grid to show the
                        ' imported rows.
                        TpWinApp.ImportWelnetixData()
                        DataGrid.GetData()

                    Case "Resolve"

                        ' The selected rows' data is passed to the resolver form through
                        ' OpenLinkTarget, after TestIfFormOpen is called for that form.
                        Dim selectedRows = DataGrid.GetMultiSelectedRowData()

                        ThisApp.TestIfFormOpen("CFC_WelnetixImportResolver", , , False, True)
                        ThisApp.OpenLinkTarget(CslMenuItemBase.ItemTypes.ContentForm, "CFC_WelnetixImportResolver", "", "", "", "", selectedRows)
                End Select

        End Select



    End Sub

End Class
