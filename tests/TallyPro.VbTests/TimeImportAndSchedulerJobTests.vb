Imports System.IO
Imports briteZo
Imports briteZo.talvilixUserControls
Imports Infragistics.Documents.Excel
Imports Infragistics.Win.UltraWinExplorerBar
Imports Infragistics.Win.UltraWinSchedule
Imports Infragistics.Win.UltraWinTree
Imports Xunit

''' <summary>
''' Time, expenses and scheduling: imports, the scheduler and expense claims,
''' behind the licence check, from the main window's "Time and expenses" navigation group.
''' </summary>
Public Class TimeImportAndSchedulerJobTests
    ''' <summary>
    ''' The Excel billing import: from the ad hoc billings grid's "LoadBillings" target, a workbook
    ''' made by the tester is loaded and proceeded; its rows become billing postings.
    ''' </summary>
    <Fact>
    Public Sub LoadBillingsImportsAnExcelFileAsPostings()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status) VALUES (1, 'C001', 'Acme Ltd', 0)")
            s.Execute("INSERT INTO WorkTypes (csl_Company, Code, Description, Chargeable, Status, Band) VALUES (1, 'ADV', 'Advice', 1, 0, 1)")
            Dim rows As Object()() = {
                New Object() {"Date", "Client", "Job", "Memo", "Amount"},
                New Object() {"2024-01-08", "C001", "ADV", "Retainer", 250.5},
                New Object() {"2024-01-09", "C001", "ADV", "Extra advice", 99.5}}
            Dim file As String = SaveWorkbook("billings_", "Billings", rows)
            s.Main.Show()
            Application.DoEvents()
            Dim d As New Dialogs()

            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Time and expenses", "Ad hoc postings BL")
            d.Run(Sub() grid.ProcessToolbarClick("LoadBillings", ""))
            Dim form As Form = s.Main.MdiChildren.Single(Function(f) TypeOf f Is TallyProWin.WinForms.LoadBillings)
            Assert.Equal("Data imported successfully.", Proceed(d, form, file))
            Assert.Equal(2L, CLng(s.Scalar("SELECT COUNT(*) FROM TransactionsLive WHERE tMainCode = 'C001'")))
            ' Billings post as negative charges (the billed value taken off the work in progress).
            Assert.Equal(-350D, CDec(s.Scalar("SELECT SUM(tValue1) FROM TransactionsLive WHERE tSource = 'BL'")))
            Assert.Equal(0L, CLng(s.Scalar("SELECT COUNT(*) FROM TransactionsTemp")))
        End Using
    End Sub

    ''' <summary>
    ''' The scheduler (Time and expenses, "Scheduler"): the employee's appointments are kept in the
    ''' resource plan when it closes and read back when it opens; "Delete" (AppointmentsDelete) removes
    ''' those in the range typed.
    ''' </summary>
    <Fact>
    Public Sub SchedulerSavesReadsBackAndDeletesAppointments()
        Using s As New TpWinSession()
            s.Main.Show()
            Application.DoEvents()
            Dim d As New Dialogs()
            Dim form As TallyProWin.WinForms.Scheduler = OpenScheduler(s)
            Dim info As UltraCalendarInfo = Calendar(form)
            info.Appointments.Add(New Date(2024, 1, 8, 9, 0, 0), New Date(2024, 1, 8, 10, 0, 0), "Audit planning").OwnerKey = "1"
            info.Appointments.Add(New Date(2024, 3, 4, 14, 0, 0), New Date(2024, 3, 4, 15, 0, 0), "Tax review").OwnerKey = "1"
            form.Close()
            Assert.Equal(1L, CLng(s.Scalar("SELECT COUNT(*) FROM ResourcePlan WHERE csl_Company = 1 AND Number = 0 AND ScheduleInfo IS NOT NULL")))

            form = OpenScheduler(s)
            info = Calendar(form)
            Assert.Equal({"Audit planning", "Tax review"}, info.Appointments.Select(Function(a) a.Subject).OrderBy(Function(t) t))
            Assert.Equal("1", info.Appointments(0).Owner.Key)

            ' Delete from 1 to 31 January: the March appointment stays.
            d.Answer(Of TallyProWin.WinForms.AppointmentsDelete)(Sub(f)
                                                                     CType(f.Controls.Find("dtpFromDate", True).Single(), Object).Value = New Date(2024, 1, 1)
                                                                     CType(f.Controls.Find("dtpToDate", True).Single(), Object).Value = New Date(2024, 1, 31)
                                                                     CType(f.Controls.Find("btnAccept", True).Single(), Button).PerformClick()
                                                                 End Sub)
            d.Run(Sub() form.ProcessToolbarClick("Delete", ""))
            form.Close()
            form = OpenScheduler(s)
            Assert.Equal({"Tax review"}, Calendar(form).Appointments.Select(Function(a) a.Subject))
            form.Close()
        End Using
    End Sub

    ''' <summary>
    ''' The scheduler showing two employees (Options, separate): another employee's appointment opened
    ''' from the month view and the dialog cancelled stays that employee's.
    ''' </summary>
    <Fact>
    Public Sub SchedulerOpeningAnotherOwnersAppointmentKeepsItsOwner()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO Employees (csl_Company, Number, FirstName, LastName, Status, PostingDelegate) VALUES (1, 2, 'Ann', 'Lee', 0, 1)")
            s.Main.Show()
            Application.DoEvents()
            Dim form As TallyProWin.WinForms.Scheduler = OpenScheduler(s)
            Calendar(form).Appointments.Add(Date.Today.AddHours(9), Date.Today.AddHours(10), "Tax review").OwnerKey = "2"
            form.ProcessToolbarClick("Options", "")
            CType(form.Controls.Find("rblSelect", True).Single(), Object).CheckedIndex = 1
            CType(form.Controls.Find("ulvEmployees", True).Single(), Object).Items("2").CheckState = CheckState.Checked
            CType(form.Controls.Find("btnOk", True).Single(), Button).PerformClick()
            Dim list As ListView = form.Controls.Find("svwMonth", True).Single().Controls.OfType(Of ListView)().Single()
            list.Items(0).Selected = True
            Dim d As New Dialogs()
            d.Answer(Of TallyProWin.WinForms.Appointment)(Sub(f) f.CancelButton.PerformClick()).Run(
                Sub() GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(list, {EventArgs.Empty}))
            form.Close()
            form = OpenScheduler(s)
            Assert.Equal("2", Calendar(form).Appointments.Single().Owner.Key)
            form.Close()
        End Using
    End Sub

    ''' <summary>Saves the rows as the tester's one-sheet workbook in a new temporary file and returns its path.</summary>
    Friend Shared Function SaveWorkbook(prefix As String, sheetName As String, ParamArray rows As Object()()) As String
        Dim file As String = Path.Combine(Path.GetTempPath(), prefix & Guid.NewGuid().ToString("N") & ".xlsx")
        Dim book As New Workbook()
        Dim sheet As Worksheet = book.Worksheets.Add(sheetName)
        For r = 0 To rows.Length - 1
            For c = 0 To rows(r).Length - 1
                sheet.Rows(r).Cells(c).Value = rows(r)(c)
            Next
        Next
        book.Save(file)
        Return file
    End Function

    ''' <summary>Proceeds with the file on the import form, as its "Proceed" link does, deletes the file and returns the form's message once it shows.</summary>
    Friend Shared Function Proceed(d As Dialogs, form As Form, file As String) As String
        form.Controls.Find("txtFileName", True).Single().Text = file
        Dim messages As TextBox = CType(form.Controls.Find("tbMessages", True).Single(), TextBox)
        d.Run(Sub()
                  GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form.Controls.Find("hplProceed", True)(0), {New LinkLabelLinkClickedEventArgs(Nothing)})
                  Dim until As Date = Now.AddSeconds(20)
                  Do While messages.Text = "" AndAlso Now < until
                      Application.DoEvents()
                      Threading.Thread.Sleep(20)
                  Loop
              End Sub)
        IO.File.Delete(file)
        Return messages.Text
    End Function

    Private Shared Function OpenScheduler(s As TpWinSession) As TallyProWin.WinForms.Scheduler
        MainWindowTests.OpenLink(s.Main, "Time and expenses", "Scheduler")
        Return s.Main.MdiChildren.OfType(Of TallyProWin.WinForms.Scheduler)().Single()
    End Function

    Private Shared Function Calendar(form As TallyProWin.WinForms.Scheduler) As UltraCalendarInfo
        Return CType(GetType(TallyProWin.WinForms.Scheduler).GetProperty("ultraCalendarInfo1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(form), UltraCalendarInfo)
    End Function
End Class
