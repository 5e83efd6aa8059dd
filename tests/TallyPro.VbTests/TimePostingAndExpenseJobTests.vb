Imports briteZo
Imports briteZo.talvilixUserControls
Imports TallyPro.VbTests.TimeJobTests
Imports Xunit

''' <summary>
''' Time, expenses and scheduling: ad hoc postings, the stopwatch, write-offs,
''' negations, expense claims, imports and the timesheet's day view and start date, behind the
''' licence check, from the "Time and expenses" group.
''' </summary>
Public Class TimePostingAndExpenseJobTests
    ''' <summary>
    ''' Ad hoc time postings: typed into the grid, moved to review, rejected back with a reason,
    ''' reviewed again and submitted as live postings, which "Past postings" lists by the
    ''' Transactions panel's dates and source.
    ''' </summary>
    <Fact>
    Public Sub AdhocPostingsReviewRejectSubmitAndPastPostingsPanel()
        Using s As New TpWinSession()
            Arrange(s)
            Dim d As New Dialogs()
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Time and expenses", "Ad hoc postings TS")
            ' Ad hoc time goes before the weekly timesheet's start (8 Jan); the value is in hours.
            AddRow(grid, New Date(2024, 1, 3), 2.5D, "Board minutes")
            AddRow(grid, New Date(2024, 1, 4), 1.25D, "Call")
            d.Run(Sub() grid.ProcessToolbarClick("Post_Review", ""))
            Dim review As talvilixDataGrid = OpenGrid(s, "Adhoc_TS_Review")
            Assert.Equal(2, review.RowCount)

            ' Rejected with a reason: the postings stay unposted and come back to the ad hoc grid.
            Reject(d, review, "Wrong job")
            Assert.Contains("has been notified that their Postings have been rejected", d.Messages.Last())
            grid = MainWindowTests.OpenFromNavigation(s.Main, "Time and expenses", "Ad hoc postings TS")
            Assert.Equal(2, grid.RowCount)

            ' Reviewed again and submitted: live postings priced at the employee's rate.
            d.Run(Sub() grid.ProcessToolbarClick("Post_Review", ""))
            review = OpenGrid(s, "Adhoc_TS_Review")
            d.Reply(DialogResult.Yes).Run(Sub() review.ProcessToolbarClick("Post_Submit", ""))
            Assert.Equal(3.75D, CDec(s.Scalar("SELECT SUM(tValue5) FROM TransactionsLive WHERE tSource = 'TS' AND tEmployee = 1 AND tMainCode = 'C001'")))
            Assert.Equal(375D, CDec(s.Scalar("SELECT SUM(tValue1) FROM TransactionsLive WHERE tSource = 'TS'")))
            Assert.Equal(0L, CLng(s.Scalar("SELECT COUNT(*) FROM TransactionsTemp")))

            ' Past postings, filtered by the Transactions panel's dates and source.
            grid = MainWindowTests.OpenFromNavigation(s.Main, "Time and expenses", "Past postings")
            Dim panel As Control = grid.Controls.Find("dteFrom", True).Single().Parent.Parent
            Assert.IsType(Of TallyProWin.UserControls.GridPanels.Transactions)(panel)
            CType(panel.Controls.Find("dteFrom", True)(0), Object).Value = New Date(2024, 1, 1)
            CType(panel.Controls.Find("dteTo", True)(0), Object).Value = New Date(2024, 1, 31)
            Dim source As Object = panel.Controls.Find("ddlSource", True)(0)
            source.Value = "'TS'"
            Go(panel)
            Assert.Equal(2, grid.RowCount)
            source.Value = "'WO','CW'"
            Go(panel)
            Assert.Equal(0, grid.RowCount)
        End Using
    End Sub

    ''' <summary>
    ''' The stopwatch: started, its start moved back 90 minutes, stopped (hours worked out from the
    ''' times) and posted to this week's timesheet on today's day.
    ''' </summary>
    <Fact>
    Public Sub StopwatchStartStopAndPostToTimesheet()
        Using s As New TpWinSession()
            Arrange(s)
            ' Last timesheet a week ago: the timesheet week (from Monday) is this week.
            s.Execute("UPDATE Employees SET LastTimeSheet = '" & Today.AddDays(-7).ToString("yyyy-MM-dd") & "' WHERE csl_Company = 1 AND Number = 1")
            TallyProCommon.Classes.AppVars.ThisTpApp.CurrentEmployee.GetData()
            Dim d As New Dialogs()
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Time and expenses", "Stopwatch")
            d.Run(Sub() grid.ProcessToolbarClick("StartNew", ""))
            Dim monday As Date = Today.AddDays(-((Today.DayOfWeek + 6) Mod 7))
            Dim firstDay As Integer = Globalization.CultureInfo.CurrentCulture.DateTimeFormat.FirstDayOfWeek
            If Today.AddDays(-((Today.DayOfWeek - firstDay + 7) Mod 7)) <> monday.AddDays(-((monday.DayOfWeek - firstDay + 7) Mod 7)) Then
                ' A Sunday where weeks begin on Sunday: the timesheet week is not this week.
                Assert.Equal("Stopwatch entries can only be posted while your timesheet is on the current week.", d.Messages.Single())
                Return
            End If
            Assert.Equal(1, grid.RowCount)
            grid.UpdateCellValue(0, "MainCode", "C001")
            grid.UpdateCellValue(0, "WorkType", "ADV")
            grid.UpdateCellValue(0, "StartTime", CDate(grid.GetCellValue(0, "StartTime")).AddMinutes(-90))
            d.Run(Sub() grid.ProcessToolbarClick("Stop", ""))
            Dim hours As Decimal = CDec(s.Scalar("SELECT Hours FROM Stopwatch WHERE csl_Company = 1 AND Employee = 1 AND EndTime IS NOT NULL"))
            Assert.InRange(hours, 1.5D, 1.52D)

            d.Run(Sub() grid.ProcessToolbarClick("PostToTs", ""))
            Assert.Empty(d.Messages)
            Assert.Equal(0, grid.RowCount)
            Assert.Equal(hours, CDec(s.Scalar("SELECT Hours" & ((Today.DayOfWeek + 6) Mod 7 + 1) & " FROM TransactionsWeekly WHERE Employee = 1 AND MainCode = 'C001' AND WorkType = 'ADV'")))
        End Using
    End Sub

    ''' <summary>Write-offs, posted by the user: typed in, reviewed and submitted as negative charges on the client.</summary>
    <Fact>
    Public Sub WriteOffsReviewedAndSubmitted()
        Using s As New TpWinSession()
            Arrange(s)
            Dim d As New Dialogs()
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Time and expenses", "Ad hoc postings WO")
            AddRow(grid, New Date(2024, 1, 10), 80D, "Goodwill")
            d.Run(Sub() grid.ProcessToolbarClick("Post_Review", ""))
            Dim review As talvilixDataGrid = OpenGrid(s, "Adhoc_WO_Review")
            Assert.Equal(1, review.RowCount)
            d.Reply(DialogResult.Yes).Run(Sub() review.ProcessToolbarClick("Post_Submit", ""))
            Assert.Equal(-80D, CDec(s.Scalar("SELECT tValue1 FROM TransactionsLive WHERE tSource = 'WO' AND tMainCode = 'C001' AND tUser = 1")))
            Assert.Equal(0L, CLng(s.Scalar("SELECT COUNT(*) FROM TransactionsTemp")))
        End Using
    End Sub

    ''' <summary>
    ''' Ad hoc expenses (EX): one item at 120.00 with 20.00 VAT typed in (the claim amount is worked out as 120.00 and
    ''' the value as 100.00), saved, reopened as typed, reviewed and submitted as a live posting of 100.00 net cost and 20.00 VAT.
    ''' </summary>
    <Fact>
    Public Sub AdhocExpensesReviewedAndSubmitted()
        Using s As New TpWinSession()
            Arrange(s)
            Dim d As New Dialogs()
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Time and expenses", "Ad hoc postings EX")
            AddRow(grid, New Date(2024, 1, 10), 0D, "Hotel")
            For Each typed In {("Category", CObj("1")), ("Hours", CObj(1D)), ("tItemPrice", CObj(120D)), ("tVATAmount", CObj(20D))}
                grid.grdData.ActiveCell = grid.grdData.Rows(0).Cells(typed.Item1)
                grid.grdData.ActiveCell.Value = typed.Item2
            Next
            Assert.Equal({"120", "100"}, {grid.GetCellValue(0, "tCostPrice"), grid.GetCellValue(0, "tValue")})
            ' Saved as the screen closes and opened again from its link: the claim amount keeps its VAT; saved again, the VAT is taken off once.
            For closing As Integer = 1 To 2
                d.Run(Sub() grid.ParentForm.Close())
                grid = MainWindowTests.OpenFromNavigation(s.Main, "Time and expenses", "Ad hoc postings EX")
                Assert.Equal({120D, 100D}, {CDec(grid.GetCellValue(0, "tCostPrice")), CDec(grid.GetCellValue(0, "tValue"))})
            Next
            Assert.Equal(1L, CLng(s.Scalar("SELECT COUNT(*) FROM TransactionsTemp WHERE tValue = 100 AND tVATAmount = 20 AND tCostPrice = 100")))
            d.Run(Sub() grid.ProcessToolbarClick("Post_Review", ""))
            Dim review As talvilixDataGrid = OpenGrid(s, "Adhoc_EX_Review")
            Assert.Equal(1, review.RowCount)
            d.Reply(DialogResult.Yes).Run(Sub() review.ProcessToolbarClick("Post_Submit", ""))
            Assert.Equal("The postings have been submitted.", d.Messages.Last())
            Assert.Equal(100D, CDec(s.Scalar("SELECT tValue1 FROM TransactionsLive WHERE tSource = 'EX' AND tEmployee = 1 AND tMainCode = 'C001' AND tValue2 = 20 AND tCostPrice = 100 AND tValue5 = 1")))
            Assert.Equal(0L, CLng(s.Scalar("SELECT COUNT(*) FROM TransactionsTemp")))
        End Using
    End Sub

    ''' <summary>
    ''' A mileage claim (category 2) takes no VAT: 0.40 typed into its VAT cell is refused with the code's message and cleared.
    ''' </summary>
    <Fact>
    Public Sub AdhocMileageClaimRefusesVat()
        Using s As New TpWinSession()
            Arrange(s)
            Dim d As New Dialogs()
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Time and expenses", "Ad hoc postings EX")
            AddRow(grid, New Date(2024, 1, 10), 0D, "Client visit")
            For Each typed In {("Category", CObj("2")), ("Hours", CObj(100D)), ("tVATAmount", CObj(0.4D))}
                grid.grdData.ActiveCell = grid.grdData.Rows(0).Cells(typed.Item1)
                d.Run(Sub() grid.grdData.ActiveCell.Value = typed.Item2)
            Next
            Assert.Equal("For Mileage claims no VAT amount is applicable.", d.Messages.Last())
            Assert.Equal(0D, CDec(grid.GetCellValue(0, "tVATAmount")))
        End Using
    End Sub

    ''' <summary>
    ''' A past posting negated from "Past postings": the period picked in NegateTransaction, the
    ''' negating journal entry made and the journal opened with it.
    ''' </summary>
    <Fact>
    Public Sub NegateTransactionOpensAJournal()
        Using s As New TpWinSession()
            Arrange(s)
            s.Execute("INSERT INTO TransactionsLive (csl_Company, tID, tSource, tMainCode, tText2, tText3, tDate, tValue5, tValue1, tEmployee, tYear, tPeriod, tConsolidation, tMemo) VALUES (1, 7, 'TS', 'C001', 'SA', 'ADV', '2026-01-10', 2, 200, 1, 1, 1, 0, 'Advice')")
            Dim d As New Dialogs()
            Dim grid As talvilixDataGrid = ShowingAll(s, "Past postings")
            grid.grdData.Rows(0).Selected = True
            Dim periods As Integer
            d.Answer(Of TallyProWin.WinForms.NegateTransaction)(Sub(f)
                                                                    periods = CType(f.Controls.Find("ddlPeriod", True)(0), Object).Items.Count
                                                                    CType(f.Controls.Find("btnAccept", True)(0), Object).PerformClick()
                                                                End Sub)
            d.Reply(DialogResult.Yes).Run(Sub() grid.ProcessToolbarClick("NegateTransaction", ""))
            ' The open periods from the posting's (January) to the current one (January).
            Assert.Equal(1, periods)
            Assert.Equal(-200D, CDec(s.Scalar("SELECT Charge FROM TransactionsJournal WHERE JournalID = 7 AND Hours = -2 AND Period = 1 AND UserPosting = '1'")))
            Dim journal As talvilixDataGrid = OpenGrid(s, "Adhoc_JR")
            Assert.Equal(1, journal.RowCount)
            ' A line the user adds to the journal is deleted again once the question is answered Yes.
            AddRow(journal, New Date(2026, 1, 10), 1D, "Extra")
            journal.grdData.ActiveRow = journal.grdData.Rows(1)
            d.Reply(DialogResult.Yes).Run(Sub() journal.ProcessToolbarClick("talvilix_Delete", ""))
            Assert.Equal(1, journal.RowCount)
        End Using
    End Sub

    ''' <summary>
    ''' A negation journal reviewed ("Post_Review" on the journal) and submitted ("Post_Submit" on the review, which
    ''' lists each negated posting with its journal's rows): the negating posting is made with the posting's work type
    ''' (tText3; tText2 holds the employee's initials) and the journal emptied.
    ''' </summary>
    <Fact>
    Public Sub NegationJournalIsReviewedAndSubmitted()
        Using s As New TpWinSession()
            Arrange(s)
            s.Execute("INSERT INTO TransactionsLive (csl_Company, tID, tSource, tMainCode, tText2, tText3, tDate, tValue5, tValue1, tEmployee, tYear, tPeriod, tConsolidation, tMemo) VALUES (1, 7, 'TS', 'C001', 'SA', 'ADV', '2024-01-05', 2, 200, 1, 1, 1, 0, 'Advice')")
            Dim d As New Dialogs()
            Dim grid As talvilixDataGrid = ShowingAll(s, "Past postings")
            Assert.Equal("ADV", grid.GetCellValue(0, "WorkType"))
            grid.grdData.Rows(0).Selected = True
            d.Answer(Of TallyProWin.WinForms.NegateTransaction)(Sub(f) CType(f.Controls.Find("btnAccept", True)(0), Object).PerformClick())
            d.Reply(DialogResult.Yes, DialogResult.Yes).Run(Sub() grid.ProcessToolbarClick("NegateTransaction", ""))
            d.Messages.Clear()
            d.Run(Sub() OpenGrid(s, "Adhoc_JR").ProcessToolbarClick("Post_Review", ""))
            Dim review As talvilixDataGrid = OpenGrid(s, "Adhoc_JR_Review")
            Assert.Equal(1, review.RowCount)
            d.Reply(DialogResult.Yes).Run(Sub() review.ProcessToolbarClick("Post_Submit", ""))
            Assert.Equal(-200D, CDec(s.Scalar("SELECT SUM(tValue1) FROM TransactionsLive WHERE tID <> 7 AND tMainCode = 'C001' AND tValue5 = -2")))
            Assert.Equal("ADV", s.Scalar("SELECT tText3 FROM TransactionsLive WHERE tID <> 7 AND tValue5 = -2"))
            Assert.Equal(0L, CLng(s.Scalar("SELECT COUNT(*) FROM TransactionsJournal")))
        End Using
    End Sub

    ''' <summary>
    ''' An approved expense claim (120.00 with 20.00 VAT) split from "Past expenses": 48.00 with 8.00 VAT
    ''' typed in SplitExpense becomes a new entry and the rest stays on the claim; the new entry
    ''' cannot be split again.
    ''' </summary>
    <Fact>
    Public Sub SplitExpenseSplitsAnApprovedClaim()
        Using s As New TpWinSession()
            Arrange(s)
            s.Execute("INSERT INTO TransactionsLive (csl_Company, tID, tSource, tMainCode, tDate, tValue1, tVAT, tEmployee, tYear, tPeriod, tConsolidation, tMemo, EntryID) VALUES (1, 3, 'EC', 'C001', '2026-01-10', 120, 20, 1, 1, 1, 0, 'Hotel', 5)")
            s.Execute("INSERT INTO TransactionsStatusChangeLog (csl_Company, EntryID, StatusID, UserNumber) VALUES (1, 5, 4, 1)")
            Dim d As New Dialogs()
            Dim grid As talvilixDataGrid = ShowingAll(s, "Past expenses")
            grid.grdData.ActiveRow = grid.grdData.Rows(0)
            d.Answer(Of TallyProWin.WinForms.SplitExpense)(Sub(f)
                                                               CType(f.Controls.Find("numGrossAmount2", True)(0), Object).Value = 48D
                                                               CType(f.Controls.Find("numVAT2", True)(0), Object).Value = 8D
                                                               CType(f.Controls.Find("btnAccept", True)(0), Object).PerformClick()
                                                           End Sub)
            d.Reply(DialogResult.Yes).Run(Sub() grid.ProcessToolbarClick("SplitExpense", ""))
            Assert.Equal("Entry: 5 successfully split.", d.Messages.Last())
            Assert.Equal(1L, CLng(s.Scalar("SELECT COUNT(*) FROM TransactionsLive WHERE EntryID = 5 AND tValue1 = 72 AND tVAT = 12")))
            Assert.Equal(1L, CLng(s.Scalar("SELECT COUNT(*) FROM TransactionsLive WHERE EntryID = 6 AND ParentEntryID = 5 AND tValue1 = 48 AND tVAT = 8")))

            grid.grdData.ActiveRow = grid.grdData.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow)().Single(Function(r) CInt(r.Cells("EntryID").Value) = 6)
            d.Run(Sub() grid.ProcessToolbarClick("SplitExpense", ""))
            Assert.StartsWith("This entry is the result of a previous split or reversal", d.Messages.Last())
        End Using
    End Sub

    ''' <summary>
    ''' Past expenses: the grid offers no Add new (expenses are entered as ad hoc postings
    ''' and claims) and no second Delete (its own toolbar's deletes the posting); Details opens the
    ''' selected claim, its job and sub code as lists; an edit saved from its toolbar is written to the posting.
    ''' </summary>
    <Fact>
    Public Sub PastExpenseOpensFromDetails()
        Using s As New TpWinSession()
            Arrange(s)
            s.Execute("INSERT INTO CostLedger (csl_Company, Code, SalesCode, Status, Title) VALUES (1, 'J001', 'C001', 0, 'Audit 2024')")
            s.Execute("INSERT INTO TransactionsLive (csl_Company, tID, tSource, tMainCode, tDate, tValue1, tVAT, tEmployee, tYear, tPeriod, tConsolidation, tMemo, EntryID) VALUES (1, 3, 'EC', 'J001', '2026-01-10', 120, 20, 1, 1, 1, 0, 'Hotel', 5)")
            s.Execute("INSERT INTO TransactionsStatusChangeLog (csl_Company, EntryID, StatusID, UserNumber) VALUES (1, 5, 4, 1)")
            Dim grid As talvilixDataGrid = ShowingAll(s, "Past expenses")
            Dim tools As ToolStrip = CType(s.Main.Controls.Find("talvilix_DetailGrid", True).Single(), ToolStrip)
            Assert.False(tools.Items("tlb_talvilix_AddNew").Available OrElse tools.Items("tlb_talvilix_Delete").Available)
            grid.grdData.ActiveRow = grid.grdData.Rows(0)
            grid.grdData.ActiveRow.Selected = True
            Dim d As New Dialogs()
            d.Run(Sub() GridToolbarJobTests.ClickTool(s.Main, "talvilix_DetailGrid", "talvilix_ViewDetails"))
            Dim form As fenmeVex.talvilixDataForm = CType(s.Main.ActiveMdiChild, briteZo.briteZoForms.talvilixDetailViewForm).DataEntryInst.DataFormInst
            Assert.Equal({"Hotel", "J001", "120", "Recorded"}, {form.GetControl("tMemo").Value, form.GetControl("tMainCode").Value, CDec(form.GetControl("GrossAmount").Value).ToString("0"), form.GetControl("StatusDesc").Value})
            Assert.IsAssignableFrom(Of talvilixComboBox)(form.GetControl("tSubCode").Control)

            ' Saved from the detail form's toolbar, the edit is written to the posting.
            Dim detail = CType(s.Main.ActiveMdiChild, briteZo.briteZoForms.talvilixDetailViewForm)
            MasterDataJobTests.SetText(detail, "tMemo", "Hotel and meals")
            CType(form.GetControl("tValue1").Control, talvilixNumericalInput).Text = "100"
            Assert.Empty(MasterDataJobTests.Save(detail, d))
            Assert.Equal({"Hotel and meals", "100"}, {CStr(s.Scalar("SELECT tMemo FROM TransactionsLive WHERE tID = 3")), CDec(s.Scalar("SELECT tValue1 FROM TransactionsLive WHERE tID = 3")).ToString("0")})
        End Using
    End Sub

    ''' <summary>
    ''' Past expenses: a processed claim reversed with Reverse expense, answered Yes (replace it),
    ''' gets a reversing entry and a duplicate, and OK opens the duplicate in its detail form.
    ''' </summary>
    <Fact>
    Public Sub ReverseExpenseOpensTheDuplicate()
        Using s As New TpWinSession()
            Arrange(s)
            s.Execute("INSERT INTO CostLedger (csl_Company, Code, SalesCode, Status, Title) VALUES (1, 'J001', 'C001', 0, 'Audit 2024')")
            s.Execute("INSERT INTO TransactionsLive (csl_Company, tID, tSource, tMainCode, tDate, tValue1, tVAT, tEmployee, tYear, tPeriod, tConsolidation, tMemo, EntryID) VALUES (1, 3, 'EC', 'J001', '2026-01-10', 100, 20, 1, 1, 1, 0, 'Hotel', 5)")
            s.Execute("INSERT INTO TransactionsStatusChangeLog (csl_Company, EntryID, StatusID, UserNumber) VALUES (1, 5, 5, 1)")
            Dim grid As talvilixDataGrid = ShowingAll(s, "Past expenses")
            grid.grdData.ActiveRow = grid.grdData.Rows(0)
            grid.grdData.ActiveRow.Selected = True
            Dim d As New Dialogs()
            d.Reply(DialogResult.Yes, DialogResult.OK).Run(Sub() GridToolbarJobTests.ClickTool(s.Main, "TLB_ExpPast", "ReverseExpense"))
            Assert.Equal({"This entry will be reversed. Do you want to replace it with a new row?", "Entry: 5 successfully reversed. Click OK to open the new duplicate entry."}, d.Messages)
            Dim form As fenmeVex.talvilixDataForm = CType(s.Main.ActiveMdiChild, briteZo.briteZoForms.talvilixDetailViewForm).DataEntryInst.DataFormInst
            Assert.Equal({"Hotel", "100", "Recorded", "20"}, {form.GetControl("tMemo").Value, CDec(form.GetControl("GrossAmount").Value).ToString("0"), form.GetControl("StatusDesc").Value, CDec(s.Scalar("SELECT tVAT FROM TransactionsLive WHERE ParentEntryID = 5 AND tID = " & form.KeyFieldData)).ToString("0")})
        End Using
    End Sub

    ''' <summary>
    ''' Expense claims: a claim on hold approved from "Past expenses", processed from "Process expense
    ''' claims" (status processed, an export, the report mailed with its three files), and the report
    ''' sent again from "Previous expense claim exports".
    ''' </summary>
    <Fact>
    Public Sub ExpenseClaimsApprovedProcessedAndReported()
        Using s As New TpWinSession()
            Arrange(s)
            Dim started As Date = Now.AddSeconds(-1)
            s.Execute("UPDATE Employees SET PayrollNumber = 'P100' WHERE csl_Company = 1 AND Number = 1")
            s.Execute("INSERT INTO TransactionsLive (csl_Company, tID, tSource, tMainCode, tDate, tValue1, tVAT, tEmployee, tYear, tPeriod, tConsolidation, tMemo, EntryID) VALUES (1, 3, 'EC', 'C001', '2026-01-10', 120, 20, 1, 1, 1, 0, 'Hotel', 5)")
            s.Execute("INSERT INTO TransactionsStatusChangeLog (csl_Company, EntryID, StatusID, UserNumber) VALUES (1, 5, 7, 1)")
            Dim d As New Dialogs()
            Dim grid As talvilixDataGrid = ShowingAll(s, "Past expenses")
            grid.grdData.ActiveRow = grid.grdData.Rows(0)
            d.Reply(DialogResult.Yes).Run(Sub() grid.ProcessToolbarClick("MarkAsApproved", ""))
            Assert.Equal(4L, CLng(s.Scalar("SELECT StatusID FROM TransStatuses_V WHERE EntryID = 5")))

            grid = MainWindowTests.OpenFromNavigation(s.Main, "Time and expenses", "Process expense claims")
            Assert.Equal(1, grid.RowCount)
            ' A second employee's approved claim, last in payroll order, goes into the same export.
            s.Execute("UPDATE Employees SET EMail = 'sysadmin@example.com' WHERE csl_Company = 1 AND Number = 1")
            s.Execute("INSERT INTO Employees (csl_Company, Number, FirstName, LastName, PayrollNumber, EMail, Status) VALUES (1, 2, 'Ann', 'Lee', 'P200', 'ann@example.com', 0)")
            s.Execute("INSERT INTO TransactionsLive (csl_Company, tID, tSource, tMainCode, tDate, tValue1, tVAT, tEmployee, tYear, tPeriod, tConsolidation, tMemo, EntryID) VALUES (1, 4, 'EC', 'C001', '2026-01-12', 30, 5, 2, 1, 1, 0, 'Train', 6)")
            s.Execute("INSERT INTO TransactionsStatusChangeLog (csl_Company, EntryID, StatusID, UserNumber) VALUES (1, 6, 4, 1)")
            d.Reply(DialogResult.Yes).Run(Sub() grid.ProcessToolbarClick("ProcessExpenseClaims", ""))
            Assert.Equal("Data successfully processed, exported, and files emailed to recipients.", d.Messages.Last())
            Assert.Equal(5L, CLng(s.Scalar("SELECT StatusID FROM TransStatuses_V WHERE EntryID = 5")))
            Assert.Equal(0, grid.RowCount)
            Assert.Contains(IO.Directory.GetFiles("/tmp/TallyPro/Mail").Where(Function(f) IO.File.GetLastWriteTime(f) >= started), Function(f) IO.File.ReadAllText(f).Contains("_PAY_V1.csv"))
            ' Each employee is mailed a summary of their own claims only.
            Dim summaries As String() = IO.Directory.GetFiles("/tmp/TallyPro/Mail").Where(Function(f) IO.File.GetLastWriteTime(f) >= started).Select(Function(f) IO.File.ReadAllText(f)).Where(Function(m) m.Contains("Subject: Expense Claims") AndAlso m.Contains("@example.com")) _
                .Select(Function(m) m.Substring(0, m.IndexOf(vbCrLf & vbCrLf)) & Text.Encoding.UTF8.GetString(Convert.FromBase64String(m.Substring(m.IndexOf(vbCrLf & vbCrLf))))).ToArray()
            Assert.Single(summaries.Where(Function(m) m.Contains("To: sysadmin@example.com") AndAlso m.Contains("ID 5 ") AndAlso Not m.Contains("ID 6 ")))
            Assert.Single(summaries.Where(Function(m) m.Contains("To: ann@example.com") AndAlso m.Contains("ID 6 ") AndAlso Not m.Contains("ID 5 ")))

            grid = MainWindowTests.OpenFromNavigation(s.Main, "Time and expenses", "Previous expense claim exports")
            grid.grdData.ActiveRow = grid.grdData.Rows(0)
            d.Reply(DialogResult.No).Run(Sub() grid.ProcessToolbarClick("ReExportExpenseClaim", ""))
            Assert.Equal("Data successfully exported, and files emailed to recipients.", d.Messages.Last())
        End Using
    End Sub

    ''' <summary>
    ''' APExpenseClaims: two claims typed one after the other into the grid's new-row lines (client and job
    ''' picked by the titles their cells show) and saved with the Save tool as expense claim postings on the
    ''' job's code (source and type kept in the memo); read back when the screen opens again and moved to review.
    ''' </summary>
    <Fact>
    Public Sub APExpenseClaimsSavedAndMovedToReview()
        ' The form writes the date as a long date; a UK user's (the stand-in database reads "09 January 2024").
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.GetCultureInfo("en-GB")
        Try
            Using s As New TpWinSession()
                Arrange(s)
                s.Execute("INSERT INTO CostLedger (csl_Company, Code, SalesCode, Status, Title) VALUES (1, 'K100-YE', 'C001', 0, 'Kestrel year end')")
                s.Execute("INSERT INTO WorkTypes (csl_Company, Code, Description, Chargeable, Status, Band) VALUES (1, 'ENC', 'Expenses', 1, 0, 1)")
                Dim d As New Dialogs()
                Dim grid As Infragistics.Win.UltraWinGrid.UltraGrid = OpenClaims(s)
                Assert.Equal(0, grid.Rows.Count)
                TypeClaim(grid, 0, "2024-01-09", "Acme Ltd", "Kestrel year end", "ENC", "P", "TR", "Taxi", "12.50")
                TypeClaim(grid, 1, "2024-01-10", "Acme Ltd", "Kestrel year end", "ENC", "P", "TR", "Train", "30")
                Assert.Equal({"Expense details saved"}, d.Run(Sub() GridToolbarJobTests.ClickTool(s.Main, "APExpenseClaims", "csl_SaveGrid")))
                Assert.Equal(2L, CLng(s.Scalar("SELECT COUNT(*) FROM TransactionsTemp WHERE Source = 'EC' AND EmployeeOrUser = 1 AND MainCode = 'K100-YE' AND WorkType = 'ENC' AND (Memo = 'P - TR - Taxi' AND tValue = 12.5 AND tDate = '2024-01-09 00:00:00' OR Memo = 'P - TR - Train' AND tValue = 30)")))

                grid.FindForm().Close()
                grid = OpenClaims(s)
                Assert.Equal({"Kestrel year end Taxi 12.5", "Kestrel year end Train 30"}, grid.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow)().Select(Function(r) r.Cells("Job").Text & " " & r.Cells("Memo").Text & " " & r.Cells("Amount").Text))
                d.Run(Sub() GridToolbarJobTests.ClickTool(s.Main, "APExpenseClaims", "Post_Review"))
                Assert.Equal(2, OpenGrid(s, "Adhoc_EC_Review").RowCount)
                ' A job that is in no list does not stand in its cell, and the claim check refuses the save.
                TypeClaim(OpenClaims(s), 2, "2024-01-11", "Acme Ltd", "Nowhere", "ENC", "P", "TR", "Bus", "5")
                Assert.Equal("Invalid data in row 3, column: Job", d.Run(Sub() GridToolbarJobTests.ClickTool(s.Main, "APExpenseClaims", "csl_SaveGrid")).Last())
                Assert.Equal(0L, CLng(s.Scalar("SELECT COUNT(*) FROM TransactionsTemp WHERE MainCode = 'Nowhere'")))
            End Using
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    ''' <summary>
    ''' APExpenseClaimExport: January's claims of all employees listed with their nominal codes,
    ''' departments and tax codes, then exported to the supplier CSV file.
    ''' </summary>
    <Fact>
    Public Sub APExpenseClaimExportWritesTheSupplierFile()
        Using s As New TpWinSession()
            Arrange(s)
            s.Execute("INSERT INTO CostLedger (csl_Company, Code, SalesCode, Status, Title, Department) VALUES (1, 'J001', 'C001', 0, 'Audit 2024', 'AUD')")
            s.Execute("UPDATE Employees SET Department = 'TAX', Text1 = 'SUP01' WHERE csl_Company = 1 AND Number = 1")
            s.Execute("INSERT INTO TaxLedger (csl_Company, Code, Title, Rate) VALUES (1, 'T1', 'Standard', 20)")
            s.Execute("INSERT INTO TransactionsLive (csl_Company, tID, tSource, tLedger, tMainCode, tSubCode, tDate, tValue2, tEmployee, tConsolidation, tMemo) VALUES (1, 1, 'EC', 'C', 'J001', 'ENC', '2024-01-09', 120, 1, 0, 'P - ST - Paper')")
            s.Execute("INSERT INTO TransactionsLive (csl_Company, tID, tSource, tLedger, tMainCode, tSubCode, tDate, tValue2, tEmployee, tConsolidation, tMemo) VALUES (1, 2, 'EC', 'C', 'J001', 'EXP', '2024-01-10', 30, 1, 0, 'B - PO - Stamps')")
            s.Execute("INSERT INTO TransactionsLive (csl_Company, tID, tSource, tLedger, tMainCode, tSubCode, tDate, tValue2, tEmployee, tConsolidation, tMemo) VALUES (1, 3, 'EC', 'C', 'J001', 'EXP', '2024-01-12', 5, 1, 0, 'B - PO - 2"" labels')")
            Dim d As New Dialogs()
            MainWindowTests.OpenLink(s.Main, "Time and expenses", "Expense claim export")
            Dim form As Form = s.Main.MdiChildren.Single(Function(f) TypeOf f Is TallyProWin.WinForms.APExpenseClaimExport)
            CType(form.Controls.Find("chkAllEmployees", True)(0), Object).Checked = True
            Dim rate As Object = form.Controls.Find("ddlTaxRate", True)(0)
            rate.SelectedIndex = 0
            CType(form.Controls.Find("dtpFrom", True)(0), Object).Value = New Date(2024, 1, 1)
            CType(form.Controls.Find("dtpTo", True)(0), Object).Value = New Date(2024, 1, 31)
            d.Run(Sub() CType(form.Controls.Find("btnOk", True)(0), Object).PerformClick())
            Assert.Empty(d.Messages)
            Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), "claims_" & Guid.NewGuid().ToString("N") & ".csv")
            ' Mono's save dialog: the file name typed and "Save" pressed.
            Dim watch As New Timer With {.Interval = 100}
            AddHandler watch.Tick, Sub()
                                       Dim box As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().FullName.Contains("DialogForm"))
                                       If box Is Nothing Then Return
                                       watch.Stop()
                                       BriteZoScreenTests.AllControls(box).OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.Text = "").Text = file
                                       BriteZoScreenTests.AllControls(box).OfType(Of Button)().Single(Function(b) b.Text = "Save").PerformClick()
                                   End Sub
            watch.Start()
            GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form.Controls.Find("btnExport", True)(0), {EventArgs.Empty})
            watch.Dispose()
            Dim lines As String() = IO.File.ReadAllLines(file)
            IO.File.Delete(file)
            ' Personal stationery under ENC: the employee's supplier code and department, nominal 7410, 20% tax taken out.
            Assert.Equal("""PI"",""SUP01"",""7410"",""TAX"",""09/01/2024"",""EXP_2024_0131"",""TP_Expenses_Paper"",100.00,""T2"",20.00,1,"""",""Tally""", lines(0))
            ' Card postage: the card account, the job's department, nominal 5010, no tax.
            Assert.StartsWith("""PI"",""BARC02"",""5010"",""AUD"",""10/01/2024"",""BCC_2024_0131"",", lines(1))
            Assert.EndsWith("_Stamps"",30.00,""T9"",0.00,1,"""",""Tally""", lines(1))
            ' A quote in the memo is doubled, so the field keeps it and the columns after it stay in place.
            Assert.EndsWith("_2"""" labels"",5.00,""T9"",0.00,1,"""",""Tally""", lines(2))
        End Using
    End Sub

    ''' <summary>
    ''' The service desk timesheet import: a workbook made by the tester (sheet "TimesheetImport" behind a
    ''' notes sheet, dates typed as yyyy-MM-dd) is validated and its rows become the employee's ad hoc time postings,
    ''' rows after one with a blank memo too; an unknown employee on the last row is named by that row.
    ''' </summary>
    <Fact>
    Public Sub ServiceDeskTimesheetImportsAnExcelFileAsPostings()
        Using s As New TpWinSession()
            Arrange(s)
            s.Execute("INSERT INTO CostLedger (csl_Company, Code, SalesCode, Status, Title) VALUES (1, 'J001', 'C001', 0, 'Support 2024')")
            s.Execute("INSERT INTO CostSpecifics (csl_Company, MainCode, Code, ID, Description) VALUES (1, 'J001', 'SD01', 1, 'Service desk')")
            Dim rows As Object()() = {
                New Object() {"Employee Number", "Date", "Customer Code", "Project Code", "Memo", "Hours quantity", "Activity Code"},
                New Object() {1, "2024-01-03", "C001", "SD01", "Password resets", 2.5, "ADV"},
                New Object() {1, "2024-01-04", "C001", "SD01", "Printer", 1.25, "ADV"},
                New Object() {1, "2024-01-04", "C001", "SD01", Nothing, 0.5, "ADV"},
                New Object() {1, "2024-01-03", "C001", "SD01", "Mailbox", 0.75, "ADV"}}
            Dim file As String = TimeImportAndSchedulerJobTests.SaveWorkbook("servicedesk_", "TimesheetImport", rows)
            ' The headers are read from the import sheet, not from the first sheet of the workbook.
            Using book As New ClosedXML.Excel.XLWorkbook(file)
                book.Worksheets.Add("Notes", 1).Cell(1, 1).Value = "Exported from the service desk"
                book.Save()
            End Using
            Dim d As New Dialogs()
            MainWindowTests.OpenLink(s.Main, "Time and expenses", "elvifen service desk import")
            Dim form As Form = s.Main.MdiChildren.Single(Function(f) TypeOf f Is TallyProWin.WinForms.elvifen_ServiceDeskTimesheetImport)
            Dim unknown As String = TimeImportAndSchedulerJobTests.SaveWorkbook("servicedesk_", "TimesheetImport", rows(0), rows(1), New Object() {99, "2024-01-04", "C001", "SD01", "Printer", 1.25, "ADV"})
            Assert.Contains("Invalid data on row(3), 'Employee Code' does not exist or is invalid.", TimeImportAndSchedulerJobTests.Proceed(d, form, unknown))
            ' Proceed again once the first run has ended (Cancel greyed out).
            Dim cancel As Control = form.Controls.Find("hplCancel", True)(0)
            Dim until As Date = Now.AddSeconds(20)
            Do While cancel.Enabled AndAlso Now < until
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            Loop
            Application.DoEvents()
            Assert.Equal("Data imported successfully.", TimeImportAndSchedulerJobTests.Proceed(d, form, file))
            ' Each row an ad hoc time posting of the employee on the project's job, dated as typed.
            Assert.Equal(4L, CLng(s.Scalar("SELECT COUNT(*) FROM TransactionsTemp WHERE Source = 'TS' AND EmployeeOrUser = 1 AND MainCode = 'J001' AND WorkType = 'ADV' AND tDate IN ('2024-01-03 00:00:00', '2024-01-04 00:00:00')")))
            Assert.Equal(5D, CDec(s.Scalar("SELECT SUM(tValue) FROM TransactionsTemp")))
            Assert.Equal(0L, CLng(s.Scalar("SELECT COUNT(*) FROM TransactionsELVIFEN")))
        End Using
    End Sub

    ''' <summary>
    ''' The service desk incidents import: a one-sheet workbook made by the tester, each row an employee's
    ''' (by payroll ID) incidents and time on a date, becomes ad hoc time postings; a bad date is refused.
    ''' </summary>
    <Fact>
    Public Sub ServiceDeskIncidentsImportBecomesPostings()
        Using s As New TpWinSession()
            Arrange(s)
            s.Execute("UPDATE Employees SET PayrollNumber = 'P100' WHERE csl_Company = 1 AND Number = 1")
            Dim header As Object() = {"Calendar_Year", "Calendar_Month_Number", "Date", "Submitter", "First_Name", "Last_Name", "Email_Address", "Payroll_ID", "Company", "Count_Total_Incidents", "Count_Sev_1_3", "Count_Sev_4_5", "Total_Time", "Time_Sev_1_3", "Time_Sev_4_5"}
            Dim row As Object() = {2024, 1, "2024-01-05", "desk", "System", "Administrator", "admin@example.com", "P100", "DEMO", 4, 1, 3, 3, 1, 2}
            MainWindowTests.OpenLink(s.Main, "Time and expenses", "pelsafen service desk import")
            Dim form As Form = s.Main.MdiChildren.Single(Function(f) TypeOf f Is TallyProWin.WinForms.pelsafen_ServiceDeskTimesheetImport)
            Dim messages As TextBox = CType(form.Controls.Find("tbMessages", True).Single(), TextBox)

            Assert.StartsWith("!!  The following errors occurred:", ImportWorkbook(form, header, New Object() {2024, 1, "not a date"}.Concat(row.Skip(3)).ToArray()))
            Assert.Contains("Invalid data on row(2), cell (Date). Cannot convert value to a date.", messages.Text)
            Assert.Equal("Service data imported successfully.", ImportWorkbook(form, header, row))
            Assert.Equal(1L, CLng(s.Scalar("SELECT COUNT(*) FROM TransactionsTemp WHERE Source = 'TS' AND EmployeeOrUser = 1 AND tDate = '2024-01-05 00:00:00' AND tValue = 3 AND Memo = 'Service desk: 4 incidents'")))
            Assert.Equal(0L, CLng(s.Scalar("SELECT COUNT(*) FROM TransactionsPELSAFEN")))
        End Using
    End Sub

    ''' <summary>Saves the rows as the tester's one-sheet workbook, proceeds with it and returns the form's message.</summary>
    Private Shared Function ImportWorkbook(form As Form, ParamArray rows As Object()()) As String
        Dim file As String = TimeImportAndSchedulerJobTests.SaveWorkbook("incidents_", "Incidents", rows)
        form.Controls.Find("txtFileName", True).Single().Text = file
        GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form.Controls.Find("hplProceed", True)(0), {New LinkLabelLinkClickedEventArgs(Nothing)})
        IO.File.Delete(file)
        Return form.Controls.Find("tbMessages", True).Single().Text
    End Function

    ''' <summary>
    ''' UpdateTimesheetDate: a date that is no Monday gets the form's message; a Monday moves the
    ''' employee's timesheet start there (last timesheet the day before).
    ''' </summary>
    <Fact>
    Public Sub UpdateTimesheetDateMovesTheTimesheetStart()
        Using s As New TpWinSession()
            Arrange(s)
            Dim d As New Dialogs()
            MainWindowTests.OpenLink(s.Main, "Time and expenses", "Update timesheet date")
            Dim form As Form = s.Main.MdiChildren.Single(Function(f) TypeOf f Is TallyProWin.WinForms.UpdateTimesheetDate)
            Dim day As Object = form.Controls.Find("dteTs", True)(0)
            Assert.Equal(New Date(2024, 1, 8), CDate(day.Value))
            Dim update As Action = Sub() GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form.Controls.Find("hplUpdate", True)(0), {New LinkLabelLinkClickedEventArgs(Nothing)})
            day.Value = New Date(2024, 1, 16)
            d.Run(update)
            Assert.Equal({"The date must be a Monday."}, d.Messages)
            Assert.Equal(New Date(2024, 1, 7), CDate(s.Scalar("SELECT LastTimeSheet FROM Employees WHERE csl_Company = 1 AND Number = 1")))
            day.Value = New Date(2024, 1, 15)
            d.Reply(DialogResult.Yes).Run(update)
            Assert.Equal(New Date(2024, 1, 14), CDate(s.Scalar("SELECT LastTimeSheet FROM Employees WHERE csl_Company = 1 AND Number = 1")))
            Assert.Equal(New Date(2024, 1, 15), TallyProCommon.Classes.AppVars.ThisTpApp.CurrentEmployee.TimesheetStart)
        End Using
    End Sub

    ''' <summary>
    ''' Submitting an employee's postings that need a posting authority: SelectPostingManager offers the
    ''' line managers, the one chosen gets the approval request and nothing is posted yet.
    ''' </summary>
    <Fact>
    Public Sub SubmittedPostingsReferredToAPostingManager()
        Using s As New TpWinSession()
            Arrange(s)
            s.Execute("INSERT INTO csl_Users (csl_Company, Number, LogCode, FirstName, LastName, EMail, LineManager, AccessLevel, LockedOut, FailedLogins, DesktopAccess) VALUES (1, 2, 'ANNE', 'Anne', 'Partner', 'anne@example.com', 1, 10, 0, 0, 1)")
            s.Execute("INSERT INTO csl_Users (csl_Company, Number, LogCode, FirstName, LastName, EMail, LineManager, AccessLevel, LockedOut, FailedLogins, DesktopAccess) VALUES (1, 3, 'BOB', 'Bob', 'Manager', 'bob@example.com', 1, 10, 0, 0, 1)")
            s.Execute("UPDATE Employees SET PostingAuthority = 2 WHERE csl_Company = 1 AND Number = 1")
            TallyProCommon.Classes.AppVars.ThisTpApp.CurrentEmployee.GetData()
            Dim started As Date = Now.AddSeconds(-1)
            Dim d As New Dialogs()
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Time and expenses", "Ad hoc postings TS")
            AddRow(grid, New Date(2024, 1, 3), 2.5D, "Board minutes")
            d.Run(Sub() grid.ProcessToolbarClick("Post_Review", ""))
            Dim review As talvilixDataGrid = OpenGrid(s, "Adhoc_TS_Review")
            Dim offered As Integer, preselected As Object = Nothing
            d.Answer(Of TallyProWin.WinForms.SelectPostingManager)(Sub(f)
                                                                       Dim managers As Object = f.Controls.Find("ddlPostingManagers", True)(0)
                                                                       offered = CType(managers.DataSource, DataTable).Rows.Count
                                                                       preselected = managers.Value
                                                                       managers.Value = 3
                                                                       CType(f.Controls.Find("btnAccept", True)(0), Object).PerformClick()
                                                                   End Sub)
            d.Reply(DialogResult.Yes).Run(Sub() review.ProcessToolbarClick("Post_Submit", ""))
            ' Both line managers offered, the employee's own posting authority first chosen; the postings wait for Bob.
            Assert.Equal(2, offered)
            Assert.Equal(2, CInt(preselected))
            Assert.Equal(0L, CLng(s.Scalar("SELECT COUNT(*) FROM TransactionsLive")))
            Assert.Equal(1L, CLng(s.Scalar("SELECT COUNT(*) FROM TransactionsTemp WHERE Source = 'TS'")))
            Assert.Contains(IO.Directory.GetFiles("/tmp/TallyPro/Mail").Where(Function(f) IO.File.GetLastWriteTime(f) >= started).Select(Function(f) IO.File.ReadAllText(f)), Function(m) m.Contains("To: bob@example.com") AndAlso m.Contains("submitted for approval"))
        End Using
    End Sub

    ''' <summary>
    ''' WeeklyTime, the day view of the timesheet week (from Monday 8 January): appointments saved,
    ''' read back when the view opens again, and moved to review as weekly postings with their hours
    ''' on their days.
    ''' </summary>
    <Fact>
    Public Sub WeeklyTimeAppointmentsSavedAndTransferredAsWeeklyPostings()
        Using s As New TpWinSession()
            Arrange(s)
            Dim d As New Dialogs()
            Dim info As Infragistics.Win.UltraWinSchedule.UltraCalendarInfo = OpenWeeklyTime(s)
            info.Appointments.Add(New Date(2024, 1, 9, 9, 0, 0), New Date(2024, 1, 9, 11, 30, 0), "Audit planning").Tag = "C001|C001||ADV|Planning"
            info.Appointments.Add(New Date(2024, 1, 11, 14, 0, 0), New Date(2024, 1, 11, 14, 45, 0), "Call").Tag = "C001|C001||ADV|Call"
            Dim form As TallyProWin.WinForms.WeeklyTime = s.Main.MdiChildren.OfType(Of TallyProWin.WinForms.WeeklyTime)().Single()
            d.Run(Sub() form.ProcessToolbarClick("SavePostings", ""))
            form.Close()
            info = OpenWeeklyTime(s)
            Assert.Equal({"Audit planning", "Call"}, info.Appointments.Select(Function(a) a.Subject).OrderBy(Function(t) t))

            form = s.Main.MdiChildren.OfType(Of TallyProWin.WinForms.WeeklyTime)().Single()
            d.Run(Sub() form.ProcessToolbarClick("Post_Review", ""))
            Assert.Empty(d.Messages)
            Assert.Equal(2, OpenGrid(s, "TsWeekly_Review").RowCount)
            ' Tuesday 2h30, Thursday 45 minutes.
            Assert.Equal(2.5D, CDec(s.Scalar("SELECT Hours2 FROM TransactionsWeekly WHERE Employee = 1 AND Memo = 'Planning' AND MainCode = 'C001' AND WorkType = 'ADV' AND Hours4 IS NULL")))
            Assert.Equal(0.75D, CDec(s.Scalar("SELECT Hours4 FROM TransactionsWeekly WHERE Employee = 1 AND Memo = 'Call' AND Hours2 IS NULL")))
        End Using
    End Sub

    ''' <summary>WeeklyTime: an appointment whose memo holds a "|" keeps its whole memo when the view closes and saves it.</summary>
    <Fact>
    Public Sub WeeklyTimeMemoWithABarIsSavedWhole()
        Using s As New TpWinSession()
            Arrange(s)
            OpenWeeklyTime(s).Appointments.Add(New Date(2024, 1, 9, 9, 0, 0), New Date(2024, 1, 9, 11, 0, 0), "Audit planning").Tag = "C001|C001||ADV|Planning|phase 2"
            s.Main.MdiChildren.OfType(Of TallyProWin.WinForms.WeeklyTime)().Single().Close()
            Assert.Equal("Planning|phase 2", CStr(s.Scalar("SELECT Memo FROM TransactionsTime WHERE Employee = 1")))
        End Using
    End Sub

    Private Shared Function OpenWeeklyTime(s As TpWinSession) As Infragistics.Win.UltraWinSchedule.UltraCalendarInfo
        MainWindowTests.OpenLink(s.Main, "Time and expenses", "Weekly time")
        Dim form As TallyProWin.WinForms.WeeklyTime = s.Main.MdiChildren.OfType(Of TallyProWin.WinForms.WeeklyTime)().Single()
        Return CType(GetType(TallyProWin.WinForms.WeeklyTime).GetProperty("ultraCalendarInfo1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(form), Infragistics.Win.UltraWinSchedule.UltraCalendarInfo)
    End Function

    Private Shared Function OpenClaims(s As TpWinSession) As Infragistics.Win.UltraWinGrid.UltraGrid
        MainWindowTests.OpenLink(s.Main, "Time and expenses", "Expense claims")
        Dim form As Form = s.Main.MdiChildren.Single(Function(f) TypeOf f Is TallyProWin.WinForms.APExpenseClaims)
        Return CType(form.Controls.Find("grdData", True)(0), Infragistics.Win.UltraWinGrid.UltraGrid)
    End Function

    ''' <summary>Types a claim's cells, from Date on, into a line of the grid as the user does, each cell made current in turn.</summary>
    Private Shared Sub TypeClaim(grid As Infragistics.Win.UltraWinGrid.UltraGrid, line As Integer, ParamArray cells As String())
        Dim table As DataGridView = grid.Controls.OfType(Of DataGridView)().Single()
        table.Focus()
        For i As Integer = 0 To cells.Length - 1
            table.CurrentCell = table.Rows(line).Cells(i)
            Assert.True(table.BeginEdit(True))
            table.EditingControl.Text = cells(i)
        Next
    End Sub

    ''' <summary>The navigation link's grid with "Show all" ticked and applied.</summary>
    Private Shared Function ShowingAll(s As TpWinSession, link As String) As talvilixDataGrid
        Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Time and expenses", link)
        Dim showAll As CheckBox = CType(grid.Controls.Find("chkShowAll", True)(0), CheckBox)
        showAll.Checked = True
        Go(showAll.Parent)
        Return grid
    End Function

    Private Shared Sub Go(panel As Control)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(panel.Controls.Find("btnGo", True)(0), {EventArgs.Empty})
        Application.DoEvents()
    End Sub

    Private Shared Sub Arrange(s As TpWinSession)
        s.Execute("UPDATE Employees SET LastTimeSheet = '2024-01-07', Rate1 = 100, CostRate = 40 WHERE csl_Company = 1 AND Number = 1")
        s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status) VALUES (1, 'C001', 'Acme Ltd', 0)")
        s.Execute("INSERT INTO WorkTypes (csl_Company, Code, Description, Chargeable, Status, Band) VALUES (1, 'ADV', 'Advice', 1, 0, 1)")
        TallyProCommon.TpApp.RefreshTallyProData()
        s.Main.Show()
        Application.DoEvents()
    End Sub

    ''' <summary>Types a new row into the grid's data as the user does in its add-row line.</summary>
    Private Shared Sub AddRow(grid As talvilixDataGrid, day As Date, hours As Decimal, memo As String)
        Dim rows As DataTable = CType(grid.grdData.DataSource, DataSet).Tables(0)
        Dim r As DataRow = rows.NewRow()
        r("MainCode") = "C001"
        r("WorkType") = "ADV"
        r("tDate") = day
        r("tValue") = hours
        r("Memo") = memo
        rows.Rows.Add(r)
    End Sub
End Class
