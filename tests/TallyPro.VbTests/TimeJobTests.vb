Imports briteZo
Imports briteZo.briteZoForms
Imports briteZo.talvilixUserControls
Imports Infragistics.Win.UltraWinGrid
Imports Xunit

''' <summary>
''' Time, expenses and scheduling, behind the licence check, from the main window's
''' "Time and expenses" navigation group.
''' </summary>
Public Class TimeJobTests
    ''' <summary>
    ''' The weekly timesheet: populated from the employee's jobs, hours typed in, moved to review
    ''' with the h:mm totals, rejected back, then submitted: once refused past the leave date, then
    ''' posted.
    ''' </summary>
    <Fact>
    Public Sub WeeklyTimesheetPopulateReviewRejectAndSubmit()
        Using s As New TpWinSession()
            ' The administrator's own employee (made by the company's configuration): last timesheet week ended 7 Jan 2024.
            s.Execute("UPDATE Employees SET LastTimeSheet = '2024-01-07', Rate1 = 100, CostRate = 40 WHERE csl_Company = 1 AND Number = 1")
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status) VALUES (1, 'C001', 'Acme Ltd', 0)")
            s.Execute("INSERT INTO WorkTypes (csl_Company, Code, Description, Chargeable, Status, Band) VALUES (1, 'ADV', 'Advice', 1, 0, 1)")
            s.Execute("INSERT INTO Favourites (csl_Company, MainCode, Employee) VALUES (1, 'C001', 1)")
            ' Time is posted in hours and minutes (h.mm); postings are checked against the employee's dates.
            s.Execute("UPDATE csl_Config SET Data = '1' WHERE csl_Company = 1 AND Code = 'TLTP'")
            s.Execute("INSERT INTO csl_Config (csl_Company, Code, Data) VALUES (1, 'PVED', '1')")
            TallyProCommon.TpApp.RefreshTallyProData()
            s.Main.Show()
            Application.DoEvents()
            Dim d As New Dialogs()

            ' Populate from the employee's favourite clients, then type the week's hours.
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Time and expenses", "Weekly timesheet")
            d.Run(Sub() grid.ProcessToolbarClick("PopulateTs", ""))
            Dim populate As Button = CType(s.Main.ActiveMdiChild.Controls.Find("btnOk", True).Single(), Button)
            d.Run(Sub() populate.PerformClick())
            Assert.Equal({"C001"}, grid.GetAll("MainCode"))
            grid.UpdateCellValue(0, "WorkType", "ADV")
            grid.UpdateCellValue(0, "Hours1", 7.3D)
            grid.UpdateCellValue(0, "Hours2", 3.3D)
            grid.UpdateCellValue(0, "Hours3", 1.45D)

            ' Review: saved, and the h:mm totals (7:30 + 3:30 + 1:45 = 12:45).
            Dim review As talvilixDataGrid = MoveToReview(s, d, grid)
            Assert.Equal(1, review.RowCount)
            Assert.Equal("7.30", SummaryText(review, "Smry_Hours1"))
            Assert.Equal("12.45", SummaryText(review, "Smry_TTL"))

            ' Rejected with a reason: the review closes; the timesheet, opened again, still holds its hours.
            Reject(d, review, "Wrong client")
            Assert.Contains("has been notified that their Postings have been rejected", d.Messages.Last())
            Assert.DoesNotContain(s.Main.MdiChildren, Function(f) f.Controls.Find("ctlDataGrid", True).Length > 0)
            grid = MainWindowTests.OpenFromNavigation(s.Main, "Time and expenses", "Weekly timesheet")
            Assert.Equal("3.3", grid.GetCellValue(0, "Hours2"))

            ' Submitted past the employee's leave date (Tuesday 9 Jan): the code's own message, nothing posted.
            review = MoveToReview(s, d, grid)
            s.Execute("UPDATE Employees SET LeaveDate = '2024-01-09' WHERE csl_Company = 1 AND Number = 1")
            d.Messages.Clear()
            d.Reply(DialogResult.Yes).Run(Sub() review.ProcessToolbarClick("Post_Submit", ""))
            Assert.Contains("You cannot post time beyond your Leave Date of: 09/01/2024", d.Messages.Last())
            Assert.Equal(0L, CLng(s.Scalar("SELECT COUNT(*) FROM TransactionsLive")))

            ' Within the allowed dates the week is posted: one posting a day, hours in decimal.
            s.Execute("UPDATE Employees SET LeaveDate = NULL WHERE csl_Company = 1 AND Number = 1")
            d.Messages.Clear()
            d.Reply(DialogResult.Yes).Run(Sub() review.ProcessToolbarClick("Post_Submit", ""))
            Assert.Equal(3L, CLng(s.Scalar("SELECT COUNT(*) FROM TransactionsLive WHERE tEmployee = 1 AND tMainCode = 'C001'")))
            Assert.Equal(12.75D, CDec(s.Scalar("SELECT SUM(tValue5) FROM TransactionsLive WHERE tEmployee = 1")))
            Assert.Equal(1275D, CDec(s.Scalar("SELECT SUM(tValue1) FROM TransactionsLive WHERE tEmployee = 1")))
            Assert.Equal(0L, CLng(s.Scalar("SELECT COUNT(*) FROM TransactionsWeekly")))
        End Using
    End Sub

    ''' <summary>
    ''' The weekly timesheet in hours and minutes: minutes that make whole hours show them, on review three 0.20 in a
    ''' row as its total 1.00 and 7.20 + 0.20 + 0.20 down Monday's column as the day's total 8.00.
    ''' </summary>
    <Fact>
    Public Sub WeeklyTimesheetMinutesMakeWholeHours()
        Using s As New TpWinSession()
            s.Execute("UPDATE Employees SET LastTimeSheet = '2024-01-07' WHERE csl_Company = 1 AND Number = 1")
            s.Execute("INSERT INTO WorkTypes (csl_Company, Code, Description, Chargeable, Status, Band) VALUES (1, 'ADV', 'Advice', 1, 0, 1)")
            For Each code In {"C001", "C002", "C003"}
                s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status) VALUES (1, '" & code & "', 'Client " & code & "', 0)")
                s.Execute("INSERT INTO Favourites (csl_Company, MainCode, Employee) VALUES (1, '" & code & "', 1)")
            Next
            s.Execute("UPDATE csl_Config SET Data = '1' WHERE csl_Company = 1 AND Code = 'TLTP'")
            TallyProCommon.TpApp.RefreshTallyProData()
            s.Main.Show()
            Application.DoEvents()
            Dim d As New Dialogs()
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Time and expenses", "Weekly timesheet")
            d.Run(Sub() grid.ProcessToolbarClick("PopulateTs", ""))
            d.Run(Sub() CType(s.Main.ActiveMdiChild.Controls.Find("btnOk", True).Single(), Button).PerformClick())
            Dim typed As New Dictionary(Of String, String()) From {{"C001", {"Hours1", "7.2"}}, {"C002", {"Hours1", "0.2", "Hours2", "0.2", "Hours3", "0.2"}}, {"C003", {"Hours1", "0.2"}}}

            ' The user types each row's work type and hours, cell after cell.
            Dim table As DataGridView = grid.grdData.Controls.OfType(Of DataGridView)().Single()
            table.Focus()
            For r As Integer = 0 To 2
                Dim cells As String() = {"WorkType", "ADV"}.Concat(typed(grid.GetCellValue(r, "MainCode"))).ToArray()
                For c As Integer = 0 To cells.Length - 1 Step 2
                    table.CurrentCell = table.Rows(r).Cells(cells(c))
                    Assert.True(table.BeginEdit(True))
                    table.EditingControl.Text = cells(c + 1)
                Next
            Next
            table.CurrentCell = table.Rows(0).Cells("WorkType")

            Dim review As talvilixDataGrid = MoveToReview(s, d, grid)
            Assert.Equal(1D, CDec(review.GetCellValue(Array.IndexOf(review.GetAll("MainCode"), "C002"), "TTL")))
            Assert.Equal("8.00", SummaryText(review, "Smry_Hours1"))
        End Using
    End Sub

    ''' <summary>
    ''' With work types as sub codes (CLST=2) the ad hoc posting screens open; a work type typed into an ad hoc time
    ''' row is saved, shown on review and submitted with the live posting.
    ''' </summary>
    <Fact>
    Public Sub AdhocPostingsWithWorkTypesAsSubCodesCarryTheWorkType()
        Using s As New TpWinSession()
            s.Execute("UPDATE Employees SET LastTimeSheet = '2024-01-07', Rate1 = 100 WHERE csl_Company = 1 AND Number = 1")
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status) VALUES (1, 'C001', 'Acme Ltd', 0)")
            s.Execute("INSERT INTO WorkTypes (csl_Company, Code, Description, Chargeable, Status, Band) VALUES (1, 'BKP', 'Bookkeeping', 1, 0, 1)")
            s.Execute("INSERT INTO WorkTypes (csl_Company, Code, Description, Chargeable, Status, Band) VALUES (1, 'VAT', 'VAT returns', 1, 0, 1)")
            s.Execute("UPDATE csl_Config SET Data = '2' WHERE csl_Company = 1 AND Code = 'CLST'")
            ' A journal in progress, as negating a past posting begins one: the JR link opens its grid.
            s.Execute("INSERT INTO TransactionsJournal (csl_Company, EmployeeOrUser, JournalID, UserPosting, ID, Source, IsBase) VALUES (1, 1, 1, 1, 1, 'TS', 1)")
            Dim d As New Dialogs()
            Assert.Empty(d.Run(Sub() s.App.GetFullData()))
            s.Main.Show()
            Application.DoEvents()

            ' The user types two time rows one after the other into the grid's new-row lines, the work type as its cell shows it, reviews and submits from the toolbars.
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Time and expenses", "Ad hoc postings TS")
            Dim table As DataGridView = grid.grdData.Controls.OfType(Of DataGridView)().Single()
            table.Focus()
            For Each row In {(0, "VAT returns", "2"), (1, "Bookkeeping", "3")}
                For Each typed In {("MainCode", "C001"), ("filtWorkType", row.Item2), ("tDate", "2024-01-03"), ("tValue", row.Item3), ("Memo", "Books")}
                    table.CurrentCell = table.Rows(row.Item1).Cells(typed.Item1)
                    Assert.True(table.BeginEdit(True))
                    table.EditingControl.Text = typed.Item2
                Next
            Next
            Assert.Empty(d.Run(Sub() GridToolbarJobTests.ClickTool(s.Main, "TLB_Adhoc_EX", "Post_Review")))
            Assert.Equal({"VAT", "BKP"}, OpenGrid(s, "Adhoc_TS_Review").GetAll("filtWorkType"))
            d.Reply(DialogResult.Yes).Run(Sub() GridToolbarJobTests.ClickTool(s.Main, "TLB_Adhoc_TS_Review", "Post_Submit"))
            Assert.Equal({"VAT", "BKP"}, {2, 3}.Select(Function(h) CStr(s.Scalar("SELECT tText3 FROM TransactionsLive WHERE tSource = 'TS' AND tEmployee = 1 AND tMainCode = 'C001' AND tValue5 = " & h))))

            ' Each other ad hoc screen opens without a box (the journal last: only while no other posting screen is open).
            d.Messages.Clear()
            For Each source In {"EC", "PC", "WO", "BL", "EX", "JR"}
                Dim opened As talvilixDataGrid = Nothing
                Assert.Empty(d.Run(Sub() opened = MainWindowTests.OpenFromNavigation(s.Main, "Time and expenses", "Ad hoc postings " & source)))
                Assert.Equal("Adhoc_" & source, opened.DataViewInst.ID)
                If source <> "JR" Then opened.ParentForm.Close()
            Next
        End Using
    End Sub

    ''' <summary>Presses "Post_Review" on the weekly timesheet and returns the review grid it opens.</summary>
    Private Shared Function MoveToReview(s As TpWinSession, d As Dialogs, grid As talvilixDataGrid) As talvilixDataGrid
        d.Messages.Clear()
        d.Run(Sub() grid.ProcessToolbarClick("Post_Review", ""))
        Assert.Empty(d.Messages)
        Return OpenGrid(s, "TsWeekly_Review")
    End Function

    ''' <summary>The grid of the open child form showing the data view.</summary>
    Friend Shared Function OpenGrid(s As TpWinSession, dataViewId As String) As talvilixDataGrid
        Application.DoEvents()
        Return s.Main.MdiChildren.SelectMany(Function(f) f.Controls.Find("ctlDataGrid", True)).Cast(Of talvilixDataGrid)().Single(Function(g) g.DataViewInst.ID = dataViewId)
    End Function

    ''' <summary>Presses "Post_Reject" on the review grid, giving the reason in PostingRejection.</summary>
    Friend Shared Sub Reject(d As Dialogs, review As talvilixDataGrid, reason As String)
        d.Answer(Of TallyProWin.WinForms.PostingRejection)(Sub(f)
                                                               CType(f.Controls.Find("txtReason", True).Single(), TextBox).Text = reason
                                                               CType(f.Controls.Find("btnAccept", True).Single(), Button).PerformClick()
                                                           End Sub)
        d.Run(Sub() review.ProcessToolbarClick("Post_Reject", ""))
    End Sub

    Private Shared Function SummaryText(grid As talvilixDataGrid, key As String) As String
        Dim ug As UltraGrid = CType(grid.Controls.Find("grdData", True)(0), UltraGrid)
        Dim band As UltraGridBand = ug.DisplayLayout.Bands(0)
        Return CStr(band.Summaries(key).Value)
    End Function
End Class
