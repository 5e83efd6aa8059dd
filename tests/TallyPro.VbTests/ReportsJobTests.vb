Imports Xunit

''' <summary>
''' Reports, charts, forecast and dashboard, behind the licence check, as the main window offers them.
''' </summary>
Public Class ReportsJobTests
    ''' <summary>The home page's counts: to-do actions, then a posting delegate picked in its combo and that employee's week hours.</summary>
    <Fact>
    Public Sub DashboardShowsToDoCountAndDelegateWeekHours()
        ' The Using block disposes the session when the test ends, including when an assertion
        ' throws partway through.
        Using s As New TpWinSession()
            ' Employee 5 has PostingDelegate = 1 so that it can be offered in cmbDelegates further
            ' down; UserNumber 0 keeps it apart from the actions' user 1.
            s.Execute("INSERT INTO Employees (csl_Company, Number, FirstName, LastName, Status, PostingDelegate, UserNumber) VALUES (1, 5, 'Ann', 'Lee', 0, 1, 0)")
            s.Execute("INSERT INTO Actions (csl_Company, ToDo, UserNumber, Number, Description) VALUES (1, 1, 1, 1, 'Call'), (1, 1, 1, 2, 'Write'), (1, 0, 1, 3, 'Done')")
            s.Main.Show()
            ' Pending window messages are processed here, before MdiChildren is searched for the
            ' home page.
            Application.DoEvents()
            ' Single throws if no child or more than one child is named frmHome, so the test fails
            ' at once if the home page is missing.
            Dim home As Form = s.Main.MdiChildren.Single(Function(f) f.Name = "frmHome")
            Assert.IsType(Of TallyProWin.WinForms.talvilixDashboard)(home)
            ' The check is "2 " with a space rather than "2", so a count such as 20 or 21 would
            ' not pass.
            Assert.StartsWith("2 ", CStr(Find(home, "lnkToDoItems").Value))
            ' Its link opens the to-do list.
            ClickLink(Find(home, "lnkToDoItems"))
            ' Letting messages run after the click gives the to-do list time to open as the active
            ' MDI child before its grid is looked up.
            Application.DoEvents()
            ' Controls.Find with True searches nested controls too, and the first grid found is
            ' the one checked.
            Dim todo As briteZo.talvilixUserControls.talvilixDataGrid = s.Main.ActiveMdiChild.Controls.Find("ctlDataGrid", True)(0)
            Assert.Equal("ToDo", todo.DataViewInst.ID)
            Assert.Contains("Call", todo.GetAllDisplay())

            ' Picking the delegate makes that employee current and refreshes the page.
            Find(home, "cmbDelegates").Value = "5"
            ' The combo's change handling runs during DoEvents, and that is what sets the current
            ' employee read on the next line.
            Application.DoEvents()
            Dim emp = TallyProCommon.Classes.AppVars.ThisTpApp.CurrentEmployee
            Assert.Equal(5, CInt(emp.Number))
            ' StartDate takes the employee's own TimesheetStart in yyyy-MM-dd HH:mm:ss form, so
            ' the row falls in the week the page shows; its two day columns are 7.5 and 4.
            s.Execute("INSERT INTO TransactionsWeekly (csl_Company, Employee, ID, StartDate, Hours1, Hours2) VALUES (1, 5, 1, '" & emp.TimesheetStart.ToString("yyyy-MM-dd HH:mm:ss") & "', 7.5, 4)")
            ' The row was inserted after the page loaded, so only a refresh can bring it into the
            ' totals.
            ClickLink(Find(home, "lnkRefresh"))
            Application.DoEvents()
            Assert.Equal(emp.TimesheetStartString, Find(home, "lblWeekStart").Text)
            ' The week's hours are the day columns added up: 7.5 + 4 = 11.5.
            Assert.Equal("11.5", Find(home, "lblHoursThisWeek").Text)
        End Using
    End Sub

    ''' <summary>The report wizard from the Reports view's toolbar: a view, columns, a grouping, the tabs left behind closed to a click, the no-name message, save; the saved report runs again.</summary>
    <Fact>
    Public Sub ReportWizardBuildsOverAViewSavesAndRunsAgain()
        Using s As New TpWinSession()
            ' Two employees give the report two group rows, Ann Lee and Bob Ray.
            s.Execute("INSERT INTO Employees (csl_Company, Number, FirstName, LastName, Status) VALUES (1, 5, 'Ann', 'Lee', 0), (1, 6, 'Bob', 'Ray', 0)")
            ' Three rows are 'TS' postings and one is an 'EX' row of 9 hours on 4 March; the
            ' expected grid below has only the three TS values, 7.5, 2 and 4.
            s.Execute("INSERT INTO TransactionsLive (csl_Company, tID, tSource, tEmployee, tMainCode, tDate, tValue5) VALUES (1, 1, 'TS', 5, 'J1', '2026-03-02 00:00:00', 7.5), (1, 2, 'TS', 6, 'J2', '2026-03-03 00:00:00', 4), (1, 3, 'TS', 5, 'J2', '2026-03-04 00:00:00', 2), (1, 4, 'EX', 5, 'J1', '2026-03-04 00:00:00', 9)")
            s.Main.Show()
            Application.DoEvents()
            ' This grid is the Reports view; its toolbar clicks open the wizard and its rows list
            ' the saved reports.
            Dim reports = MainWindowTests.OpenFromNavigation(s.Main, "Reports", "Reports")

            ' The wizard is modal, so its steps are handed over to run once it opens. Run then
            ' performs the toolbar click, and its result is the list of message texts compared
            ' below.
            Dim messages = New Dialogs().Answer(Of TallyProWin.WinForms.ReportWizard2)(
                Sub(w) Drive(w,
                Sub()
                    Dim views = Member(w, "ddlDataViews")
                    ' The data view is chosen by its value, exactly as the name stands.
                    views.Value = "zzzPR_0_TimeL"
                    ' Next moves from the view page to the column page; each Next below advances
                    ' one tab.
                    Member(w, "btnNext").PerformClick()
                    ' Ticked as the user does, on the list's own items.
                    For Each item As ListViewItem In CType(Member(w, "ulvAvailableColumns").Controls(0), ListView).Items
                        ' Item text is trimmed before matching, so padded captions still match,
                        ' and only Employee and Hours are ticked.
                        If item.Text.Trim() = "Employee" OrElse item.Text.Trim() = "Hours" Then item.Checked = True
                    Next
                    Member(w, "btnNext").PerformClick()
                    ' Employee becomes the grouping.
                    Dim reporting = Member(w, "ulvReportingColumns")
                    ' The first reporting column is activated so that btnLeft moves it into the
                    ' grouping.
                    reporting.Items(0).Activate()
                    Member(w, "btnLeft").PerformClick()
                    Member(w, "btnNext").PerformClick()
                    ' The grouping tab is behind the user now: a click on its header leaves the wizard on the output tab.
                    ClickTab(w, 2)
                    ' Index 4 is the output tab, and the wizard is still on it after the click.
                    Assert.Equal(4, CInt(Member(w, "tab1").ActiveTab.Index))
                    ' Back returns to the grouping tab, and the output tab is reached again only through Next.
                    Member(w, "btnBack").PerformClick()
                    ' From the grouping tab, a click on the output tab's header is refused, as the
                    ' next assertion shows.
                    ClickTab(w, 4)
                    Assert.Equal(2, CInt(Member(w, "tab1").ActiveTab.Index))
                    ' Next from the grouping tab reaches the output tab again, where the save
                    ' choice is made.
                    Member(w, "btnNext").PerformClick()
                    Member(w, "ddlSave").Text = "Me Only"
                    ' With "Me Only" chosen and no name yet, this Next raises the one message
                    ' expected below, and the wizard stays open so the name can be typed.
                    Member(w, "btnNext").PerformClick()
                    Member(w, "txtReportName").Text = "Hours by employee"
                    Member(w, "btnNext").PerformClick()
                End Sub, _Failure)).Run(Sub() reports.ProcessToolbarClick("CreateReport", ""))
            ' A null failure means every step inside the wizard ran without throwing.
            Assert.Null(_Failure)
            Assert.Equal({"No Report Name Specified"}, messages)
            Dim built As briteZo.talvilixUserControls.talvilixDataGrid = s.Main.ActiveMdiChild.Controls.Find("ctlDataGrid", True)(0)
            ' The rows are read group by group: Ann Lee's 2 and 7.5, then Bob Ray's 4; the EX row
            ' of 9 is absent.
            Assert.Equal({"Ann Lee:2", "Ann Lee:7.5", "Bob Ray:4"}, HoursByEmployee(built))
            ' The report must be stored once, with type 'R' and the name typed on the last page.
            Assert.Equal(1, CInt(s.Scalar("SELECT COUNT(*) FROM csl_Reports WHERE ReportName = 'Hours by employee' AND ReportType = 'R'")))

            ' The saved report, run again from the Reports view, over a row added since.
            s.Execute("INSERT INTO TransactionsLive (csl_Company, tID, tSource, tEmployee, tMainCode, tDate, tValue5) VALUES (1, 5, 'TS', 6, 'J1', '2026-03-05 00:00:00', 1.25)")
            ' Single also fails the test if the saved name appears twice in the list.
            reports.grdData.ActiveRow = reports.grdData.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow)().Single(Function(r) CStr(r.Cells("ReportName").Value) = "Hours by employee")
            ' Running a saved report opens the wizard again, and one Next runs it.
            messages = New Dialogs().Answer(Of TallyProWin.WinForms.ReportWizard2)(Sub(w) Drive(w, Sub() Member(w, "btnNext").PerformClick(), _Failure)).Run(Sub() reports.ProcessToolbarClick("RunReport", ""))
            Assert.Null(_Failure)
            ' No message is expected this time, because the name comes from the stored report.
            Assert.Empty(messages)
            built = s.Main.ActiveMdiChild.Controls.Find("ctlDataGrid", True)(0)
            ' The 1.25 row added after saving now shows under Bob Ray, so the rerun reads current
            ' data rather than the first run's rows.
            Assert.Equal({"Ann Lee:2", "Ann Lee:7.5", "Bob Ray:1.25", "Bob Ray:4"}, HoursByEmployee(built))
        End Using
    End Sub

    ''' <summary>The report wizard over an assignment view (data selection X) with its Assignee column: the rows come in assignment order.</summary>
    <Fact>
    Public Sub ReportWizardOrdersAnAssignmentViewByAssignment()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO Employees (csl_Company, Number, FirstName, LastName, Status) VALUES (1, 5, 'Ann', 'Lee', 0), (1, 6, 'Bob', 'Ray', 0)")
            ' Ann's row has key A2 and comes first by tID; Bob's has A1. Assignment order
            ' therefore puts Bob first.
            s.Execute("INSERT INTO TransactionsLive (csl_Company, tID, tSource, tEmployee, tMainCode, tDate, tValue5) VALUES (1, 1, 'TS', 5, 'A2', '2026-03-02 00:00:00', 4), (1, 2, 'TS', 6, 'A1', '2026-03-03 00:00:00', 7.5)")
            ' The view exposes Assignee and Hours, and carries the tMainCode value as
            ' _AssignmentKey, the key the rows are ordered by.
            s.Execute("CREATE VIEW [dbo].[zzzPR_0_AssignX] AS SELECT t.[csl_Company] AS [_csl_Company], e.[FirstName] + N' ' + e.[LastName] AS [Assignee], t.[tMainCode] AS [_AssignmentKey], t.[tValue5] AS [Hours] FROM [dbo].[TransactionsLive] t LEFT JOIN [dbo].[Employees] e ON e.[csl_Company] = t.[csl_Company] AND e.[Number] = t.[tEmployee]")
            s.Main.Show()
            Application.DoEvents()
            Dim reports = MainWindowTests.OpenFromNavigation(s.Main, "Reports", "Reports")

            Dim messages = New Dialogs().Answer(Of TallyProWin.WinForms.ReportWizard2)(
                Sub(w) Drive(w,
                Sub()
                    ' The assignment view just created is chosen by its name.
                    Member(w, "ddlDataViews").Value = "zzzPR_0_AssignX"
                    Member(w, "btnNext").PerformClick()
                    For Each item As ListViewItem In CType(Member(w, "ulvAvailableColumns").Controls(0), ListView).Items
                        If item.Text.Trim() = "Assignee" OrElse item.Text.Trim() = "Hours" Then item.Checked = True
                    Next
                    Member(w, "btnNext").PerformClick()
                    ' No grouping is set: this second Next goes straight past the grouping tab.
                    Member(w, "btnNext").PerformClick()
                    ' With "No" as the save choice, no report name is needed, so no message is
                    ' expected.
                    Member(w, "ddlSave").Text = "No"
                    Member(w, "btnNext").PerformClick()
                End Sub, _Failure)).Run(Sub() reports.ProcessToolbarClick("CreateReport", ""))
            Assert.Null(_Failure)
            Assert.Empty(messages)
            Dim built As briteZo.talvilixUserControls.talvilixDataGrid = s.Main.ActiveMdiChild.Controls.Find("ctlDataGrid", True)(0)
            ' No grouping is set here, so the top-level rows are read directly: Bob Ray 7.5 (A1)
            ' before Ann Lee 4 (A2).
            Assert.Equal({"Bob Ray:7.5", "Ann Lee:4"}, built.grdData.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow)().Select(Function(r) CStr(r.Cells("Assignee").Value) & ":" & CDec(r.Cells("Hours").Value).ToString("0.##")).ToArray())
        End Using
    End Sub

    ''' <summary>A saved report run from the Reports view whose end date stops six monthly periods at three: each block's total adds only the period columns that block shows.</summary>
    <Fact>
    Public Sub ReportRunTotalsOnlyThePeriodsItsEndDateReaches()
        Using s As New TpWinSession()
            ' The report options are built in code: one Employee column, one Actual data row,
            ' dates from 1 January to 31 March, and two calculated outputs with TotalColumn set.
            Dim ro As New TallyProCommon.ReportOptions With {.Version = TallyProCommon.Reports.Version, .Source = "R", .DataSource = "zzzPR_0_TimeL", .DataSelection = "L", .ValuesType = 1,
                .Columns = {New TallyProCommon.ReportOptions.Column With {.FieldName = "Employee", .Header = "Employee"}}, .DataRows = {New TallyProCommon.ReportOptions.DataRow With {.Name = "Actual"}},
                .StartDate = New Date(2026, 1, 1), .EndDate = New Date(2026, 3, 31),
                .CalcOutputs = {New TallyProCommon.ReportOptions.CalcOutput With {.Type = 0, .Number = 6, .TotalColumn = True}, New TallyProCommon.ReportOptions.CalcOutput With {.Type = 1, .Number = 2, .TotalColumn = True}}}
            ' The serialised XML is placed inside an N'...' SQL literal, so each single quote in
            ' it is doubled to keep the literal from ending early.
            s.Execute("INSERT INTO csl_Reports (csl_Company, ReportKey, ReportName, ReportType, ReportUser, ReportAccesslevel, ReportXML) VALUES (1, 9, 'First quarter', 'R', 1, 0, N'" & Tools.CslXml.SerialiseToXml(ro).Replace("'", "''") & "')")
            s.Main.Show()
            Application.DoEvents()
            Dim reports = MainWindowTests.OpenFromNavigation(s.Main, "Reports", "Reports")
            ' The stored report is made the active row, which RunReport acts on.
            reports.grdData.ActiveRow = reports.grdData.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow)().Single(Function(r) CStr(r.Cells("ReportName").Value) = "First quarter")
            ' As with any saved report, one Next in the reopened wizard runs it.
            Dim messages = New Dialogs().Answer(Of TallyProWin.WinForms.ReportWizard2)(Sub(w) Drive(w, Sub() Member(w, "btnNext").PerformClick(), _Failure)).Run(Sub() reports.ProcessToolbarClick("RunReport", ""))
            Assert.Null(_Failure)
            Assert.Empty(messages)
            ' The totals are checked on the first band's column formulas rather than on computed
            ' values.
            Dim columns = CType(s.Main.ActiveMdiChild.Controls.Find("ctlDataGrid", True)(0), briteZo.talvilixUserControls.talvilixDataGrid).grdData.DisplayLayout.Bands(0).Columns
            ' The first block's total adds only Prd1 to Prd3, the periods up to the 31 March end
            ' date, not all six.
            Assert.Equal("[Prd1] + [Prd2] + [Prd3]", columns("Total16").Formula)
            ' The second block's total has only Prd4.
            Assert.Equal("[Prd4]", columns("Total22").Formula)
        End Using
    End Sub

    ''' <summary>The forecast from the Accounting group: a forecast period typed in, uploaded, and read back on reload.</summary>
    <Fact>
    Public Sub ForecastTypedIsUploadedAndReadBack()
        Using s As New TpWinSession()
            ' One sales ledger client, C1, gives the forecast grid a single row.
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status) VALUES (1, 'C1', 'Acme', 0)")
            s.Main.Show()
            Application.DoEvents()
            Dim f As Form = MainWindowTests.OpenLink(s.Main, "Accounting", "Forecast")
            Assert.IsType(Of TallyProWin.WinForms.Forecast)(f)
            ' LoadForecast brings up the period choice that is filled in next.
            CType(f, briteZo.briteZoForms.talvilixChildForm).ProcessToolbarClick("LoadForecast", "")
            Application.DoEvents()
            Dim company = TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany
            Dim periods = Member(f, "ddlPeriods")
            ' Items are cast through IEnumerable because Member returns Object; the item whose Tag
            ' equals the company's YearNumber is picked.
            periods.SelectedItem = CType(periods.Items, IEnumerable).Cast(Of Infragistics.Win.ValueListItem)().Single(Function(i) CInt(i.Tag) = company.YearNumber)
            ' OK loads the forecast grid, and no message may appear.
            Assert.Empty(New Dialogs().Run(Sub() Member(f, "btnOk").PerformClick()))
            Dim grid As Infragistics.Win.UltraWinGrid.UltraGrid = Member(f, "grdForecast")
            ' The first cell holds the client code.
            Assert.Equal("C1", CStr(grid.Rows(0).Cells(0).Value))
            ' The last of the twelve periods is a forecast one.
            grid.Rows(0).Cells(17).Value = 500
            ' The two Yes replies answer, in order, the two questions asserted below: upload, then
            ' reload.
            Dim messages = New Dialogs().Reply(DialogResult.Yes, DialogResult.Yes).Run(Sub() CType(f, briteZo.briteZoForms.talvilixChildForm).ProcessToolbarClick("UploadForecast", ""))
            Assert.Equal({"Upload Changes?", "Changes Uploaded - Reload Forecast?"}, messages)
            ' The value written to cell 17 is stored as Value6 of period 12 for client C1.
            Assert.Equal(500D, CDec(s.Scalar("SELECT Value6 FROM PeriodValues WHERE csl_Company = 1 AND AppObject = 'C' AND Code = 'C1' AND Period = 12")))
            ' The grid is fetched again after the reload before its value is read back.
            grid = Member(f, "grdForecast")
            Assert.Equal(500, CInt(grid.Rows(0).Cells(17).Value))
        End Using
    End Sub

    ''' <summary>Charts from the Reports group: an employee's actual daily hours for a week, from the seeded time postings.</summary>
    <Fact>
    Public Sub ChartDrawsAnEmployeesActualHoursForTheWeek()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO Employees (csl_Company, Number, FirstName, LastName, Status) VALUES (1, 5, 'Ann', 'Lee', 0), (1, 6, 'Bob', 'Ray', 0)")
            ' Ann Lee has TS postings of 7.5 on Monday 2 March and 2 on Wednesday 4 March, plus an
            ' EX posting of 9 that same Wednesday.
            s.Execute("INSERT INTO TransactionsLive (csl_Company, tID, tSource, tEmployee, tMainCode, tDate, tValue5) VALUES (1, 1, 'TS', 5, 'J1', '2026-03-02 00:00:00', 7.5), (1, 2, 'TS', 6, 'J2', '2026-03-03 00:00:00', 4), (1, 3, 'TS', 5, 'J2', '2026-03-04 00:00:00', 2), (1, 4, 'EX', 5, 'J1', '2026-03-04 00:00:00', 9)")
            s.Main.Show()
            Application.DoEvents()
            Dim f As Form = MainWindowTests.OpenLink(s.Main, "Reports", "Charts")
            Assert.IsType(Of TallyProWin.WinForms.Charts)(f)
            ' Options opens the chart settings that the following lines fill in.
            CType(f, briteZo.briteZoForms.talvilixChildForm).ProcessToolbarClick("Options", "")
            Application.DoEvents()
            Member(f, "ddlViewType").SelectedIndex = 0
            ' Wednesday 4 March 2026 falls in the week from Monday 2 to Sunday 8 March.
            Member(f, "dtpEDate").Value = New Date(2026, 3, 4)
            Dim employees = Member(f, "ddlEmployee")
            employees.SelectedItem = CType(employees.Items, IEnumerable).Cast(Of Infragistics.Win.ValueListItem)().Single(Function(i) i.DisplayText = "Ann Lee")
            Member(f, "uceActual").Checked = True
            Member(f, "ddlChartTypes").SelectedIndex = 0
            Assert.Empty(New Dialogs().Run(Sub() Member(f, "btnOk").PerformClick()))
            Dim data As DataTable = Member(f, "chtMain").Data.DataSource
            ' Eight columns: the series label plus seven days.
            Assert.Equal(8, data.Columns.Count)
            ' Monday 7.5, Tuesday 0, Wednesday 2: only the TS posting counts on Wednesday, not the
            ' EX 9, and the other days are 0.
            Assert.Equal({"Actual", "7.5", "0", "2", "0", "0", "0", "0"}, data.Rows.Cast(Of DataRow)().Single().ItemArray.Select(Function(v) Convert.ToString(v)).ToArray())

            ' A Sunday charts the week it ends, from Monday 2 March.
            CType(f, briteZo.briteZoForms.talvilixChildForm).ProcessToolbarClick("Options", "")
            ' Sunday 8 March ends that same week, so the row matches the Wednesday result.
            Member(f, "dtpEDate").Value = New Date(2026, 3, 8)
            Assert.Empty(New Dialogs().Run(Sub() Member(f, "btnOk").PerformClick()))
            data = Member(f, "chtMain").Data.DataSource
            Assert.Equal({"Actual", "7.5", "0", "2", "0", "0", "0", "0"}, data.Rows.Cast(Of DataRow)().Single().ItemArray.Select(Function(v) Convert.ToString(v)).ToArray())

            ' By company, the week has no company rows to chart.
            CType(f, briteZo.briteZoForms.talvilixChildForm).ProcessToolbarClick("Options", "")
            ' Index 2 of rblSelect is the by-company choice; only this setting changes from the
            ' previous run.
            Member(f, "rblSelect").CheckedIndex = 2
            Assert.Empty(New Dialogs().Run(Sub() Member(f, "btnOk").PerformClick()))
            ' No row is charted for the company selection.
            Assert.Empty(CType(Member(f, "chtMain").Data.DataSource, DataTable).Rows)
        End Using
    End Sub

    ''' <summary>The report viewer from the Reports group: the seeded report listed, its date and client lookup asked for, its rows loaded into the preview.</summary>
    <Fact>
    Public Sub ReportViewerRunsAStoredReportWithItsParameter()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO Employees (csl_Company, Number, FirstName, LastName, Status) VALUES (1, 5, 'Ann', 'Lee', 0), (1, 6, 'Bob', 'Ray', 0)")
            ' Ann has J1 7.5 on 2 March and J2 2 on 4 March; Bob has J2 4 on 3 March.
            s.Execute("INSERT INTO TransactionsLive (csl_Company, tID, tSource, tEmployee, tMainCode, tDate, tValue5) VALUES (1, 1, 'TS', 5, 'J1', '2026-03-02 00:00:00', 7.5), (1, 2, 'TS', 6, 'J2', '2026-03-03 00:00:00', 4), (1, 3, 'TS', 5, 'J2', '2026-03-04 00:00:00', 2)")
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status) VALUES (1, 'C1', 'Acme', 0), (1, 'C2', 'Beta', 0)")
            ' Jobs J1 and J2 belong to client C1, and J3 to C2.
            s.Execute("INSERT INTO CostLedger (csl_Company, Code, Title, SalesCode, Status) VALUES (1, 'J1', 'Audit', 'C1', 0), (1, 'J2', 'Tax', 'C1', 0), (1, 'J3', 'Books', 'C2', 0)")
            ' Bob's 3 hours on J3 belong to client C2, so the C1 filter must leave them out.
            s.Execute("INSERT INTO TransactionsLive (csl_Company, tID, tSource, tEmployee, tMainCode, tDate, tValue5) VALUES (1, 4, 'TS', 6, 'J3', '2026-03-05 00:00:00', 3)")
            ' Another company's report of the same name, stored before this one, is not the one loaded.
            s.Execute("INSERT INTO csl_Reports (csl_Company, ReportKey, ReportName, ReportType, ReportAccesslevel, ReportXML) SELECT 0, 2, ReportName, ReportType, ReportAccesslevel, ReportXML FROM csl_Reports WHERE ReportKey = 1")
            ' Report key 1 moves to company 2 and gets different XML, while its copy, key 2, sits
            ' under company 0.
            s.Execute("UPDATE csl_Reports SET csl_Company = 2, ReportXML = N'<Reports><Report><Name>Fees by partner</Name></Report></Reports>' WHERE ReportKey = 1")
            s.Main.Show()
            Application.DoEvents()
            Dim f As Form = Nothing
            ' f is set inside the lambda so the form is kept even though the opening runs under
            ' Dialogs.
            Assert.Empty(New Dialogs().Run(Sub() f = MainWindowTests.OpenLink(s.Main, "Reports", "Report viewer")))
            Assert.IsType(Of TallyProWin.WinForms.ReportViewer)(f)
            Dim messages = New Dialogs().Run(Sub() CType(f, briteZo.briteZoForms.talvilixChildForm).ProcessToolbarClick("ReportOptions", ""))
            Assert.Empty(messages)
            Dim reportsList = Member(f, "ulvReports")
            ' Only "Time by client" is listed for this company.
            Assert.Equal({"Time by client"}, CType(reportsList.Items, IEnumerable).Cast(Of Object)().Select(Function(i) CStr(i.Key)).ToArray())
            ' The item is selected both in the inner ListView and through Activate on the wrapper,
            ' and then the protected OnClick is invoked by reflection, as a mouse click would
            ' raise it.
            CType(reportsList.Controls(0), ListView).Items(0).Selected = True
            reportsList.Items(0).Activate()
            reportsList.GetType().GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(reportsList, {EventArgs.Empty})
            ' Choosing the report opens the Parameters dialog, which is answered from inside it.
            messages = New Dialogs().Answer(Of TallyProWin.WinForms.Parameters)(
                Sub(p) Drive(p,
                Sub()
                    ' The inputs are found by their Tag in GroupBox2; Single fails if a tag is
                    ' missing or repeated.
                    Dim picker As Object = CType(Member(p, "GroupBox2"), Control).Controls.Cast(Of Control)().Single(Function(c) CStr(c.Tag) = "From Date")
                    ' From Date is 3 March 2026, which leaves out Ann's J1 row of 2 March.
                    picker.Value = New Date(2026, 3, 3)
                    ' The client lookup: its value reaches the query, its text the page header.
                    Dim client As Object = CType(Member(p, "GroupBox2"), Control).Controls.Cast(Of Control)().Single(Function(c) CStr(c.Tag) = "Client:prvClients|Name")
                    ' Client C1 limits the rows to jobs J1 and J2.
                    client.Value = "C1"
                    Member(p, "btnAccept").PerformClick()
                End Sub, _Failure)).Run(Sub() Member(f, "btnOk").PerformClick())
            Assert.Null(_Failure)
            Assert.Empty(messages)
            Dim report = Member(f, "C1Report1")
            ' The date parameter shows on the page as "03 Mar 2026".
            Assert.Equal("03 Mar 2026", report.Fields("Param2").Text)
            ' The client parameter shows C1's title, Acme, not its code.
            Assert.Equal("Acme", report.Fields("Param3").Text)
            Dim rows As DataTable = report.DataSource.Recordset
            ' Traced: Bob J2 4 (3 Mar) and Ann J2 2 (4 Mar) remain; Ann J1 7.5 is before From
            ' Date, and Bob J3 3 belongs to C2.
            Assert.Equal({"Bob Ray:J2:4", "Ann Lee:J2:2"}, rows.Rows.Cast(Of DataRow)().Select(Function(r) r("Employee") & ":" & r("Job") & ":" & CDec(r("Hours")).ToString("0.##")).ToArray())
            ' The preview shows the same report object whose fields were just checked.
            Assert.Same(report, Member(f, "ppvReport").Document)
        End Using
    End Sub

    ''' <summary>The report viewer for a user whom no stored report is open to: it opens with an empty list.</summary>
    <Fact>
    Public Sub ReportViewerOpensWithNoReportOpenToTheUser()
        Using s As New TpWinSession()
            ' Every stored report gets access level 99, which the summary says is open to no
            ' report for this user.
            s.Execute("UPDATE csl_Reports SET ReportAccesslevel = 99")
            s.Main.Show()
            Application.DoEvents()
            Dim f As Form = Nothing
            ' Opening the viewer and its ReportOptions click run under one Dialogs, so a message
            ' from either step fails the test.
            Dim messages = New Dialogs().Run(Sub()
                                                 f = MainWindowTests.OpenLink(s.Main, "Reports", "Report viewer")
                                                 CType(f, briteZo.briteZoForms.talvilixChildForm).ProcessToolbarClick("ReportOptions", "")
                                             End Sub)
            Assert.Empty(messages)
            ' The list is read through IEnumerable because Member returns Object.
            Assert.Empty(CType(Member(f, "ddlListBox").Items, IEnumerable).Cast(Of Object)())
        End Using
    End Sub

    ''' <summary>
    ''' Drive sets this field through ByRef. xUnit creates a new class instance for each test, so it
    ''' starts as Nothing in every test.
    ''' </summary>
    Private _Failure As Exception

    ''' <summary>The report's rows under their employee group rows, as "employee:hours".</summary>
    Private Shared Function HoursByEmployee(grid As briteZo.talvilixUserControls.talvilixDataGrid) As String()
        ' Every top-level row must be a group-by row, or the cast throws; the child rows are then
        ' flattened in group order. The format "0.##" turns 7.50 into "7.5" and 4 into "4".
        Return grid.grdData.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridGroupByRow)().SelectMany(Function(g) g.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow)()).Select(Function(r) CStr(r.Cells("Employee").Value) & ":" & CDec(r.Cells("Hours").Value).ToString("0.##")).ToArray()
    End Function

    ''' <summary>Runs the steps inside a modal dialog; a failed step closes the dialog and is kept for the test to check.</summary>
    Friend Shared Sub Drive(dialog As Form, steps As Action, ByRef failure As Exception)
        ' Any exception from the steps is caught here, so an assertion failing inside a modal
        ' dialog does not escape the dialog's message loop.
        Try
            steps()
        Catch ex As Exception
            ' The dialog is closed first, so its modal loop ends and the outer Run returns; the
            ' caller then asserts that failure is Nothing.
            dialog.Close()
            failure = ex
        End Try
    End Sub

    ''' <summary>
    ''' Controls are looked up by name through reflection, including non-public members.
    ''' </summary>
    Friend Shared Function Member(owner As Object, name As String) As Object
        Dim flags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic
        ' A property of that name is tried first; only if there is none is a field named with a
        ' leading underscore read.
        Dim p = owner.GetType().GetProperty(name, flags)
        If p IsNot Nothing Then Return p.GetValue(owner)
        Return owner.GetType().GetField("_" & name, flags).GetValue(owner)
    End Function

    ''' <summary>Clicks the header of the wizard's tab of that index, as the user does.</summary>
    Private Shared Sub ClickTab(wizard As Form, index As Integer)
        Dim tabs As Infragistics.Win.UltraWinTabControl.UltraTabControl = Member(wizard, "tab1")
        ' The tab control wraps a single inner TabControl, whose tab rectangles give the header
        ' positions.
        Dim strip = tabs.Controls.OfType(Of TabControl)().Single()
        ' The inner page index of the requested tab is looked up, rather than assuming it equals
        ' the tab's own index.
        Dim header = strip.GetTabRect(strip.TabPages.IndexOf(tabs.Tabs(index).TabPage))
        ' The press is at the header's centre; for example, a rectangle at X 100 with width 80
        ' gives x = 100 + 80 \ 2 = 140.
        GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(strip, {New MouseEventArgs(MouseButtons.Left, 1, header.X + header.Width \ 2, header.Y + header.Height \ 2, 0)})
    End Sub

    Friend Shared Sub ClickLink(link As LinkLabel)
        ' The protected OnLinkClicked is invoked with no link object, which raises LinkClicked
        ' just as a user's click does.
        GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(link, {New LinkLabelLinkClickedEventArgs(Nothing)})
    End Sub

    Friend Shared Function Find(parent As Control, name As String) As Object
        ' The search includes nested controls, and Single fails the test if the name matches no
        ' control or more than one.
        Return parent.Controls.Find(name, True).Single()
    End Function
End Class
