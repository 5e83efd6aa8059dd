Imports briteZo.talvilixUserControls
Imports Infragistics.Win.UltraWinGrid
Imports TallyProWin.WinForms
Imports Xunit

''' <summary>
''' Accounting jobs, behind the licence check, from where the main window offers them.
''' </summary>
Public Class AccountingJobTests
    ''' <summary>
    ''' Posting batches, toolbar "NewBatch": a nominal journal is picked in NewPostingBatch and typed into
    ''' SimplePostings; unbalanced it gets the code's message, its credit cleared and typed again it is
    ''' balanced and posted to the ledgers;
    ''' toolbar "Delete" then takes the posted batch out again.
    ''' </summary>
    <Fact>
    Public Sub NominalJournalValidatedAndPosted()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO NominalLedger (csl_Company, Code, Title, Type, Balance) VALUES (1, '4000', 'Fees', 'P', 0)")
            s.Execute("INSERT INTO NominalLedger (csl_Company, Code, Title, Type, Balance) VALUES (1, '7000', 'Rent', 'P', 0)")
            s.Main.Show()
            Application.DoEvents()
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Accounting", "Posting batches")

            Dim firstTry As List(Of String) = Nothing
            Dim d As New Dialogs()
            d.Reply(DialogResult.Yes).Answer(Of NewPostingBatch)(Sub(f) Choose(f, "NJ"))
            WhenReady(Of SimplePostings)(
                Function(f) Rows(f) IsNot Nothing,
                Sub(f)
                    Dim g As UltraGrid = Rows(f)
                    TypeRow(g, 0, "4000", 100D, Nothing)
                    TypeRow(g, 1, "7000", Nothing, 90D)
                    Click(f, "btnPost")
                    firstTry = d.Messages.ToList()
                    g.Rows(1).Cells("VAT").Activate()
                    g.Rows(1).Cells("VAT").Value = DBNull.Value
                    TypeRow(g, 1, "7000", Nothing, 100D)
                    Click(f, "btnPost")
                    If f.Visible Then f.Close()
                End Sub)
            Dim shown As List(Of String) = d.Run(Sub() grid.ProcessToolbarClick("NewBatch", ""))

            Assert.Contains(firstTry, Function(m) m.Contains("Journals must balance to zero"))
            Assert.Contains(shown, Function(m) m.Contains("New Batch Succesfully Posted"))
            Assert.Equal(100D, CDec(s.Scalar("SELECT Balance FROM NominalLedger WHERE Code = '4000'")))
            Assert.Equal(-100D, CDec(s.Scalar("SELECT Balance FROM NominalLedger WHERE Code = '7000'")))

            ' The posted batch is listed; toolbar "Delete" on it (DeletePostingBatch) takes it out and rebuilds the balances.
            grid.grdData.ActiveRow = grid.grdData.Rows.Cast(Of UltraGridRow)().First(Function(r) r.Cells("tSource").Text = "NJ" AndAlso r.Cells("tBatch").Text <> "0")
            shown = New Dialogs().Reply(DialogResult.Yes).Answer(Of DeletePostingBatch)(Sub(f) Click(f, "btnAccept")).Run(Sub() grid.ProcessToolbarClick("Delete", ""))
            Assert.Equal({"Delete Postings Batch?"}, shown)
            Assert.Equal(0, CInt(s.Scalar("SELECT COUNT(*) FROM TransactionsLive WHERE tSource = 'NJ' AND tBatch > 0")))
            Assert.Equal(0D, CDec(s.Scalar("SELECT Balance FROM NominalLedger WHERE Code = '4000'")))
        End Using
    End Sub

    ''' <summary>
    ''' A journal closed unposted is saved when the user says so; the next new batch reopens it from
    ''' NewPostingBatch, and closing with No deletes the saved postings.
    ''' </summary>
    <Fact>
    Public Sub SavedJournalReopensAndIsDeleted()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO NominalLedger (csl_Company, Code, Title, Type, Balance) VALUES (1, '4000', 'Fees', 'P', 0)")
            s.Main.Show()
            Application.DoEvents()
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Accounting", "Posting batches")
            Dim reopened As Integer = -1
            For Each answer In {DialogResult.Yes, DialogResult.No}
                Dim reply As DialogResult = answer
                Dim d As New Dialogs()
                d.Reply(reply).Answer(Of NewPostingBatch)(Sub(f) Choose(f, "NJ"))
                WhenReady(Of SimplePostings)(
                    Function(f) Rows(f) IsNot Nothing,
                    Sub(f)
                        If reply = DialogResult.Yes Then
                            TypeRow(Rows(f), 0, "4000", 100D, Nothing)
                        Else
                            reopened = Rows(f).Rows.Count - 1
                        End If
                        f.Close()
                    End Sub)
                d.Run(Sub() grid.ProcessToolbarClick("NewBatch", ""))
                If reply = DialogResult.Yes Then Assert.Equal(1, CInt(s.Scalar("SELECT COUNT(*) FROM TransactionsPosting WHERE tSource = 'NJ' AND Code = '4000' AND Gross = 100")))
            Next
            Assert.Equal(1, reopened)
            Assert.Equal(0, CInt(s.Scalar("SELECT COUNT(*) FROM TransactionsPosting")))
        End Using
    End Sub

    ''' <summary>
    ''' Accounting link "Period end": the period end with "lock current period" moves the company to the
    ''' next period and locks the closed one, which a new posting batch then no longer offers.
    ''' </summary>
    <Fact>
    Public Sub PeriodEndLocksThePeriod()
        Using s As New TpWinSession()
            s.Main.Show()
            Application.DoEvents()
            Dim form As Form = MainWindowTests.OpenLink(s.Main, "Accounting", "Period end")
            Assert.Equal("1", form.Controls.Find("txtCurrentPeriod", True)(0).Text)
            CType(form.Controls.Find("chkLockCurrent", True)(0), Infragistics.Win.UltraWinEditors.UltraCheckEditor).Checked = True
            Dim shown As List(Of String) = New Dialogs().Reply(DialogResult.Yes).Run(
                Sub() GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form.Controls.Find("hplProceed", True)(0), {New LinkLabelLinkClickedEventArgs(Nothing)}))
            Assert.Equal(2, shown.Count)
            Assert.Equal(2, CInt(s.Scalar("SELECT [Data] FROM csl_Config WHERE csl_Company = 1 AND [Code] = 'ZPCP'")))
            Assert.Equal(1, CInt(s.Scalar("SELECT COUNT(*) FROM Periods WHERE PYear = 1 AND Period = 1 AND Locked = 1")))

            ' The locked period is no longer offered for a new batch.
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Accounting", "Posting batches")
            Dim offered As List(Of Object) = Nothing
            Call New Dialogs().Answer(Of NewPostingBatch)(
                Sub(f)
                    offered = CType(f.Controls.Find("ddlPeriod", True)(0), talvilixDropDownList).Items.Cast(Of Infragistics.Win.ValueListItem)().Select(Function(i) i.DataValue).ToList()
                    Click(f, "btnClose")
                End Sub).Run(Sub()
                                 WhenReady(Of SimplePostings)(Function(f) False, Nothing) ' activates it only
                                 grid.ProcessToolbarClick("NewBatch", "")
                             End Sub)
            Assert.DoesNotContain(offered, Function(p) CInt(p) = 1)
            Assert.Contains(offered, Function(p) CInt(p) = 2)
        End Using
    End Sub

    ''' <summary>Accounting link "Years", toolbar "CreateYear": the next year and its periods are created after the current one.</summary>
    <Fact>
    Public Sub CreateNewYearFromTheYearsGrid()
        Using s As New TpWinSession()
            s.Main.Show()
            Application.DoEvents()
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Accounting", "Years")
            Assert.Equal(1, grid.RowCount)
            Dim shown As List(Of String) = New Dialogs().Reply(DialogResult.Yes).Run(Sub() grid.ProcessToolbarClick("CreateYear", ""))
            Assert.Single(shown)
            Assert.Equal(2, grid.RowCount)
            Dim yearStart As Date = CDate(s.Scalar("SELECT FromDate FROM Years WHERE PYear = 2"))
            Assert.Equal(CDate(s.Scalar("SELECT ToDate FROM Years WHERE PYear = 1")).AddDays(1), yearStart)
            Assert.Equal(CInt(s.Scalar("SELECT COUNT(*) FROM Periods WHERE PYear = 1")), CInt(s.Scalar("SELECT COUNT(*) FROM Periods WHERE PYear = 2")))
        End Using
    End Sub

    ''' <summary>Posting batches, toolbar "Validation": the quick postings test finds the ledger in balance, then a stray posting out of it.</summary>
    <Fact>
    Public Sub QuickPostingsTest()
        Using s As New TpWinSession()
            s.Main.Show()
            Application.DoEvents()
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Accounting", "Posting batches")
            Assert.Equal("Postings Ok", RunQuickTest(grid))
            s.Execute("INSERT INTO TransactionsLive (csl_Company, tID, tYear, tPeriod, tBatch, tPost, tSource, tLedger, tMainCode, tValue1) VALUES (1, 9001, 1, 1, 7, 1, 'NJ', 'N', '4000', 25)")
            Assert.Equal("Error - Postings Balance = 25.00", RunQuickTest(grid))
        End Using
    End Sub

    Private Shared Function RunQuickTest(grid As talvilixDataGrid) As String
        Dim result As String = Nothing
        Call New Dialogs().Answer(Of Validation)(
            Sub(f)
                CType(f.Controls.Find("opsValidations", True)(0), Infragistics.Win.UltraWinEditors.UltraOptionSet).CheckedIndex = 0
                Click(f, "btnValidate")
                result = CStr(CType(f.Controls.Find("flgResults", True)(0), C1.Win.C1FlexGrid.C1FlexGrid)(3, 1))
                Click(f, "btnClose")
            End Sub).Run(Sub() grid.ProcessToolbarClick("Validation", ""))
        Return result
    End Function

    ''' <summary>Clients and jobs link "Consolidate costs" (all main codes): the totals it calculates, then the consolidation.</summary>
    <Fact>
    Public Sub ConsolidateAllCosts()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO TransactionsLive (csl_Company, tID, tYear, tPeriod, tBatch, tPost, tSource, tLedger, tMainCode, tDate, tValue5, tValue2, tValue1, tConsolidation) VALUES (1, 9001, 1, 1, 0, 1, 'TS', 'C', 'J1', DATEADD(day, -1, GETDATE()), 3, 150, 0, 0)")
            s.Execute("INSERT INTO TransactionsLive (csl_Company, tID, tYear, tPeriod, tBatch, tPost, tSource, tLedger, tMainCode, tDate, tValue5, tValue2, tValue1, tConsolidation) VALUES (1, 9002, 1, 1, 0, 1, 'BL', 'C', 'J1', DATEADD(day, -1, GETDATE()), 0, 0, 100, 0)")
            s.Main.Show()
            Application.DoEvents()
            Dim form As Form = MainWindowTests.OpenLink(s.Main, "Clients and jobs", "Consolidate costs")
            Click(form, "btnCalculate")
            Assert.Equal({"3.00", "150.00", "100.00", "50.00"}, {"lblHours", "lblCost", "lblBilling", "lblNet"}.Select(Function(n) form.Controls.Find(n, True)(0).Text))
            Dim shown As List(Of String) = New Dialogs().Reply(DialogResult.Yes).Run(Sub() Click(form, "btnProceed"))
            Assert.Equal(2, shown.Count)
            ' The job's time and billing are marked consolidated and carried in one cost and one billing consolidation posting.
            Assert.Equal(2, CInt(s.Scalar("SELECT COUNT(*) FROM TransactionsLive WHERE tID IN (9001, 9002) AND tConsolidation = 9")))
            Assert.Equal(150D, CDec(s.Scalar("SELECT tValue1 FROM TransactionsLive WHERE tSource = 'CC' AND tMainCode = 'J1'")))
            Assert.Equal(-100D, CDec(s.Scalar("SELECT tValue1 FROM TransactionsLive WHERE tSource = 'CB' AND tMainCode = 'J1'")))
        End Using
    End Sub

    ''' <summary>ConsolidateCosts: the cost total is the cost ledger's cost, not a supplier invoice's gross on the purchase ledger.</summary>
    <Fact>
    Public Sub ConsolidationCostIsTheCostLedgersCost()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO TransactionsLive (csl_Company, tID, tYear, tPeriod, tBatch, tPost, tSource, tLedger, tMainCode, tDate, tValue5, tValue2, tValue1, tConsolidation) VALUES (1, 9001, 1, 1, 0, 1, 'TS', 'C', 'J1', DATEADD(day, -1, GETDATE()), 3, 150, 0, 0)")
            s.Execute("INSERT INTO TransactionsLive (csl_Company, tID, tYear, tPeriod, tBatch, tPost, tSource, tLedger, tMainCode, tDate, tValue5, tValue2, tValue1, tConsolidation) VALUES (1, 9002, 1, 1, 0, 1, 'PI', 'P', 'S1', DATEADD(day, -1, GETDATE()), 0, 120, -120, 0)")
            s.Main.Show()
            Application.DoEvents()
            Dim form As Form = MainWindowTests.OpenLink(s.Main, "Clients and jobs", "Consolidate costs")
            Click(form, "btnCalculate")
            Assert.Equal({"150.00", "150.00"}, {"lblCost", "lblNet"}.Select(Function(n) form.Controls.Find(n, True)(0).Text))
        End Using
    End Sub

    ''' <summary>
    ''' Clients grid, toolbar "ConsCosts" for one client: the totals are calculated, then the date range is moved back before
    ''' the client's posting; Proceed waits for a new calculation instead of posting the old range's totals.
    ''' </summary>
    <Fact>
    Public Sub ClientConsolidationTakesANewCalculationAfterTheDatesChange()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status) VALUES (1, 'C1', 'Client one', 0)")
            s.Execute("INSERT INTO TransactionsLive (csl_Company, tID, tYear, tPeriod, tBatch, tPost, tSource, tLedger, tMainCode, tDate, tValue5, tValue2, tValue1, tConsolidation) VALUES (1, 9001, 1, 1, 0, 1, 'TS', 'C', 'C1', DATEADD(day, -1, GETDATE()), 3, 150, 0, 0)")
            s.Main.Show()
            Application.DoEvents()
            Dim clients As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Clients and jobs", "Clients")
            CrmJobTests.SelectRow(clients, "Code", "C1")
            clients.ProcessToolbarClick("ConsCosts", "")
            Application.DoEvents()
            Dim form As Form = s.Main.MdiChildren.OfType(Of ConsolidateCosts)().Single()
            Click(form, "btnCalculate")
            Assert.Equal("150.00", form.Controls.Find("lblCost", True)(0).Text)
            CType(form.Controls.Find("dteTo", True)(0), talvilixDatePicker).Value = Date.Today.AddDays(-10)
            Assert.Empty(New Dialogs().Reply(DialogResult.Yes).Run(Sub() Click(form, "btnProceed")))
            Assert.Equal(0L, CLng(s.Scalar("SELECT COUNT(*) FROM TransactionsLive WHERE tSource = 'CC'")))
            Click(form, "btnCalculate")
            Assert.Equal("0.00", form.Controls.Find("lblCost", True)(0).Text)
        End Using
    End Sub

    ''' <summary>
    ''' Clients grid, toolbar "ConsCosts" for a client removed since the grid was read: the screen says the client lookup
    ''' failed and offers no calculation, rather than failing on Calculate.
    ''' </summary>
    <Fact>
    Public Sub ClientConsolidationForAClientThatCannotBeReadOffersNoCalculation()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status) VALUES (1, 'C1', 'Client one', 0)")
            s.Main.Show()
            Application.DoEvents()
            Dim clients As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Clients and jobs", "Clients")
            CrmJobTests.SelectRow(clients, "Code", "C1")
            s.Execute("DELETE FROM SalesLedger WHERE Code = 'C1'")
            Dim shown As List(Of String) = New Dialogs().Run(Sub() clients.ProcessToolbarClick("ConsCosts", ""))
            Assert.Single(shown)
            Assert.Contains("the client lookup", shown(0))
            Dim form As Form = s.Main.MdiChildren.OfType(Of ConsolidateCosts)().Single()
            Assert.Empty(New Dialogs().Run(Sub() Click(form, "btnCalculate")))
        End Using
    End Sub

    ''' <summary>Cash book, toolbar "BankReconciliation": the statement balance typed in, the unreconciled postings and the difference the report works out.</summary>
    <Fact>
    Public Sub BankReconciliationReport()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO CashLedger (csl_Company, Code, Title, Balance, NominalCode) VALUES (1, '1200', 'Current account', 500, '1200')")
            s.Execute("INSERT INTO TransactionsLive (csl_Company, tID, tYear, tPeriod, tBatch, tPost, tSource, tLedger, tMainCode, tDate, tReference, tMemo, tValue1) VALUES (1, 9001, 1, 1, 1, 1, 'BP', 'B', '1200', GETDATE(), 'CHQ1', 'Rent', -40)")
            s.Main.Show()
            Application.DoEvents()
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Accounting", "Cash book")
            grid.grdData.ActiveRow = grid.grdData.Rows(0)
            Dim typeIn As New Timer With {.Interval = 100}
            AddHandler typeIn.Tick, Sub()
                                        Dim box As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType() Is GetType(Form) AndAlso f.Visible) ' the runtime's input box
                                        If box Is Nothing Then Exit Sub
                                        typeIn.Dispose()
                                        FindAll(Of TextBox)(box).First().Text = "520"
                                        FindAll(Of Button)(box).First(Function(b) b.DialogResult = DialogResult.OK OrElse b.Text = "OK").PerformClick()
                                    End Sub
            typeIn.Start()
            grid.ProcessToolbarClick("BankReconciliation", "")
            Application.DoEvents()
            Dim report As C1.Win.C1FlexGrid.C1FlexGrid = CType(s.Main.ActiveMdiChild.Controls.Find("flgData", True)(0), C1.Win.C1FlexGrid.C1FlexGrid)
            Dim byLabel = Function(label As String) CStr(report(Enumerable.Range(0, report.Rows.Count).Single(Function(r) CStr(report(r, 0)) = label), 6))
            Assert.Equal("520.00", byLabel("Balance Per Statement"))
            Assert.Equal("-40.00", CStr(report(12, 5)))
            Assert.Equal("480.00", byLabel("Reconciled Balance"))
            Assert.Equal("500.00", byLabel("Cash Book Balance"))
            Assert.Equal("-20.00", byLabel("Unreconciled Difference"))
        End Using
    End Sub

    Private Shared Function FindAll(Of T As Control)(parent As Control) As IEnumerable(Of T)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) If(TypeOf c Is T, {CType(c, T)}, Enumerable.Empty(Of T)()).Concat(FindAll(Of T)(c)))
    End Function

    ''' <summary>Runs the action once a dialog of type T is open and ready, from a timer tick inside its modal loop.</summary>
    Private Shared Sub WhenReady(Of T As Form)(ready As Func(Of T, Boolean), act As Action(Of T))
        Dim watch As New Timer With {.Interval = 100}
        Dim activated As Boolean = False
        AddHandler watch.Tick, Sub()
                                   Dim f As T = Application.OpenForms.OfType(Of T)().FirstOrDefault()
                                   If f Is Nothing OrElse Not f.Visible Then Exit Sub
                                   ' Under Xvfb no window manager activates a new dialog; the user's click on it does, once.
                                   If Not activated Then activated = True : GetType(Form).GetMethod("OnActivated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {EventArgs.Empty}) : Exit Sub
                                   If Not ready(f) Then Exit Sub
                                   watch.Dispose()
                                   If act IsNot Nothing Then act(f)
                               End Sub
        watch.Start()
    End Sub

    Private Shared Function Rows(f As Form) As UltraGrid
        Dim g As UltraGrid = CType(f.Controls.Find("grdPostings", True)(0), UltraGrid)
        If g.DataSource Is Nothing OrElse Application.OpenForms.OfType(Of NewPostingBatch)().Any() Then Return Nothing
        Return g
    End Function

    ''' <summary>Checks the dialog's option of the value and accepts, as the user does.</summary>
    Friend Shared Sub Choose(f As Form, value As String)
        Dim ops As Infragistics.Win.UltraWinEditors.UltraOptionSet = CType(f.Controls.Find("opsOptions", True)(0), Infragistics.Win.UltraWinEditors.UltraOptionSet)
        ops.CheckedIndex = ops.Items.Cast(Of Infragistics.Win.ValueListItem)().ToList().FindIndex(Function(i) CStr(i.DataValue) = value)
        Click(f, "btnAccept")
    End Sub

    Private Shared Sub Click(f As Form, button As String)
        CType(f.Controls.Find(button, True)(0), Button).PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>Types a journal row as the user does, cell by cell; the grid keeps a blank row last.</summary>
    Private Shared Sub TypeRow(g As UltraGrid, row As Integer, code As String, debit As Decimal?, credit As Decimal?)
        Dim values As New List(Of KeyValuePair(Of String, Object)) From {
            New KeyValuePair(Of String, Object)("Ledger", "N"), New KeyValuePair(Of String, Object)("Code", code),
            New KeyValuePair(Of String, Object)("Title", "Journal " & code),
            New KeyValuePair(Of String, Object)("Reference", "J1"), New KeyValuePair(Of String, Object)("NominalCode", code),
            New KeyValuePair(Of String, Object)("Gross", If(debit.HasValue, CObj(debit.Value), DBNull.Value)),
            New KeyValuePair(Of String, Object)("VAT", If(credit.HasValue, CObj(credit.Value), DBNull.Value))}
        For Each v In values
            If Not g.DisplayLayout.Bands(0).Columns(v.Key).Hidden AndAlso v.Value IsNot DBNull.Value Then
                g.Rows(row).Cells(v.Key).Activate()
                g.Rows(row).Cells(v.Key).Value = v.Value
            End If
        Next
        g.Rows(row).Cells("Date").Activate()
        Application.DoEvents()
    End Sub
End Class
