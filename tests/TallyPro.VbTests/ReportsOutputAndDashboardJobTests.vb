Imports TallyPro.VbTests.ReportsJobTests
Imports Xunit

''' <summary>
''' Reports: the report wizard's publish options, PDF and graph outputs, and the home page's other links, behind the licence check.
''' </summary>
Public Class ReportsOutputAndDashboardJobTests
    ''' <summary>Publish from the wizard's page set-up: its page set-up accepted as it opens and the font chosen there are saved with the report's definition.</summary>
    <Fact>
    Public Sub WizardSavesTheFontChosenInPublish()
        Using s As New TpWinSession()
            Dim reports = Arrange(s)
            Dim chosen As Drawing.Font = Nothing
            Dim messages = New Dialogs().Answer(Of TallyProWin.WinForms.ReportWizard2)(
                Sub(w) Drive(w,
                Sub()
                    ToOutputPage(w)
                    Member(w, "ddlSave").Text = "Me Only"
                    Member(w, "txtReportName").Text = "Hours"
                    ClickLink(Member(w, "lnkPageSetup"))
                    Member(w, "btnNext").PerformClick()
                End Sub, _Failure)).Answer(Of TallyProWin.WinForms.Publish)(
                Sub(p) Drive(p,
                Sub()
                    AcceptNextCommonDialog()
                    ClickLink(Member(p, "lnkPageSetup"))
                    AcceptNextCommonDialog()
                    ClickLink(Member(p, "lnkFontSetup"))
                    chosen = Member(p, "FontDialog1").Font
                    Assert.Equal(chosen.Name, Member(p, "txtFontName").Text)
                    Member(p, "btnAccept").PerformClick()
                End Sub, _Failure)).Run(Sub() reports.ProcessToolbarClick("CreateReport", ""))
            Assert.Null(_Failure)
            Assert.Empty(messages)
            Assert.NotEqual("Arial", chosen.Name)
            Dim definition = CStr(s.Scalar("SELECT ReportXML FROM csl_Reports WHERE ReportName = 'Hours' AND ReportType = 'R'"))
            Assert.Contains("<FontName>" & chosen.Name & "</FontName>", definition)
            Assert.Contains("<MarginTop>39</MarginTop>", definition)
        End Using
    End Sub

    ''' <summary>The wizard's PDF output: the built report exported to the file named, on the publish options' A4 page.</summary>
    <Fact>
    Public Sub WizardExportsTheReportToPdf()
        Using s As New TpWinSession()
            Dim reports = Arrange(s)
            Dim file = IO.Path.Combine(IO.Path.GetTempPath(), "reports-" & Guid.NewGuid().ToString("N") & ".pdf")
            Dim messages = New Dialogs().Answer(Of TallyProWin.WinForms.ReportWizard2)(
                Sub(w) Drive(w,
                Sub()
                    ToOutputPage(w)
                    Member(w, "ddlFormat").SelectedIndex = 2
                    Member(w, "txtFileName").Text = file
                    Member(w, "btnNext").PerformClick()
                End Sub, _Failure)).Run(Sub() reports.ProcessToolbarClick("CreateReport", ""))
            ' The export then opens the file in the desktop's viewer for PDF, which this machine may lack.
            Assert.True(_Failure Is Nothing OrElse TypeOf _Failure Is ComponentModel.Win32Exception, _Failure?.ToString())
            Assert.Empty(messages)
            Dim pdf = IO.File.ReadAllText(file, Text.Encoding.GetEncoding(28591))
            IO.File.Delete(file)
            Assert.StartsWith("%PDF", pdf)
            Assert.Contains("/MediaBox [0 0 595", pdf)
            Assert.Contains("(Bob Ray)", pdf)
            Assert.Contains("(7.5)", pdf)
        End Using
    End Sub

    ''' <summary>A graph from the Graphs view's toolbar: one stacked column, a chart type and a name; it is saved as a graph and the Charts screen opens.</summary>
    <Fact>
    Public Sub GraphWizardSavesTheGraphAndOpensTheCharts()
        Using s As New TpWinSession()
            Arrange(s)
            Dim graphs = MainWindowTests.OpenFromNavigation(s.Main, "Reports", "Graphs")
            ' With no graph listed yet, designing, running or deleting one does nothing.
            For Each tool In {"DesignGraph", "RunGraph", "DeleteGraph"}
                Assert.Empty(New Dialogs().Run(Sub() graphs.ProcessToolbarClick(tool, "")))
            Next
            Dim messages = New Dialogs().Answer(Of TallyProWin.WinForms.ReportWizard2)(
                Sub(w) Drive(w,
                Sub()
                    Assert.Equal("Graph Wizard", w.Header)
                    Member(w, "ddlDataViews").Value = "zzzPG_0_TimeL"
                    Member(w, "btnNext").PerformClick()
                    ' A graph takes one column: the second tick is refused.
                    Dim items = CType(Member(w, "ulvAvailableColumns").Controls(0), ListView).Items.Cast(Of ListViewItem)().ToList()
                    items.Single(Function(i) i.Text.Trim() = "Employee").Checked = True
                    items.Single(Function(i) i.Text.Trim() = "Code").Checked = True
                    Assert.Equal(1, Member(w, "ulvAvailableColumns").CheckedItems.Count)
                    Member(w, "btnNext").PerformClick()
                    Member(w, "btnNext").PerformClick()
                    Assert.Equal("Column Chart", Member(w, "ddlGraphTypes").Text)
                    Member(w, "ddlSave").Text = "Everyone"
                    Member(w, "txtReportName").Text = "Hours chart"
                    Member(w, "btnNext").PerformClick()
                End Sub, _Failure)).Run(Sub() graphs.ProcessToolbarClick("CreateGraph", ""))
            Assert.Null(_Failure)
            Assert.Empty(messages)
            Assert.IsType(Of TallyProWin.WinForms.Charts)(s.Main.ActiveMdiChild)
            Dim definition = CStr(s.Scalar("SELECT ReportXML FROM csl_Reports WHERE ReportName = 'Hours chart' AND ReportType = 'G'"))
            Assert.Contains("<FieldName>Employee</FieldName>", definition)
            Assert.Contains("<IsSummary>true</IsSummary>", definition)
        End Using
    End Sub

    ''' <summary>The home page's other links: overdue workflow steps counted and listed, the period end screen, and the current employee's appointments counted and opened in the scheduler.</summary>
    <Fact>
    Public Sub DashboardOpensOverdueWorkflowsPeriodEndAndScheduler()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO WorkflowActuals (csl_Company, ActualsKey, AppObject, ObjectKey, WorkflowCode, ActualUser, Phase, Description, DateDue) VALUES (1, 1, 'J', 'J1', 'WF', 1, 1, 'Sign off', '2026-01-05 00:00:00'), (1, 2, 'J', 'J1', 'WF', 1, 2, 'Bill', '2099-01-05 00:00:00')")
            s.Main.Show()
            Application.DoEvents()
            Dim home As Form = s.Main.MdiChildren.Single(Function(f) f.Name = "frmHome")
            Assert.StartsWith("1 ", CStr(Find(home, "lnkWorkflows").Value))
            ClickLink(Find(home, "lnkWorkflows"))
            Application.DoEvents()
            Dim overdue As briteZo.talvilixUserControls.talvilixDataGrid = s.Main.ActiveMdiChild.Controls.Find("ctlDataGrid", True)(0)
            Assert.Equal(1, overdue.grdData.Rows.Count)

            ClickLink(Find(home, "lnkPYEnd"))
            Application.DoEvents()
            Assert.IsType(Of TallyProWin.WinForms.PeriodYearEnd)(s.Main.ActiveMdiChild)

            ' An appointment today, saved through the program's own resource plan, is counted on refresh.
            Dim plan As New Infragistics.Win.UltraWinSchedule.UltraCalendarInfo()
            Dim resource As New TallyProCommon.Resource()
            Assert.True(resource.GetData(plan))
            plan.Appointments.Add(Today.AddHours(10), Today.AddHours(11), "Visit").Owner = plan.Owners(CStr(TallyProCommon.Classes.AppVars.ThisTpApp.CurrentEmployee.Number))
            Assert.True(resource.SaveData(plan))
            ClickLink(Find(home, "lnkRefresh"))
            Assert.StartsWith("Today - 1", CStr(Find(home, "lnkScheduler").Value))
            ClickLink(Find(home, "lnkScheduler"))
            Application.DoEvents()
            Assert.IsType(Of TallyProWin.WinForms.Scheduler)(s.Main.ActiveMdiChild)
        End Using
    End Sub

    Private _Failure As Exception

    ''' <summary>Seeded time postings, and the Reports view open.</summary>
    Private Shared Function Arrange(s As TpWinSession) As briteZo.talvilixUserControls.talvilixDataGrid
        s.Execute("INSERT INTO Employees (csl_Company, Number, FirstName, LastName, Status) VALUES (1, 5, 'Ann', 'Lee', 0), (1, 6, 'Bob', 'Ray', 0)")
        s.Execute("INSERT INTO TransactionsLive (csl_Company, tID, tSource, tEmployee, tMainCode, tDate, tValue5) VALUES (1, 1, 'TS', 5, 'J1', '2026-03-02 00:00:00', 7.5), (1, 2, 'TS', 6, 'J2', '2026-03-03 00:00:00', 4), (1, 3, 'TS', 5, 'J2', '2026-03-04 00:00:00', 2)")
        s.Main.Show()
        Application.DoEvents()
        Return MainWindowTests.OpenFromNavigation(s.Main, "Reports", "Reports")
    End Function

    ''' <summary>Employee and hours from the time view, not saved: the wizard then stands on its output page.</summary>
    Private Shared Sub ToOutputPage(w As Form)
        Member(w, "ddlDataViews").Value = "zzzPR_0_TimeL"
        Member(w, "btnNext").PerformClick()
        For Each item As ListViewItem In CType(Member(w, "ulvAvailableColumns").Controls(0), ListView).Items
            If item.Text.Trim() = "Employee" OrElse item.Text.Trim() = "Hours" Then item.Checked = True
        Next
        Member(w, "btnNext").PerformClick()
        Member(w, "btnNext").PerformClick()
        Member(w, "ddlSave").Text = "No"
    End Sub

    ''' <summary>Presses OK on the next system common dialog (font, page set-up) that opens.</summary>
    Private Shared Sub AcceptNextCommonDialog()
        Dim watch As New Timer With {.Interval = 50}
        AddHandler watch.Tick,
            Sub()
                Dim d = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "DialogForm" AndAlso f.Visible)
                If d Is Nothing Then Exit Sub
                watch.Dispose()
                CType(d.AcceptButton, Button).PerformClick()
            End Sub
        watch.Start()
    End Sub
End Class
