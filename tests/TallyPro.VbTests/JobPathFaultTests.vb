Imports briteZo.talvilixUserControls
Imports Infragistics.Win.UltraWinGrid
Imports TallyPro.VbTests.ReportsJobTests
Imports Xunit

''' <summary>
''' Job paths that stopped on a fault, behind the licence check, from the buttons the program shows.
''' </summary>
Public Class JobPathFaultTests
    ''' <summary>
    ''' This field receives any exception that Drive passes out of a dialog handler. xUnit creates a
    ''' new instance for each test, so it starts as Nothing in every test.
    ''' </summary>
    Private _Failure As Exception

    ''' <summary>Clients grid with no row selected, toolbar "StandardLetter", and Suppliers grid, toolbar "StandardRemittance": no document is asked for and nothing fails.</summary>
    <Fact>
    Public Sub StandardDocumentsWithNoRowSelectedDoNothing()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status) VALUES (1, 'ACME', 'Acme Ltd', 0)")
            s.Execute("INSERT INTO PurchaseLedger (csl_Company, Code, Title, Balance) VALUES (1, 'S1', 'Supplier one', 0)")
            s.Main.Show()
            Application.DoEvents()
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Clients and jobs", "Clients")
            ' Clearing the selection is the case under test: a standard document with no row to
            ' act on.
            grid.grdData.Selected.Rows.Clear()
            Dim asked As Form = Nothing
            Dim d As New Dialogs()
            ' The handler records the chooser if it ever opens; asked still being Nothing at the
            ' end proves neither tool opened it.
            d.Answer(Of TallyProWin.WinForms.SelectDocument)(
                Sub(f)
                    asked = f
                    f.Close()
                End Sub)
            Assert.Empty(d.Run(Sub() grid.ProcessToolbarClick("StandardLetter", "")))
            Dim suppliers As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Accounting", "Suppliers")
            suppliers.grdData.Selected.Rows.Clear()
            ' The same Dialogs object, with its answer still registered, also watches the
            ' Suppliers tool.
            Assert.Empty(d.Run(Sub() GridToolbarJobTests.ClickTool(s.Main, "TLB_DTV_PurchaseLedger", "StandardRemittance")))
            Assert.Null(asked)
        End Using
    End Sub

    ''' <summary>Report wizard, columns page: clicking a text column with no lookup (Code) shows its filter page with no values; a number column (Hours) clicked next shows no filter.</summary>
    <Fact>
    Public Sub WizardTextColumnWithNoLookupShowsAnEmptyFilter()
        Using s As New TpWinSession()
            s.Main.Show()
            Application.DoEvents()
            Dim reports = MainWindowTests.OpenFromNavigation(s.Main, "Reports", "Reports")
            Dim label As String = Nothing
            ' The value -1 can never be a count, so a final 0 proves the value list was really
            ' read.
            Dim values As Integer = -1
            Dim numberLabel As String = Nothing
            Dim messages = New Dialogs().Answer(Of TallyProWin.WinForms.ReportWizard2)(
                Sub(w) Drive(w,
                Sub()
                    Member(w, "ddlDataViews").Value = "zzzPR_0_TimeL"
                    Member(w, "btnNext").PerformClick()
                    ' The ListView is taken as the first child control of ulvAvailableColumns. Its
                    ' items are matched by trimmed text, and Single fails on a missing or repeated
                    ' column.
                    Dim columns = CType(Member(w, "ulvAvailableColumns").Controls(0), ListView).Items.Cast(Of ListViewItem)().ToList()
                    columns.Single(Function(i) i.Text.Trim() = "Code").Selected = True
                    label = Member(w, "lblData").Text
                    values = Member(w, "ulvFields2").Items.Count
                    ' A number column next has no filter.
                    columns.Single(Function(i) i.Text.Trim() = "Hours").Selected = True
                    numberLabel = Member(w, "lblData").Text
                    w.Close()
                End Sub, _Failure)).Run(Sub() reports.ProcessToolbarClick("CreateReport", ""))
            Assert.Null(_Failure)
            Assert.Empty(messages)
            Assert.Equal("Code", label)
            Assert.Equal(0, values)
            Assert.Equal("No Filter Available", numberLabel)
        End Using
    End Sub

    ''' <summary>To-do list, toolbar "ViewSource" on a client's action: the client's detail opens.</summary>
    <Fact>
    Public Sub ViewSourceOpensTheClientOfAnAction()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status) VALUES (1, 'ACME', 'Acme Ltd', 0)")
            ' ObjectCode holds the client code ACME, which must come back as the detail form's
            ' KeyFieldData.
            s.Execute("INSERT INTO Actions (csl_Company, ToDo, UserNumber, Number, Description, AppObject, ObjectCode) VALUES (1, 1, 1, 1, 'Call', 'S', 'ACME')")
            s.Main.Show()
            Application.DoEvents()
            Dim todo As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Documents and actions", "To do")
            CrmJobTests.SelectRow(todo, "Number", 1)
            Assert.Empty(New Dialogs().Run(Sub() todo.ProcessToolbarClick("ViewSource", "")))
            Dim detail = Assert.IsType(Of briteZo.briteZoForms.talvilixDetailViewForm)(s.Main.ActiveMdiChild)
            Assert.Equal("ACME", detail.KeyFieldData)
        End Using
    End Sub

    ''' <summary>Overdue workflow steps, an Accept ticked, toolbar "Submit": the step is saved as done and leaves the list.</summary>
    <Fact>
    Public Sub SubmitSavesTheTickedOverdueStep()
        Using s As New TpWinSession()
            ' Two overdue steps belong to the same job J1. Only key 1 is ticked, so key 2 ("Bill")
            ' must stay listed.
            s.Execute("INSERT INTO WorkflowActuals (csl_Company, ActualsKey, AppObject, ObjectKey, WorkflowCode, ActualUser, Phase, Description, DateDue, AnticipatedAction) VALUES (1, 1, 'C', 'J1', 'WF', 1, 1, 'Sign off', '2026-01-05 00:00:00', '2'), (1, 2, 'C', 'J1', 'WF', 1, 2, 'Bill', '2026-01-06 00:00:00', '2')")
            s.Main.Show()
            Application.DoEvents()
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Documents and actions", "Overdue workflow steps")
            grid.grdData.Rows.Cast(Of UltraGridRow)().Single(Function(r) CInt(r.Cells("ActualsKey").Value) = 1).Cells("Accept").Value = True
            Assert.Empty(New Dialogs().Run(Sub() grid.ProcessToolbarClick("Submit", "")))
            ' The SQL concatenation must give Action 2, which is the step's AnticipatedAction,
            ' Comments "Accepted" and ActualUser 1. A null ActualDate leaves no row, so the step
            ' must also have been dated as done.
            Assert.Equal("2|Accepted|1", CStr(s.Scalar("SELECT Action || '|' || Comments || '|' || ActualUser FROM WorkflowActuals WHERE ActualsKey = 1 AND ActualDate IS NOT NULL")))
            ' Only the unticked step's description remains in the grid.
            Assert.Equal({"Bill"}, grid.GetAllDisplay())
        End Using
    End Sub

    ''' <summary>Report viewer, the report's parameters with the date cleared: the code's message, and the dialog stays open.</summary>
    <Fact>
    Public Sub ReportParametersRefuseAClearedDate()
        Using s As New TpWinSession()
            s.Main.Show()
            Application.DoEvents()
            Dim f As Form = Nothing
            ' The form is opened inside Run, so any message shown while the report viewer opens is
            ' caught.
            Assert.Empty(New Dialogs().Run(Sub() f = MainWindowTests.OpenLink(s.Main, "Reports", "Report viewer")))
            CType(f, briteZo.briteZoForms.talvilixChildForm).ProcessToolbarClick("ReportOptions", "")
            Dim reportsList = Member(f, "ulvReports")
            CType(reportsList.Controls(0), ListView).Items(0).Selected = True
            ' OnClick is protected, so it is called through reflection to raise the click that
            ' loads the selected first report.
            reportsList.GetType().GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(reportsList, {EventArgs.Empty})
            Dim stayedOpen As Boolean = False
            Dim d As New Dialogs()
            Dim messages = d.Answer(Of TallyProWin.WinForms.Parameters)(
                Sub(p) Drive(p,
                Sub()
                    ' The date control is found by its Tag "From Date" and cleared through late
                    ' binding.
                    CObj(CType(Member(p, "GroupBox2"), Control).Controls.Cast(Of Control)().Single(Function(c) CStr(c.Tag) = "From Date")).Value = Nothing
                    Member(p, "btnAccept").PerformClick()
                    ' Visible is read after Accept; true means the validation kept the dialog
                    ' open.
                    stayedOpen = p.Visible
                    p.Close()
                End Sub, _Failure)).Run(Sub() Member(f, "btnOk").PerformClick())
            Assert.Null(_Failure)
            Assert.Equal({"'From Date' is a required field. Please enter a date."}, messages)
            Assert.True(stayedOpen)
        End Using
    End Sub
End Class
