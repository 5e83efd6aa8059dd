Imports briteZo
Imports briteZo.talvilixUserControls
Imports Xunit

''' <summary>
''' Reports > Staff utilisation report (SUROptions), behind the licence check.
''' </summary>
Public Class StaffUtilisationReportTests
    ''' <summary>
    ''' A week posted on the weekly timesheet (chargeable and not) and two postings by hand, one on the
    ''' first day of the 16 weeks and one on the run date (outside them): Accept with no e-mail address
    ''' shows the server's error; with one, the report is mailed with each live employee's hours,
    ''' chargeable hours, standard hours and utilisation for each week.
    ''' </summary>
    <Fact>
    Public Sub AcceptMailsEachLiveEmployeesWeeklyUtilisation()
        ' Walks back from four weeks ago to a Monday, so the reported week starts on a Monday well
        ' in the past.
        Dim week As Date = Date.Today.AddDays(-28)
        While week.DayOfWeek <> DayOfWeek.Monday
            week = week.AddDays(-1)
        End While
        ' 105 days is 15 weeks, so first and week are the first and last of 16 Mondays, which
        ' gives the 16 rows per employee checked below.
        Dim first As Date = week.AddDays(-105)
        Using s As New TpWinSession()
            ' Marks the test's start a second early; the mail lookup keeps only files written at
            ' or after it.
            Dim started As Date = Now.AddSeconds(-1)
            ' StdHours 37.5 is the standard-hours figure on this employee's rows of the report.
            s.Execute("UPDATE Employees SET LastTimeSheet = '" & week.AddDays(-1).ToString("yyyy-MM-dd") & "', Rate1 = 100, StdHours = 37.5 WHERE csl_Company = 1 AND Number = 1")
            s.Execute("INSERT INTO Employees (csl_Company, Number, FirstName, LastName, StdHours, Status) VALUES (1, 2, 'Ann', 'Lee', 20, 0)")
            ' Status 9 keeps this employee off the report: only employees 1 and 2 have rows in it.
            s.Execute("INSERT INTO Employees (csl_Company, Number, FirstName, LastName, StdHours, Status) VALUES (1, 3, 'Old', 'Hand', 35, 9)")
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status) VALUES (1, 'C001', 'Acme Ltd', 0)")
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status) VALUES (1, 'C002', 'Beta Ltd', 0)")
            s.Execute("INSERT INTO WorkTypes (csl_Company, Code, Description, Chargeable, Status, Band) VALUES (1, 'ADV', 'Advice', 1, 0, 1)")
            s.Execute("INSERT INTO WorkTypes (csl_Company, Code, Description, Chargeable, Status, Band) VALUES (1, 'ADM', 'Admin', 0, 0, 0)")
            ' Two favourites make the populated timesheet hold exactly two rows, which the 1 -
            ' advice indexing below relies on.
            s.Execute("INSERT INTO Favourites (csl_Company, MainCode, Employee) VALUES (1, 'C001', 1)")
            s.Execute("INSERT INTO Favourites (csl_Company, MainCode, Employee) VALUES (1, 'C002', 1)")
            ' Four band-1 hours for employee 2 on the first reported Monday: 4 / 20 standard hours
            ' gives the 20.00% on that employee's first row.
            s.Execute("INSERT INTO TransactionsLive (csl_Company, tID, tSource, tMainCode, tDate, tValue5, tBand, tEmployee, tYear, tPeriod) VALUES (1, 901, 'TS', 'C001', '" & first.ToString("yyyy-MM-dd") & " 00:00:00', 4, '1', 2, 1, 1)")
            ' Nine hours dated a week after the last reported Monday, so they must not show in
            ' employee 1's 20 hours for that week.
            s.Execute("INSERT INTO TransactionsLive (csl_Company, tID, tSource, tMainCode, tDate, tValue5, tBand, tEmployee, tYear, tPeriod) VALUES (1, 902, 'TS', 'C001', '" & week.AddDays(7).ToString("yyyy-MM-dd") & " 00:00:00', 9, '1', 1, 1, 1)")
            ' Without an address, the first Accept below fails with the server's error.
            s.Execute("UPDATE csl_Users SET EMail = NULL WHERE csl_Company = 1 AND Number = 1")
            ' Reloads the app's data so the rows written straight to the database above are seen.
            TallyProCommon.TpApp.RefreshTallyProData()
            s.Main.Show()
            Application.DoEvents()
            Dim d As New Dialogs()

            ' The week on the weekly timesheet: 7 + 8 hours of chargeable advice, 5 of admin.
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Time and expenses", "Weekly timesheet")
            d.Run(Sub() grid.ProcessToolbarClick("PopulateTs", ""))
            d.Run(Sub() CType(s.Main.ActiveMdiChild.Controls.Find("btnOk", True).Single(), Button).PerformClick())
            ' Row of client C001; the other row is 1 - advice, 0 or 1.
            Dim advice As Integer = Array.IndexOf(grid.GetAll("MainCode"), "C001")
            grid.UpdateCellValue(advice, "WorkType", "ADV")
            grid.UpdateCellValue(advice, "Hours1", 7D)
            grid.UpdateCellValue(advice, "Hours2", 8D)
            ' ADM is not chargeable, so these 5 hours count in Hours but not ChargeableHours: 20
            ' hours, 15 chargeable, 15 / 37.5 = 40.00%.
            grid.UpdateCellValue(1 - advice, "WorkType", "ADM")
            grid.UpdateCellValue(1 - advice, "Hours3", 5D)
            d.Run(Sub() grid.ProcessToolbarClick("Post_Review", ""))
            Dim review As talvilixDataGrid = TimeJobTests.OpenGrid(s, "TsWeekly_Review")
            d.Reply(DialogResult.Yes).Run(Sub() review.ProcessToolbarClick("Post_Submit", ""))
            ' The seeded postings 901 and 902 are left out, leaving only the timesheet's 7 + 8 +
            ' 5.
            Assert.Equal(20D, CDec(s.Scalar("SELECT SUM(tValue5) FROM TransactionsLive WHERE tEmployee = 1 AND tSource = 'TS' AND tID NOT IN (901, 902)")))

            ' Reports > Staff utilisation report, the Monday of that week, Accept: first with no address to mail to.
            MainWindowTests.OpenLink(s.Main, "Reports", "Staff utilisation report")
            Dim form As Form = s.Main.MdiChildren.OfType(Of TallyProWin.WinForms.SUROptions)().Single()
            ' The run date is set late-bound through Object.
            CType(form.Controls.Find("dtpRunDate", True)(0), Object).Value = week
            Dim accept As Button = CType(form.Controls.Find("btnAccept", True)(0), Button)
            d.Run(Sub() accept.PerformClick())
            Assert.Contains("You have no e-mail address", d.Messages.Last())

            ' The address goes straight into the database; the next Accept is expected to pick it
            ' up.
            s.Execute("UPDATE csl_Users SET EMail = 'utilisation@example.com' WHERE csl_Company = 1 AND Number = 1")
            d.Run(Sub() accept.PerformClick())
            Assert.StartsWith("Report successfully generated.", d.Messages.Last())
            ' Mails land as files in this folder; exactly one written since the test started must
            ' be addressed to the new address.
            Dim mail As String = IO.Directory.GetFiles("/tmp/TallyPro/Mail").Where(Function(f) IO.File.GetLastWriteTime(f) >= started).Select(Function(f) IO.File.ReadAllText(f)).Single(Function(m) m.Contains("To: utilisation@example.com"))
            ' The attachment's name carries the date a week after the run date.
            Dim name As String = "QUARIZOStaffUtilisation" & week.AddDays(7).ToString("yyyyMMdd") & ".csv"
            ' From the attachment name, the lazy match skips to the first blank line, which ends
            ' the part's headers, and captures the base64 body with its line breaks.
            Dim part = Text.RegularExpressions.Regex.Match(mail, Text.RegularExpressions.Regex.Escape(name) & ".*?\r?\n\r?\n([A-Za-z0-9+/=\r\n]+)", Text.RegularExpressions.RegexOptions.Singleline)
            ' Line breaks are removed before decoding, since they split the base64 body; empty
            ' lines are dropped from the CSV.
            Dim lines As String() = Text.Encoding.UTF8.GetString(Convert.FromBase64String(part.Groups(1).Value.Replace(vbCr, "").Replace(vbLf, ""))).Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)

            Assert.Equal("Employee,Name,WeekStart,Hours,ChargeableHours,StandardHours,Utilisation", lines(0))
            ' 33 lines: the header plus 16 weeks for each of the two live employees.
            Assert.Equal(33, lines.Length)
            Assert.Equal("1,System Administrator," & first.ToString("yyyy-MM-dd") & ",0.00,0.00,37.50,0.00%", lines(1))
            ' Row 16 is employee 1's last week, the timesheet week.
            Assert.Equal("1,System Administrator," & week.ToString("yyyy-MM-dd") & ",20.00,15.00,37.50,40.00%", lines(16))
            Assert.Equal("2,Ann Lee," & first.ToString("yyyy-MM-dd") & ",4.00,4.00,20.00,20.00%", lines(17))
            Assert.Equal("2,Ann Lee," & week.ToString("yyyy-MM-dd") & ",0.00,0.00,20.00,0.00%", lines(32))
        End Using
    End Sub

    ''' <summary>Reports > Staff utilisation report, the run date cleared, then Accept: a run date is asked for.</summary>
    <Fact>
    Public Sub AcceptWithTheRunDateClearedAsksForOne()
        Using s As New TpWinSession()
            s.Main.Show()
            Application.DoEvents()
            MainWindowTests.OpenLink(s.Main, "Reports", "Staff utilisation report")
            Dim form As Form = s.Main.MdiChildren.OfType(Of TallyProWin.WinForms.SUROptions)().Single()
            Dim messages = New Dialogs().Run(Sub()
                                                 ' Setting Value to Nothing clears the date; done
                                                 ' inside Run so the refusal is caught.
                                                 CType(form.Controls.Find("dtpRunDate", True)(0), Object).Value = Nothing
                                                 CType(form.Controls.Find("btnAccept", True)(0), Button).PerformClick()
                                             End Sub)
            ' The run date check is the only message, so the check comes before any e-mail lookup.
            Assert.Equal({"Please select a run date."}, messages)
        End Using
    End Sub
End Class
