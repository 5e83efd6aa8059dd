Imports briteZo.talvilixUserControls
Imports Infragistics.Win.UltraWinGrid
Imports TallyProWin.WinForms
Imports Xunit

''' <summary>Accounting jobs: the other batch types, allocation, payment and the ledger panels.</summary>
Partial Public Class AccountingJobTests

    ''' <summary>
    ''' Posting batches, toolbar "NewBatch": a sales invoice and a purchase invoice typed into SimplePostings
    ''' post the gross to the customer or supplier and the control account, the net and the VAT to the nominal ledger.
    ''' </summary>
    <Fact>
    Public Sub SalesAndPurchaseInvoicesPosted()
        ' Each test builds its data and reads back every ledger balance it asserts inside one
        ' session, before the Using block ends.
        Using s As New TpWinSession()
            ' Arrange runs before Main.Show, so the ledgers, control accounts and tax rate exist,
            ' and TallyProData has been refreshed, by the time the window loads.
            Arrange(s)
            s.Main.Show()
            ' Lets the shown main window handle its pending messages before the navigation panel
            ' is driven.
            Application.DoEvents()
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Accounting", "Posting batches")
            ' Sales invoice for C1: gross 120 with VAT 20, so the net left for nominal 4000 is 120
            ' - 20 = 100.
            Dim shown As List(Of String) = PostBatch(grid, "SI", Sub(g) TypeCells(g, 0, "Code", "C1", "Title", "Client one", "Reference", "INV1", "Gross", 120D, "VAT", 20D, "NominalCode", "4000"))
            Assert.Contains(shown, Function(m) m.Contains("New Batch Succesfully Posted"))
            ' Purchase invoice for S1: gross 60 with VAT 10, so the net for nominal 7000 is 50.
            shown = PostBatch(grid, "PI", Sub(g) TypeCells(g, 0, "Code", "S1", "Title", "Supplier one", "Reference", "P1", "Gross", 60D, "VAT", 10D, "NominalCode", "7000"))
            Assert.Contains(shown, Function(m) m.Contains("New Batch Succesfully Posted"))
            Assert.Equal(120D, CDec(s.Scalar("SELECT Balance FROM SalesLedger WHERE Code = 'C1'")))
            ' The supplier's own balance is asserted positive, while its control account 2100
            ' below is negative.
            Assert.Equal(60D, CDec(s.Scalar("SELECT Balance FROM PurchaseLedger WHERE Code = 'S1'")))
            ' Values are in the order of the codes listed. 1100 takes the sales gross 120 and 2100
            ' the purchase gross, -60. 4000 takes the sales net, -100, and 7000 the purchase net,
            ' 50. VAT 2200 nets the two taxes: -20 + 10 = -10.
            Assert.Equal({120D, -60D, -100D, 50D, -10D}, {"1100", "2100", "4000", "7000", "2200"}.Select(Function(c) CDec(s.Scalar("SELECT Balance FROM NominalLedger WHERE Code = '" & c & "'"))))
        End Using
    End Sub

    ''' <summary>
    ''' Bank receipts: two receipts on one line are grouped ("Group", then "Post") into one bank posting;
    ''' a bank payment to a supplier; the cash book, customer, supplier and their control accounts move.
    ''' </summary>
    <Fact>
    Public Sub BankReceiptsGroupedAndPaymentPosted()
        Using s As New TpWinSession()
            Arrange(s)
            s.Main.Show()
            Application.DoEvents()
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Accounting", "Posting batches")
            ' Dated before the period end, as typed: the grouping sorts by date and the blank entry row stays last.
            Dim day As Date = CDate(s.Scalar("SELECT FromDate FROM Periods WHERE PYear = 1 AND Period = 1"))
            ' With clicks = 2, PostBatch presses btnPost twice: the first press groups the rows
            ' and the second posts them.
            Dim shown As List(Of String) = PostBatch(grid, "BR",
                Sub(g)
                    For r = 0 To 1
                        TypeCells(g, r, "Date", day, "CashCode", "B1", "Line", 1, "Ledger", "S", "Code", "C1", "Title", "Client one", "Reference", "R" & r, "Memo", "Receipt", "Gross", If(r = 0, 70D, 50D), "VAT", 0D)
                    Next
                End Sub, 2)
            Assert.Contains(shown, Function(m) m.Contains("New Batch Succesfully Posted"))
            shown = PostBatch(grid, "BP", Sub(g) TypeCells(g, 0, "Date", day, "CashCode", "B1", "Line", 0, "Ledger", "P", "Code", "S1", "Title", "Supplier one", "Reference", "CHQ1", "Memo", "Payment", "Gross", 60D, "VAT", 0D), 2)
            Assert.Contains(shown, Function(m) m.Contains("New Batch Succesfully Posted"))
            ' A single bank-ledger row of 120 = 70 + 50 shows that the two receipts were grouped
            ' into one bank posting.
            Assert.Equal(120D, CDec(s.Scalar("SELECT tValue1 FROM TransactionsLive WHERE tSource = 'BR' AND tLedger = 'B'")))
            ' Cash book B1: receipts 120 less the payment 60 gives 60.
            Assert.Equal(60D, CDec(s.Scalar("SELECT Balance FROM CashLedger WHERE Code = 'B1'")))
            ' Receipts credit the customer: C1 goes to -(70 + 50) = -120.
            Assert.Equal(-120D, CDec(s.Scalar("SELECT Balance FROM SalesLedger WHERE Code = 'C1'")))
            Assert.Equal(-60D, CDec(s.Scalar("SELECT Balance FROM PurchaseLedger WHERE Code = 'S1'")))
            ' Bank nominal 1200 mirrors the cash book at 60. Debtors control 1100 follows C1 to
            ' -120, and creditors 2100 takes the payment, +60.
            Assert.Equal({60D, -120D, 60D}, {"1200", "1100", "2100"}.Select(Function(c) CDec(s.Scalar("SELECT Balance FROM NominalLedger WHERE Code = '" & c & "'"))))
        End Using
    End Sub

    ''' <summary>
    ''' Bank receipts grouped with the first row current, ungrouped through "Options" (PostingOptions), grouped
    ''' again and posted: both receipts are posted.
    ''' </summary>
    <Fact>
    Public Sub BankReceiptsUngroupedAndRegroupedKeepEveryRow()
        Using s As New TpWinSession()
            Arrange(s)
            s.Main.Show()
            Application.DoEvents()
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Accounting", "Posting batches")
            Dim day As Date = CDate(s.Scalar("SELECT FromDate FROM Periods WHERE PYear = 1 AND Period = 1"))
            ' This Dialogs instance is passed into PostBatch, so it also answers NewPostingBatch
            ' and the SimplePostings boxes alongside this PostingOptions answer.
            Dim d As New Dialogs()
            ' When PostingOptions opens, the "Ungroup" choice is picked.
            d.Answer(Of PostingOptions)(Sub(f) Choose(f, "Ungroup"))
            Dim shown As List(Of String) = PostBatch(grid, "BR",
                Sub(g)
                    For r = 0 To 1
                        TypeCells(g, r, "Date", day, "CashCode", "B1", "Line", 1, "Ledger", "S", "Code", "C1", "Title", "Client one", "Reference", "R" & r, "Memo", "Receipt", "Gross", If(r = 0, 70D, 50D), "VAT", 0D)
                    Next
                    ' Makes the first receipt the current row before the rows are grouped.
                    g.Rows(0).Cells("Reference").Activate()
                    ' This first press groups the two rows.
                    Click(g.FindForm(), "btnPost")
                    ' Options opens PostingOptions, which answers "Ungroup". PostBatch's own two
                    ' presses that follow then group the rows again and post them.
                    Click(g.FindForm(), "btnOptions")
                End Sub, 2, d)
            Assert.Contains(shown, Function(m) m.Contains("New Batch Succesfully Posted"))
            ' A bank posting of 120 (70 + 50) proves that neither receipt was lost through the
            ' ungroup and regroup.
            Assert.Equal(120D, CDec(s.Scalar("SELECT tValue1 FROM TransactionsLive WHERE tSource = 'BR' AND tLedger = 'B'")))
        End Using
    End Sub

    ''' <summary>
    ''' An integrated journal posts to a customer through its control account; a recurring (standard) journal
    ''' is posted, kept, and offered again re-dated by the next batch of its type; a reversing journal posts once, into the current period.
    ''' </summary>
    <Fact>
    Public Sub IntegratedRecurringAndReversingJournalsPosted()
        Using s As New TpWinSession()
            Arrange(s)
            s.Main.Show()
            Application.DoEvents()
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Accounting", "Posting batches")
            ' Integrated journal: the customer row carries 30 in Gross and the nominal row 30 in
            ' VAT. The asserts below show the Gross column debiting and the VAT column crediting.
            Dim shown As List(Of String) = PostBatch(grid, "IJ",
                Sub(g)
                    TypeCells(g, 0, "Ledger", "S", "Code", "C1", "Title", "Client one", "Reference", "IJ1", "Gross", 30D)
                    TypeCells(g, 1, "Ledger", "N", "Code", "4000", "Title", "Fees", "Reference", "IJ1", "VAT", 30D)
                End Sub)
            Assert.Contains(shown, Function(m) m.Contains("New Batch Succesfully Posted"))
            ' C1 rises by the 30 posted to it, and control 1100 moves with it below.
            Assert.Equal(30D, CDec(s.Scalar("SELECT Balance FROM SalesLedger WHERE Code = 'C1'")))
            Assert.Equal({30D, -30D}, {"1100", "4000"}.Select(Function(c) CDec(s.Scalar("SELECT Balance FROM NominalLedger WHERE Code = '" & c & "'"))))

            ' Recurring journal: 10 from Gross on 7000 is balanced by 10 from VAT on 4000.
            shown = PostBatch(grid, "SJ",
                Sub(g)
                    TypeCells(g, 0, "Code", "7000", "Title", "Rent", "Reference", "SJ1", "Gross", 10D)
                    TypeCells(g, 1, "Code", "4000", "Title", "Fees", "Reference", "SJ1", "VAT", 10D)
                End Sub)
            Assert.Contains(shown, Function(m) m.Contains("New Batch Succesfully Posted"))
            ' 7000 holds only this journal's 10 at this point.
            Assert.Equal(10D, CDec(s.Scalar("SELECT Balance FROM NominalLedger WHERE Code = '7000'")))
            ' After posting, both journal rows are still held in TransactionsPosting, ready to be
            ' offered again.
            Assert.Equal(2, CInt(s.Scalar("SELECT COUNT(*) FROM TransactionsPosting WHERE tSource = 'SJ'")))
            Dim offered As Integer = 0
            ' With clicks = 0 nothing is posted; only the offered rows are counted. PostBatch then
            ' closes the still-visible batch with a No reply.
            PostBatch(grid, "SJ", Sub(g) offered = g.Rows.Count, 0)
            ' 3 = the two kept journal rows plus the blank entry row.
            Assert.Equal(3, offered)

            ' A reversing journal posts as a nominal one into the current period; nothing in the code reverses it later.
            shown = PostBatch(grid, "RJ",
                Sub(g)
                    TypeCells(g, 0, "Code", "7000", "Title", "Rent", "Reference", "RJ1", "Gross", 25D)
                    TypeCells(g, 1, "Code", "4000", "Title", "Fees", "Reference", "RJ1", "VAT", 25D)
                End Sub)
            Assert.Contains(shown, Function(m) m.Contains("New Batch Succesfully Posted"))
            ' ZPCP in csl_Config holds the current period, which is used below to filter tPeriod.
            Dim period As String = CStr(s.Scalar("SELECT [Data] FROM csl_Config WHERE csl_Company = 1 AND [Code] = 'ZPCP'"))
            ' The reversing journal wrote exactly its two rows, with no reversal rows alongside
            ' them.
            Assert.Equal(2, CInt(s.Scalar("SELECT COUNT(*) FROM TransactionsLive WHERE tSource = 'RJ'")))
            ' Gross on 7000 posts +25 and VAT on 4000 posts -25, both in the period read from
            ' ZPCP.
            Assert.Equal({25D, -25D}, {"7000", "4000"}.Select(Function(c) CDec(s.Scalar("SELECT tValue1 FROM TransactionsLive WHERE tSource = 'RJ' AND tLedger = 'N' AND tNomCode = '" & c & "' AND tPeriod = " & period))))
            ' 7000 = 10 from the recurring journal + 25 from the reversing one. The re-offered
            ' recurring batch was closed unposted and added nothing.
            Assert.Equal(35D, CDec(s.Scalar("SELECT Balance FROM NominalLedger WHERE Code = '7000'")))
        End Using
    End Sub

    ''' <summary>
    ''' Posting batches, toolbar "Validation": the full test names a posting to an unknown nominal code and offers no "Force", ledger balances
    ''' name an account out of line with its postings until "Force" rebuilds it (the cash book too), period values one out of line with its period, control accounts compare ledger and control.
    ''' </summary>
    <Fact>
    Public Sub ValidationFullTestBalancesForceAndControlAccounts()
        Using s As New TpWinSession()
            Arrange(s)
            ' Balances set by hand with no postings behind them: each must be reported or rebuilt
            ' by the validations below.
            s.Execute("UPDATE NominalLedger SET Balance = 99 WHERE Code = '4000'")
            s.Execute("UPDATE SalesLedger SET Balance = 40 WHERE Code = 'C1'")
            s.Execute("UPDATE CashLedger SET Balance = 30 WHERE Code = 'B1'")
            ' A period value for 7000 with no matching posting, for the period values check.
            s.Execute("INSERT INTO PeriodValues (csl_Company, AppObject, Code, PYear, Period, Value2) VALUES (1, 'N', '7000', 1, 1, 5)")
            ' A posting to nominal 9999, which Arrange never creates, for the full test.
            s.Execute("INSERT INTO TransactionsLive (csl_Company, tID, tYear, tPeriod, tBatch, tPost, tSource, tNomCode, tLedger, tValue1) VALUES (1, 9001, 1, 1, 7, 1, 'NJ', '9999', 'N', 0)")
            s.Main.Show()
            Application.DoEvents()
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Accounting", "Posting batches")
            Dim results As New List(Of String)
            ' Two Yes replies are queued for the message boxes this run raises.
            Call New Dialogs().Reply(DialogResult.Yes, DialogResult.Yes).Answer(Of Validation)(
                Sub(f)
                    Dim ops As Infragistics.Win.UltraWinEditors.UltraOptionSet = CType(f.Controls.Find("opsValidations", True)(0), Infragistics.Win.UltraWinEditors.UltraOptionSet)
                    ' Nominal checked, so the balance checks cover the nominal ledger.
                    CObj(f.Controls.Find("chkNominal", True)(0)).Checked = True
                    ' Each entry is "option index, button". It runs the full test (1) with
                    ' validate then force, balances (2) with validate, force and validate again,
                    ' period values (3) and control accounts (4). results gets one entry per step,
                    ' indexed 0 to 6.
                    For Each act In {"1 btnValidate", "1 btnForce", "2 btnValidate", "2 btnForce", "2 btnValidate", "3 btnValidate", "4 btnValidate"}
                        ops.CheckedIndex = CInt(act.Split(" "c)(0))
                        Click(f, act.Split(" "c)(1))
                        Dim flg As C1.Win.C1FlexGrid.C1FlexGrid = CType(f.Controls.Find("flgResults", True)(0), C1.Win.C1FlexGrid.C1FlexGrid)
                        ' Collects column 1 of the result grid from row 3 down, joined by "|".
                        ' Math.Max keeps the range count from going negative when the grid has
                        ' fewer than 3 rows, so results still gets an entry (an empty string) for
                        ' every step.
                        results.Add(String.Join("|", Enumerable.Range(3, Math.Max(0, flg.Rows.Count - 3)).Select(Function(r) CStr(flg(r, 1)))))
                    Next
                    ' Ticking the cash book makes a second balances force also rebuild B1 from its
                    ' postings.
                    CObj(f.Controls.Find("chkCash", True)(0)).Checked = True
                    ops.CheckedIndex = 2
                    Click(f, "btnForce")
                    Click(f, "btnClose")
                End Sub).Run(Sub() grid.ProcessToolbarClick("Validation", ""))
            Assert.Contains("NomCode = 9999", results(0))
            ' The full test's Force changes nothing, so the repeated validation matches the first
            ' one.
            Assert.Equal(results(0), results(1))
            Assert.Contains("Code [4000], Title [Fees], Balance = 99", results(2))
            ' The balances Force reports its updates.
            Assert.Contains("Updates Ok", results(3))
            ' After Force the balance check finds only the header and "Postings Ok". TrimEnd drops
            ' the separators left by empty cells.
            Assert.Equal("Checking Nominal Ledger ...|Postings Ok", results(4).TrimEnd("|"c))
            Assert.Contains("Code [7000], Year [1], Period [1], Period Balance = 5", results(5))
            ' Control accounts: sales control 1100 still shows 0 while customer C1 was set to 40.
            Assert.Contains("Type [Sales], Title [Sales Ledger], Nominal Balance = 0", results(6))
            ' Force rebuilt 4000 from its postings; it has none, so 99 became 0.
            Assert.Equal(0D, CDec(s.Scalar("SELECT Balance FROM NominalLedger WHERE Code = '4000'")))
            ' The second Force, with the cash book ticked, brought B1 back from 30 to 0.
            Assert.Equal(0D, CDec(s.Scalar("SELECT Balance FROM CashLedger WHERE Code = 'B1'")))
        End Using
    End Sub

    ''' <summary>Posting batches, toolbar "Validation", control accounts: balanced books with pence in their balances are in order.</summary>
    <Fact>
    Public Sub ControlAccountsOfBalancedBooksAreOk()
        Using s As New TpWinSession()
            Arrange(s)
            ' Each entry is "code|balance". The nominal balances sum to 10.1 + 20.2 - 30.3 = 0,
            ' and control 1100 equals customer C1's 10.1.
            For Each b In {"1100|10.1", "4000|20.2", "7000|-30.3"}
                s.Execute("UPDATE NominalLedger SET Balance = " & b.Split("|"c)(1) & " WHERE Code = '" & b.Split("|"c)(0) & "'")
            Next
            s.Execute("UPDATE SalesLedger SET Balance = 10.1 WHERE Code = 'C1'")
            s.Main.Show()
            Application.DoEvents()
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Accounting", "Posting batches")
            Dim result As String = Nothing
            Call New Dialogs().Answer(Of Validation)(
                Sub(f)
                    ' Option index 4 is the control accounts check, the same index the previous
                    ' test uses for it.
                    CType(f.Controls.Find("opsValidations", True)(0), Infragistics.Win.UltraWinEditors.UltraOptionSet).CheckedIndex = 4
                    Click(f, "btnValidate")
                    Dim flg As C1.Win.C1FlexGrid.C1FlexGrid = CType(f.Controls.Find("flgResults", True)(0), C1.Win.C1FlexGrid.C1FlexGrid)
                    result = String.Join("|", Enumerable.Range(3, Math.Max(0, flg.Rows.Count - 3)).Select(Function(r) CStr(flg(r, 1))))
                    Click(f, "btnClose")
                End Sub).Run(Sub() grid.ProcessToolbarClick("Validation", ""))
            Assert.Contains("Control Accounts Ok", result)
            ' Books in order must produce no "Current Balances" line at all.
            Assert.DoesNotContain("Current Balances", result)
        End Using
    End Sub

    ''' <summary>
    ''' A sales invoice row's VAT set through "UpdateRow" (RowUpdate) at the default rate, its net split over two
    ''' nominal codes with F5 (PostingAnalysis), the batch saved through "Options" (PostingOptions), then posted.
    ''' </summary>
    <Fact>
    Public Sub InvoiceRowUpdatedAnalysedSavedAndPosted()
        Using s As New TpWinSession()
            Arrange(s)
            s.Main.Show()
            Application.DoEvents()
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Accounting", "Posting batches")
            ' -1 marks "not reached", so the assert below fails if the lambda never counted.
            Dim saved As Integer = -1
            Dim d As New Dialogs()
            ' RowUpdate is accepted as shown. At tax code 1's rate of 20 from Arrange, gross 120
            ' gives VAT 20 and net 100.
            d.Answer(Of RowUpdate)(Sub(f) Click(f, "btnAccept"))
            d.Answer(Of PostingAnalysis)(
                Sub(f)
                    Dim ag As UltraGrid = CType(f.Controls.Find("grdAnalysis", True)(0), UltraGrid)
                    ' Each entry is "grid row|code|value". The 100 net is split as 60 to 4000 and
                    ' 40 to 7000.
                    For Each part In {"0|4000|60", "1|7000|40"}
                        Dim p() As String = part.Split("|"c)
                        For Each cell In {"Code", "Value"}
                            ag.Rows(CInt(p(0))).Cells(cell).Activate()
                            ' Code cells take the text as an Object and Value cells a Decimal, so
                            ' each cell gets the type its column holds.
                            ag.Rows(CInt(p(0))).Cells(cell).Value = If(cell = "Code", CObj(p(1)), CDec(p(2)))
                        Next
                    Next
                    Click(f, "btnAccept")
                End Sub)
            ' When Options is clicked, PostingOptions saves the batch.
            d.Answer(Of PostingOptions)(Sub(f) Choose(f, "Save"))
            Dim shown As List(Of String) = PostBatch(grid, "SI",
                Sub(g)
                    TypeCells(g, 0, "Code", "C1", "Title", "Client one", "Reference", "INV2", "Gross", 120D)
                    ' UpdateRow acts on the selected row.
                    g.Rows(0).Selected = True
                    Click(g.FindForm(), "btnUpdateRow")
                    ' The analysis is opened from the NominalCode cell, so that cell is made
                    ' active first.
                    g.Rows(0).Cells("NominalCode").Activate()
                    ' F5 is raised through the protected OnKeyDown by reflection, since the grid's
                    ' KeyDown cannot be raised from outside. This opens PostingAnalysis.
                    GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(g, {New KeyEventArgs(Keys.F5)})
                    Application.DoEvents()
                    Click(g.FindForm(), "btnOptions")
                    ' Counted after Options saved the batch and before PostBatch presses btnPost.
                    ' One saved row for C1 proves the save.
                    saved = CInt(s.Scalar("SELECT COUNT(*) FROM TransactionsPosting WHERE tSource = 'SI' AND Code = 'C1'"))
                End Sub, d:=d)
            Assert.Contains(shown, Function(m) m.Contains("New Batch Succesfully Posted"))
            Assert.Equal(1, saved)
            ' 1100 takes the gross 120, the analysis credits 4000 with -60 and 7000 with -40, and
            ' VAT 2200 takes -20.
            Assert.Equal({120D, -60D, -40D, -20D}, {"1100", "4000", "7000", "2200"}.Select(Function(c) CDec(s.Scalar("SELECT Balance FROM NominalLedger WHERE Code = '" & c & "'"))))
        End Using
    End Sub

    ''' <summary>Jobs, toolbar "InstantReports" (SIP9): the job's time and cost matrix, work type by employee category, with totals.</summary>
    <Fact>
    Public Sub JobTimeAndCostMatrix()
        Using s As New TpWinSession()
            ' Arrange is not used: this test sets up its own client, job, categories, work types
            ' and time postings.
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Balance) VALUES (1, 'C1', 'Client one', 0)")
            ' Job J1 belongs to client C1, whose title the report header shows.
            s.Execute("INSERT INTO CostLedger (csl_Company, Code, Title, SalesCode, Status) VALUES (1, 'J1', 'Audit 2026', 'C1', 0)")
            ' Each entry is "code|description". The 'T' categories become the matrix columns:
            ' Partner and Staff.
            For Each c In {"P|Partner", "S|Staff"}
                s.Execute("INSERT INTO Categories (csl_Company, Code, Description, AppObject) VALUES (1, '" & c.Split("|"c)(0) & "', '" & c.Split("|"c)(1) & "', 'T')")
            Next
            ' Each entry is "code|description". The cost defaults become the matrix rows: Audit
            ' work and Tax work.
            For Each w In {"AUD|Audit work", "TAX|Tax work"}
                s.Execute("INSERT INTO CostDefaults (csl_Company, Code, Description) VALUES (1, '" & w.Split("|"c)(0) & "', '" & w.Split("|"c)(1) & "')")
            Next
            ' Each entry is "id|work type|category|value". tID becomes 900 followed by the id
            ' (9001 to 9003). The job goes in tMainCode, the work type in tSubCode and the
            ' category in tCategory.
            For Each t In {"1|AUD|P|100.5", "2|AUD|S|40.25", "3|TAX|S|60.75"}
                Dim p() As String = t.Split("|"c)
                s.Execute("INSERT INTO TransactionsLive (csl_Company, tID, tYear, tPeriod, tBatch, tPost, tSource, tLedger, tMainCode, tSubCode, tCategory, tValue1) VALUES (1, 900" & p(0) & ", 1, 1, 0, 1, 'TS', 'C', 'J1', '" & p(1) & "', '" & p(2) & "', " & p(3) & ")")
            Next
            s.Main.Show()
            Application.DoEvents()
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Clients and jobs", "Jobs")
            ' The report is built for the active job, so J1 is made the active row.
            grid.grdData.ActiveRow = grid.grdData.Rows.Cast(Of UltraGridRow)().First(Function(r) r.Cells("Code").Text = "J1")
            grid.ProcessToolbarClick("InstantReports", "SIP9")
            Application.DoEvents()
            Dim report As C1.Win.C1FlexGrid.C1FlexGrid = CType(s.Main.ActiveMdiChild.Controls.Find("flgData", True)(0), C1.Win.C1FlexGrid.C1FlexGrid)
            ' Each report row is flattened to its non-empty cells joined by "|", so layout gaps do
            ' not affect the expected lines.
            Dim lines As List(Of String) = Enumerable.Range(0, report.Rows.Count).Select(Function(r) String.Join("|", Enumerable.Range(0, report.Cols.Count).Select(Function(c) CStr(report(r, c))).Where(Function(v) v <> ""))).ToList()
            Assert.Contains("Client name:|Client one", lines)
            Assert.Contains("Partner|Staff|Totals", lines)
            Assert.Contains("Engagement:|Audit 2026", lines)
            ' Audit work: Partner 100.5 + Staff 40.25 = 140.75.
            Assert.Contains("Audit work|100.5|40.25|140.75", lines)
            ' Tax work has no Partner time, which shows as 0: 0 + 60.75 = 60.75.
            Assert.Contains("Tax work|0|60.75|60.75", lines)
            ' Column totals: Partner 100.5, Staff 40.25 + 60.75 = 101, overall 201.5.
            Assert.Contains("Totals|100.5|101|201.5", lines)

            ' With no staff categories the report still lists the cost types, with their totals column.
            s.Execute("DELETE FROM Categories")
            ' Closes the first report, so ActiveMdiChild after the second run is the new report
            ' window.
            s.Main.ActiveMdiChild.Close()
            grid.ProcessToolbarClick("InstantReports", "SIP9")
            Application.DoEvents()
            report = CType(s.Main.ActiveMdiChild.Controls.Find("flgData", True)(0), C1.Win.C1FlexGrid.C1FlexGrid)
            lines = Enumerable.Range(0, report.Rows.Count).Select(Function(r) String.Join("|", Enumerable.Range(0, report.Cols.Count).Select(Function(c) CStr(report(r, c))).Where(Function(v) v <> ""))).ToList()
            ' Without categories each work type keeps only its totals column, which is 0.
            Assert.Contains("Audit work|0", lines)
            Assert.Contains("Totals|0", lines)
        End Using
    End Sub

    ''' <summary>
    ''' Client details, tab Transactions (Accounting panel: all unallocated), toolbar "Allocate": an invoice and a smaller
    ''' receipt are allocated with the difference written off to a nominal account by an integrated journal.
    ''' </summary>
    <Fact>
    Public Sub AllocationWithWriteOff()
        Using s As New TpWinSession()
            Arrange(s)
            ' Invoice of 120 with nothing allocated (tValue3 = 0).
            s.Execute("INSERT INTO TransactionsLive (csl_Company, tID, tYear, tPeriod, tBatch, tPost, tSource, tLedger, tNomCode, tMainCode, tDate, tValue1, tValue3) VALUES (1, 9001, 1, 1, 1, 1, 'SI', 'S', '1100', 'C1', GETDATE(), 120, 0)")
            ' Receipt of -100, also unallocated. Together with the invoice it leaves 20
            ' outstanding, matching the C1 balance set next.
            s.Execute("INSERT INTO TransactionsLive (csl_Company, tID, tYear, tPeriod, tBatch, tPost, tSource, tLedger, tNomCode, tMainCode, tDate, tValue1, tValue3) VALUES (1, 9002, 1, 1, 2, 1, 'BR', 'S', '1100', 'C1', GETDATE(), -100, 0)")
            s.Execute("UPDATE SalesLedger SET Balance = 20 WHERE Code = 'C1'")
            s.Main.Show()
            Application.DoEvents()
            Dim clients As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Clients and jobs", "Clients")
            ' Opens the details of the current client row. C1 is the only client Arrange creates.
            clients.ProcessToolbarClick("talvilix_ViewDetails", "")
            ' The Transactions tab grid is identified by its data view ID among all grids on the
            ' details window.
            Dim grid As talvilixDataGrid = FindAll(Of talvilixDataGrid)(s.Main.ActiveMdiChild).Single(Function(g) g.DataViewInst IsNot Nothing AndAlso g.DataViewInst.ID = "DTV_Transactions_BySalesLedger")
            Assert.Equal(2, grid.RowCount)
            ' Both unallocated rows are selected so they are allocated together.
            For Each r As UltraGridRow In grid.grdData.Rows
                r.Selected = True
            Next
            Dim shown As List(Of String) = New Dialogs().Answer(Of Allocation)(
                Sub(f)
                    Dim ops As Infragistics.Win.UltraWinEditors.UltraOptionSet = CType(f.Controls.Find("opsOptions", True)(0), Infragistics.Win.UltraWinEditors.UltraOptionSet)
                    ' Option 0, with account 7000, writes the 20 difference off to that nominal.
                    ops.CheckedIndex = 0
                    CObj(f.Controls.Find("cboAccount", True)(0)).Value = "7000"
                    Click(f, "btnAccept")
                End Sub).Run(Sub() grid.ProcessToolbarClick("Allocate", ""))
            ' The allocation shows no message box.
            Assert.Empty(shown)
            ' C1: 120 - 100 - 20 written off = 0.
            Assert.Equal(0D, CDec(s.Scalar("SELECT Balance FROM SalesLedger WHERE Code = 'C1'")))
            ' The write-off's 20 lands on 7000 as a debit.
            Assert.Equal(20D, CDec(s.Scalar("SELECT Balance FROM NominalLedger WHERE Code = '7000'")))
            ' Three sales-ledger rows (invoice, receipt and the write-off journal's customer line)
            ' now carry an allocation ID and are fully allocated, with tValue3 equal to tValue1.
            Assert.Equal(3, CInt(s.Scalar("SELECT COUNT(*) FROM TransactionsLive WHERE tLedger = 'S' AND aID > 0 AND tValue3 = tValue1")))
            ' The tab lists unallocated rows only, so it is now empty.
            Assert.Equal(0, grid.RowCount)
        End Using
    End Sub

    ''' <summary>Client details, tab Transactions: a grid constraint kept for another company, listed ahead of the tab's own, leaves the tab showing this client's rows only.</summary>
    <Fact>
    Public Sub ClientTransactionsTabKeepsItsConstraintBehindAnotherCompanys()
        Using s As New TpWinSession()
            Arrange(s)
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Balance) VALUES (1, 'C2', 'Client two', 0)")
            ' One invoice per client: 120 for C1 and 80 for C2.
            s.Execute("INSERT INTO TransactionsLive (csl_Company, tID, tYear, tPeriod, tBatch, tPost, tSource, tLedger, tNomCode, tMainCode, tDate, tValue1, tValue3) VALUES (1, 9001, 1, 1, 1, 1, 'SI', 'S', '1100', 'C1', GETDATE(), 120, 0), (1, 9002, 1, 1, 2, 1, 'SI', 'S', '1100', 'C2', GETDATE(), 80, 0)")
            ' Inserts, ahead of the Ledger detail, a Branch constraint of "1 = 0" kept for company
            ' 2. Applied to company 1 it would empty the tab.
            s.Execute("UPDATE csl_AppStructure SET Data = REPLACE(Data, '<GridConstraints><Detail><ID>Ledger</ID>', '<GridConstraints><Detail><ID>Branch</ID><Constraint>1 = 0</Constraint><Companies>2</Companies></Detail><Detail><ID>Ledger</ID>') WHERE Section = 'DetailViews'")
            ' GetFullData reloads the application structure with the new constraint, and must
            ' raise no message box.
            Assert.Empty(New Dialogs().Run(Sub() s.App.GetFullData()))
            s.Main.Show()
            Application.DoEvents()
            Dim clients As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Clients and jobs", "Clients")
            ' With two clients, C1 is made the active row explicitly.
            clients.grdData.ActiveRow = clients.grdData.Rows.Cast(Of UltraGridRow)().Single(Function(r) CStr(r.Cells("Code").Value) = "C1")
            clients.ProcessToolbarClick("talvilix_ViewDetails", "")
            Dim grid As talvilixDataGrid = FindAll(Of talvilixDataGrid)(s.Main.ActiveMdiChild).Single(Function(g) g.DataViewInst IsNot Nothing AndAlso g.DataViewInst.ID = "DTV_Transactions_BySalesLedger")
            ' Only C1's invoice shows: the company-2 constraint is not applied, and the tab's own
            ' ledger constraint still filters to the client.
            Assert.Equal({"C1"}, grid.grdData.Rows.Cast(Of UltraGridRow)().Select(Function(r) CStr(r.Cells("tMainCode").Value)))
        End Using
    End Sub

    ''' <summary>Supplier details, tab Transactions, toolbar "Pay": part of one purchase invoice is marked for payment.</summary>
    <Fact>
    Public Sub PurchaseInvoiceMarkedForPayment()
        Using s As New TpWinSession()
            Arrange(s)
            ' Purchase invoice of -60 with nothing allocated.
            s.Execute("INSERT INTO TransactionsLive (csl_Company, tID, tYear, tPeriod, tBatch, tPost, tSource, tLedger, tNomCode, tMainCode, tDate, tValue1, tValue3) VALUES (1, 9001, 1, 1, 1, 1, 'PI', 'P', '2100', 'S1', GETDATE(), -60, 0)")
            s.Main.Show()
            Application.DoEvents()
            Dim suppliers As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Accounting", "Suppliers")
            suppliers.ProcessToolbarClick("talvilix_ViewDetails", "")
            Dim grid As talvilixDataGrid = FindAll(Of talvilixDataGrid)(s.Main.ActiveMdiChild).Single(Function(g) g.DataViewInst IsNot Nothing AndAlso g.DataViewInst.ID = "DTV_Transactions_ByPurchaseLedger")
            ' Pay acts on the selected transaction row.
            grid.grdData.Rows(0).Selected = True
            Dim offered As Decimal = 0
            Dim shown As List(Of String) = New Dialogs().Answer(Of Payment)(
                Sub(f)
                    Dim pay As Object = f.Controls.Find("numPayment", True)(0)
                    ' The amount offered is read before it is overwritten: the whole 60
                    ' outstanding.
                    offered = CDec(pay.Value)
                    pay.Value = 25D
                    Click(f, "btnAccept")
                End Sub).Run(Sub() grid.ProcessToolbarClick("Pay", ""))
            Assert.Empty(shown)
            Assert.Equal(60D, offered)
            ' tValue5 holds the amount marked for payment: the typed 25, not the 60 offered.
            Assert.Equal(25D, CDec(s.Scalar("SELECT tValue5 FROM TransactionsLive WHERE tID = 9001")))
        End Using
    End Sub

    ''' <summary>
    ''' Accounting link "Accounts production": the profit and loss account and balance sheet for the current period,
    ''' from the nominal chart, the accounts' chart lines and their period values.
    ''' </summary>
    <Fact>
    Public Sub AccountsProductionFromTheNominalChart()
        Using s As New TpWinSession()
            Arrange(s)
            ' Turnover has SignChange 1, so its credit balances print positive. Current assets
            ' keeps its sign.
            s.Execute("INSERT INTO NominalChart (csl_Company, Code, Description, Level, SignChange, BlankLines) VALUES (1, '10', 'Turnover', 0, 1, 0)")
            s.Execute("INSERT INTO NominalChart (csl_Company, Code, Description, Level, SignChange, BlankLines) VALUES (1, '60', 'Current assets', 0, 0, 0)")
            ' 4000 is mapped to Turnover on both its debit and credit chart lines, with a
            ' period-end balance of -250.
            s.Execute("UPDATE NominalLedger SET ChartDebit = '10', ChartCredit = '10', Balance = -250 WHERE Code = '4000'")
            ' Bank 1200 is mapped to Current assets with 250 for the period and 30 brought
            ' forward.
            s.Execute("UPDATE NominalLedger SET ChartDebit = '60', ChartCredit = '60', Balance = 250, BalanceBF = 30 WHERE Code = '1200'")
            ' Every other nominal is given a chart line as well, so none is left without one.
            s.Execute("UPDATE NominalLedger SET ChartDebit = '60', ChartCredit = '60' WHERE ChartDebit IS NULL")
            ' Period values for period 1 carry the same amounts as the balances above.
            s.Execute("INSERT INTO PeriodValues (csl_Company, AppObject, Code, PYear, Period, Value2) VALUES (1, 'N', '4000', 1, 1, -250)")
            s.Execute("INSERT INTO PeriodValues (csl_Company, AppObject, Code, PYear, Period, Value2) VALUES (1, 'N', '1200', 1, 1, 250)")
            s.Main.Show()
            Application.DoEvents()
            Dim form As Form = MainWindowTests.OpenLink(s.Main, "Accounting", "Accounts production")
            CObj(form).ProcessToolbarClick("AccountsProductionOptions", "")
            ' Clicking Ok on the form runs the report. Any message boxes it raises are collected
            ' and must be none.
            Dim shown As List(Of String) = New Dialogs().Run(Sub() Click(form, "btnOk"))
            Dim flg As C1.Win.C1FlexGrid.C1FlexGrid = CType(form.Controls.Find("flg", True)(0), C1.Win.C1FlexGrid.C1FlexGrid)
            ' Each grid row is flattened to its non-empty cells joined by "|".
            Dim lines As List(Of String) = Enumerable.Range(0, flg.Rows.Count).Select(Function(r) String.Join("|", Enumerable.Range(0, flg.Cols.Count).Select(Function(c) CStr(flg(r, c))).Where(Function(v) v <> ""))).ToList()
            Assert.Empty(shown)
            ' Turnover shows with its sign changed; the bank adds its balance brought forward in the year to date.
            Assert.Equal({"10|Turnover", "4000|Fees|250|250", "250|250"}, lines.SkipWhile(Function(l) Not l.StartsWith("PROFIT AND LOSS ACCOUNT")).Skip(2).Take(3))
            ' Bank: period 250, and year to date 250 + 30 brought forward = 280.
            Assert.Equal({"60|Current assets", "1200|Bank|250|280"}, lines.SkipWhile(Function(l) Not l.StartsWith("BALANCE SHEET")).Skip(2).Take(2))
        End Using
    End Sub

    ''' <summary>
    ''' Grid panels: "Nominal ledger transactions" (AccountingPeriods) lists the current period's postings of the posting
    ''' sources; a row's double-click opens its batch (PostingsForBatch: main level, then all levels); "Posting batches"
    ''' (Batches) narrows to one source.
    ''' </summary>
    <Fact>
    Public Sub LedgerPanelsAndDrillDownToTheBatch()
        Using s As New TpWinSession()
            ' Each entry is "tID|period|batch|level1|source|nominal|value". All rows are in year
            ' 1. 9005 sits in period 2, 9006 has source TS, and 9003 is the only row at level 1.
            For Each t In {"9001|1|5|0|NJ|4000|100", "9002|1|5|0|NJ|7000|-100", "9003|1|5|1|NJ|7000|0", "9004|1|6|0|PI|7000|50", "9005|2|1|0|NJ|4000|10", "9006|1|0|0|TS|4000|1"}
                Dim p() As String = t.Split("|"c)
                s.Execute("INSERT INTO TransactionsLive (csl_Company, tID, tYear, tPeriod, tBatch, tPost, tLevel1, tSource, tLedger, tNomCode, tMainCode, tDate, tValue1) VALUES (1, " & p(0) & ", 1, " & p(1) & ", " & p(2) & ", 1, " & p(3) & ", '" & p(4) & "', 'N', '" & p(5) & "', '" & p(5) & "', GETDATE(), " & p(6) & ")")
            Next
            s.Main.Show()
            Application.DoEvents()
            ' Returns a grid's key-field values in ascending order, so the asserts do not depend
            ' on row order.
            Dim ids = Function(g As talvilixDataGrid) g.grdData.Rows.Cast(Of UltraGridRow)().Select(Function(r) CInt(r.Cells(g.DataViewInst.KeyField).Value)).OrderBy(Function(i) i).ToArray()
            Dim nominal As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Accounting", "Nominal ledger transactions")
            ' Period 1 rows only, without the TS row: 9005 (period 2) and 9006 are left out.
            Assert.Equal({9001, 9002, 9003, 9004}, ids(nominal))

            ' The grid hosts a DataGridView, whose double-click is raised through the protected
            ' OnCellDoubleClick by reflection.
            Dim cells = nominal.grdData.Controls.OfType(Of DataGridView)().Single()
            ' Finds the index of row 9001, which becomes the row argument of the double-click.
            Dim row = nominal.grdData.Rows.Cast(Of UltraGridRow)().ToList().FindIndex(Function(r) CInt(r.Cells("tID").Value) = 9001)
            GetType(DataGridView).GetMethod("OnCellDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(cells, {New DataGridViewCellEventArgs(0, row)})
            Application.DoEvents()
            Dim batch As talvilixDataGrid = FindAll(Of talvilixDataGrid)(s.Main.ActiveMdiChild).Single()
            Assert.Equal("DTV_PostingsForBatch", batch.DataViewInst.ID)
            ' Batch 5 at main level: 9001 and 9002. 9003 is at level 1 and hidden.
            Assert.Equal({9001, 9002}, ids(batch))
            ' Source "1" shows all levels, which adds 9003.
            CObj(batch.CustomGridPanel.Controls.Find("ddlSource", True)(0)).Value = "1"
            Application.DoEvents()
            Assert.Equal({9001, 9002, 9003}, ids(batch))

            Dim batches As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Accounting", "Posting batches")
            Dim sources = Function() batches.grdData.Rows.Cast(Of UltraGridRow)().Select(Function(r) CStr(r.Cells("tSource").Value)).OrderBy(Function(x) x).ToArray()
            ' The TS row is absent from the batch list.
            Assert.Equal({"NJ", "NJ", "NJ", "PI"}, sources())
            ' The source value is set with its own quotes. GetData then reloads the list narrowed
            ' to PI.
            CObj(batches.CustomGridPanel.Controls.Find("ddlSource", True)(0)).Value = "'PI'"
            batches.GetData()
            Assert.Equal({"PI"}, sources())
        End Using
    End Sub

    ''' <summary>
    ''' A new bank receipts batch imports the credits of an OFX bank statement for the cash book whose sort code and
    ''' account number it names; the receipt, given its customer, is posted.
    ''' </summary>
    <Fact>
    Public Sub OfxStatementImportedAsBankReceipts()
        Using s As New TpWinSession()
            Arrange(s)
            ' The cash book's sort code and account number match the statement's BANKID and
            ' ACCTID, which is how B1 is picked.
            s.Execute("UPDATE CashLedger SET SortCode = '401122', AccountNumber = '12345678' WHERE Code = 'B1'")
            ' The first period's start date, in the yyyyMMdd form that DTPOSTED uses.
            Dim day As String = CDate(s.Scalar("SELECT FromDate FROM Periods WHERE PYear = 1 AND Period = 1")).ToString("yyyyMMdd")
            ' A unique temporary file, so parallel or repeated runs do not collide.
            Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), "Statement_" & Guid.NewGuid().ToString("N") & ".ofx")
            ' The statement holds one CREDIT of 150 and one DEBIT of -20. Only the credit is
            ' expected to come in as a receipt.
            IO.File.WriteAllText(file, "OFXHEADER:100" & vbCrLf & "DATA:OFXSGML" & vbCrLf & vbCrLf &
                "<OFX><BANKMSGSRSV1><STMTTRNRS><STMTRS><BANKACCTFROM><BANKID>401122</BANKID><ACCTID>12345678</ACCTID></BANKACCTFROM><BANKTRANLIST>" &
                "<STMTTRN><TRNTYPE>CREDIT</TRNTYPE><DTPOSTED>" & day & "120000[0:GMT]</DTPOSTED><TRNAMT>150.00</TRNAMT><NAME>CLIENT ONE</NAME><MEMO>INV1</MEMO></STMTTRN>" &
                "<STMTTRN><TRNTYPE>DEBIT</TRNTYPE><DTPOSTED>" & day & "</DTPOSTED><TRNAMT>-20.00</TRNAMT><NAME>RENT</NAME><MEMO>DD</MEMO></STMTTRN>" &
                "</BANKTRANLIST></STMTRS></STMTTRNRS></BANKMSGSRSV1></OFX>")
            s.Main.Show()
            Application.DoEvents()
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Accounting", "Posting batches")
            Dim imported As String = Nothing
            Dim shown As List(Of String) = PostBatch(grid, "BR",
                Sub(g)
                    ' Row 0 and the row count are captured as imported, before the customer is
                    ' typed onto the receipt.
                    imported = String.Join("|", {"CashCode", "Reference", "Memo", "Gross", "Net"}.Select(Function(c) CStr(g.Rows(0).Cells(c).Value))) & "|" & g.Rows.Count
                    TypeCells(g, 0, "Ledger", "S", "Code", "C1", "Title", "Client one")
                End Sub, 2, importFile:=file)
            ' The temporary statement is deleted once the batch has been posted.
            IO.File.Delete(file)
            ' Reference takes TRNTYPE, and Memo takes NAME and MEMO joined by a backslash. Gross
            ' and net are both 150.00. The count of 2 is the imported receipt plus the blank entry
            ' row, so the debit was not imported.
            Assert.Equal("B1|CREDIT|CLIENT ONE\INV1|150.00|150.00|2", imported)
            Assert.Contains(shown, Function(m) m.Contains("New Batch Succesfully Posted"))
            Assert.Equal(150D, CDec(s.Scalar("SELECT Balance FROM CashLedger WHERE Code = 'B1'")))
            ' The receipt credits C1 by the full 150.
            Assert.Equal(-150D, CDec(s.Scalar("SELECT Balance FROM SalesLedger WHERE Code = 'C1'")))
        End Using
    End Sub

    ''' <summary>
    ''' Accounting link "Period end" in the last period: the year rolls over, the profit and loss balances close
    ''' into the chosen nominal, balances are brought forward and the nominal budgets move (the default) to the new year.
    ''' </summary>
    <Fact>
    Public Sub YearEndClosesTheYearAndMovesBudgets()
        Using s As New TpWinSession()
            ' The current period is set to year 1's MaxPeriods, that is, the last period of the
            ' year.
            s.Execute("UPDATE csl_Config SET [Data] = (SELECT MaxPeriods FROM Years WHERE csl_Company = 1 AND PYear = 1) WHERE csl_Company = 1 AND [Code] = 'ZPCP'")
            s.Execute("UPDATE csl_Config SET [Data] = 'true' WHERE csl_Company = 1 AND [Code] = 'AALK'")
            Arrange(s)
            s.Execute("UPDATE NominalLedger SET Balance = -300 WHERE Code = '4000'")
            s.Execute("UPDATE NominalLedger SET Balance = 300 WHERE Code = '1200'")
            ' Year 1 period 3 values for 4000: -300 in Value2 and -500 in Value6.
            s.Execute("INSERT INTO PeriodValues (csl_Company, AppObject, Code, PYear, Period, Value1, Value2, Value3, Value4, Value5, Value6, Value7, Value8, Value9, Value10) VALUES (1, 'N', '4000', 1, 3, 0, -300, 0, 0, 0, -500, 0, 0, 0, 0)")
            s.Main.Show()
            Application.DoEvents()
            Dim form As Form = MainWindowTests.OpenLink(s.Main, "Accounting", "Period end")
            ' The profit and loss balances close into nominal 1200.
            CObj(form.Controls.Find("ddlNominal", True)(0)).Value = "1200"
            ' Proceed is raised through the protected OnLinkClicked by reflection. The one queued
            ' Yes answers the confirmation.
            Dim shown As List(Of String) = New Dialogs().Reply(DialogResult.Yes).Run(
                Sub() GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form.Controls.Find("hplProceed", True)(0), {New LinkLabelLinkClickedEventArgs(Nothing)}))
            ' Two message boxes are shown in all.
            Assert.Equal(2, shown.Count)
            ' The year moves from 1 to 2 and the period restarts at 1.
            Assert.Equal({"2", "1"}, {"ZPCY", "ZPCP"}.Select(Function(c) CStr(s.Scalar("SELECT [Data] FROM csl_Config WHERE csl_Company = 1 AND [Code] = '" & c & "'"))))
            ' 4000's -300 closes into 1200: 300 + (-300) = 0. Both balances end at 0, and so does
            ' 1200's BalanceBF.
            Assert.Equal({0D, 0D, 0D}, {"4000", "1200"}.Select(Function(c) CDec(s.Scalar("SELECT Balance FROM NominalLedger WHERE Code = '" & c & "'"))).Append(CDec(s.Scalar("SELECT BalanceBF FROM NominalLedger WHERE Code = '1200'"))))
            ' In year 2, period 3, the moved budgets sit in Value1 (-300, year 1's Value2) and
            ' Value4 (-500, year 1's Value6).
            Assert.Equal({-300D, -500D}, {"Value1", "Value4"}.Select(Function(v) CDec(s.Scalar("SELECT " & v & " FROM PeriodValues WHERE PYear = 2 AND Code = '4000' AND Period = 3"))))
        End Using
    End Sub

    ''' <summary>
    ''' Suppliers grid, toolbar "SendRemittanceAdvice": the marked payment is processed from the bank (Remittance)
    ''' with the cheque number typed, the grid refreshed, then the remittance advice opens in the e-mail editor
    ''' merged with the supplier's name and the payment recorded; a supplier with nothing to pay gets the code's message;
    ''' toolbar "StandardRemittance" opens the chosen remittance merged the same way.
    ''' </summary>
    <Fact>
    Public Sub SuppliersPaidAndRemittanceAdviceOpened()
        Using s As New TpWinSession()
            Arrange(s)
            ' The invoice of -60.5 is already marked for payment in full: tValue5 = 60.5.
            s.Execute("INSERT INTO TransactionsLive (csl_Company, tID, tYear, tPeriod, tBatch, tPost, tSource, tLedger, tNomCode, tMainCode, tDate, tValue1, tValue3, tValue5) VALUES (1, 9001, 1, 1, 1, 1, 'PI', 'P', '2100', 'S1', GETDATE(), -60.5, 0, 60.5)")
            s.Execute("UPDATE PurchaseLedger SET Balance = 60.5 WHERE Code = 'S1'")
            ' A second supplier, so the selection below must single out S1.
            s.Execute("INSERT INTO PurchaseLedger (csl_Company, Code, Title, Balance) VALUES (1, 'A1', 'Another supplier', 0)")
            ' Documents 12 and 11 both get the same template below, so both merges give the same
            ' body text.
            s.Execute("INSERT INTO StandardDocuments (csl_Company, ID, Name, Type, AppObject) VALUES (1, 12, 'Remittance advice', '8', 'P')")
            s.Execute("INSERT INTO StandardDocuments (csl_Company, ID, Name, Type, AppObject) VALUES (1, 11, 'Remittance', '5', 'P')")
            ' The fields are inserted at positions 19, 10 and 3, in descending order, so earlier
            ' positions are not shifted. Title at 3 goes before ":", Payment at 10 before ",", and
            ' ChequeNumber at 19 at the end, giving "To Supplier one: paid 60.5, cheque 100".
            Dim template As New TXTextControl.TextControl With {.Text = "To : paid , cheque "}
            For Each field In {"19|ChequeNumber", "10|Payment", "3|Title"}
                template.Selection.Start = CInt(field.Split("|"c)(0))
                ' The field name follows the pattern "Supplier|Supplier|<field>|<field>|False".
                template.TextFields.Add(New TXTextControl.TextField(field.Split("|"c)(1)) With {.Name = "Supplier|Supplier|" & field.Split("|"c)(1) & "|" & field.Split("|"c)(1) & "|False"})
            Next
            Dim content() As Byte = Nothing
            template.Save(content, TXTextControl.BinaryStreamType.InternalFormat)
            ' And, not AndAlso, so both documents are saved even if the first save fails.
            Assert.True(New TallyProCommon.StandardDocument With {.Id = "12"}.SaveDocument(content) And New TallyProCommon.StandardDocument With {.Id = "11"}.SaveDocument(content))
            s.Main.Show()
            Application.DoEvents()
            Dim suppliers As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Accounting", "Suppliers")
            Dim s1 = Function() suppliers.grdData.Rows.Cast(Of UltraGridRow)().First(Function(r) CStr(r.Cells("Code").Value) = "S1")
            ' Clears any selection, so the toolbar acts on S1 alone.
            suppliers.grdData.Selected.Rows.Clear()
            s1().Selected = True
            Dim shown As List(Of String) = New Dialogs().Reply(DialogResult.Yes).Answer(Of Remittance)(
                Sub(f)
                    CObj(f.Controls.Find("numCheque", True)(0)).Value = 100
                    ' The payment is processed from the bank as well as recorded.
                    CObj(f.Controls.Find("chkProcess", True)(0)).Checked = True
                    Click(f, "btnAccept")
                End Sub).Run(Sub() suppliers.ProcessToolbarClick("SendRemittanceAdvice", ""))
            ' The only box shown is the confirmation, answered by the queued Yes.
            Assert.Equal({"Continue with remittance advice production?"}, shown)
            ' After the grid refresh, S1 has nothing left to pay.
            Assert.Equal(0D, CDec(s1().Cells("ToPay").Value))
            ' S1's balance is cleared, and the payment of 60.5 is recorded on the supplier.
            Assert.Equal({0D, 60.5D}, {"Balance", "Payment"}.Select(Function(c) CDec(s.Scalar("SELECT " & c & " FROM PurchaseLedger WHERE Code = 'S1'"))))
            ' The typed cheque number 100 is stored on the supplier.
            Assert.Equal("100", CStr(s.Scalar("SELECT ChequeNumber FROM PurchaseLedger WHERE Code = 'S1'")))
            ' The cash book is credited with the 60.5 paid.
            Assert.Equal(-60.5D, CDec(s.Scalar("SELECT Balance FROM CashLedger WHERE Code = 'B1'")))
            Dim mail = CType(s.Main.ActiveMdiChild, EmailEditor)
            Assert.Equal("Remittance advice", mail.Subject)
            ' The merge fills the three fields traced above, giving "To Supplier one: paid 60.5,
            ' cheque 100".
            Assert.Equal("To Supplier one: paid 60.5, cheque 100", CType(mail.Controls.Find("txcBody", True)(0), TXTextControl.TextControl).Text)
            ' Paid, the supplier has nothing left to pay: the code's own message.
            suppliers.grdData.Selected.Rows.Clear()
            ' S1 is selected again, now with nothing left to pay.
            s1().Selected = True
            Assert.Equal({"S1 - Nothing To Pay"}, New Dialogs().Run(Sub() suppliers.ProcessToolbarClick("SendRemittanceAdvice", "")))
            ' Toolbar "StandardRemittance": the remittance chosen in SelectDocument opens merged the same way.
            Assert.Empty(New Dialogs().Answer(Of SelectDocument)(Sub(f) Click(f, "btnAccept")).Run(Sub() suppliers.ProcessToolbarClick("StandardRemittance", "")))
            mail = CType(s.Main.ActiveMdiChild, EmailEditor)
            Assert.Equal({"Remittance", "To Supplier one: paid 60.5, cheque 100"}, {mail.Subject, CType(mail.Controls.Find("txcBody", True)(0), TXTextControl.TextControl).Text})
        End Using
    End Sub

    ''' <summary>A new sales invoice batch, "Options" then Excel (PostingOptions): the file named in the save dialog holds the batch's rows.</summary>
    <Fact>
    Public Sub BatchExportedToExcel()
        Using s As New TpWinSession()
            Arrange(s)
            s.Main.Show()
            Application.DoEvents()
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Accounting", "Posting batches")
            ' A unique temporary file path, handed to the save dialog below.
            Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), "Batch_" & Guid.NewGuid().ToString("N") & ".xls")
            Dim d As New Dialogs()
            ' When Options is clicked, PostingOptions exports the batch to Excel.
            d.Answer(Of PostingOptions)(Sub(f) Choose(f, "Excel"))
            Dim shown As List(Of String) = PostBatch(grid, "SI",
                Sub(g)
                    TypeCells(g, 0, "Code", "C1", "Title", "Client one", "Reference", "INV3", "Gross", 120D, "VAT", 20D, "NominalCode", "4000")
                    ' The save dialog answer applies only while Options is clicked, so it names
                    ' this export's file.
                    Using BriteZoSystemScreenTests.SaveDialogAnswer(file)
                        Click(g.FindForm(), "btnOptions")
                    End Using
                End Sub, 0, d)
            Assert.Equal({"Save Postings (No = Delete Saved Postings)?"}, shown)
            Using book As New ClosedXML.Excel.XLWorkbook(IO.File.OpenRead(file))
                ' Each used row is read without its first cell, and its used cells are joined by
                ' "|".
                Dim rows = book.Worksheet(1).RowsUsed().Select(Function(r) String.Join("|", r.CellsUsed().Skip(1).Select(Function(c) c.GetString()))).ToList()
                Assert.Equal("Code|Title|Reference|Memo|Gross|VAT|Net|NominalCode", rows(0))
                ' The empty Memo cell is not a used cell, so it drops out. Net is 120 - 20 = 100.
                Assert.Equal("C1|Client one|INV3|120|20|100|4000", rows(1))
            End Using
            IO.File.Delete(file)
        End Using
    End Sub

    ''' <summary>Company control accounts, ledgers and a tax rate the accounting jobs post to.</summary>
    Private Shared Sub Arrange(s As TpWinSession)
        ' Each entry is "code|title|type letter". These nominal codes are the ones the tests'
        ' asserts read back.
        For Each n In {"1100|Debtors|B", "2100|Creditors|B", "2200|VAT|B", "1200|Bank|B", "4000|Fees|P", "7000|Rent|P"}
            Dim p() As String = n.Split("|"c)
            s.Execute("INSERT INTO NominalLedger (csl_Company, Code, Title, Type, Balance) VALUES (1, '" & p(0) & "', '" & p(1) & "', '" & p(2) & "', 0)")
        Next
        ' ASLC, APLC and ATLC point to 1100, 2100 and 2200. The tests show sales, purchase and VAT
        ' postings landing on those accounts.
        For Each c In {"ASLC|1100", "APLC|2100", "ATLC|2200"}
            s.Execute("INSERT INTO csl_Config (csl_Company, Code, Data) VALUES (1, '" & c.Split("|"c)(0) & "', '" & c.Split("|"c)(1) & "')")
        Next
        s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Balance) VALUES (1, 'C1', 'Client one', 0)")
        s.Execute("INSERT INTO PurchaseLedger (csl_Company, Code, Title, Balance) VALUES (1, 'S1', 'Supplier one', 0)")
        ' Cash book B1 is linked to nominal 1200, so bank movements also show on 1200.
        s.Execute("INSERT INTO CashLedger (csl_Company, Code, Title, Balance, NominalCode) VALUES (1, 'B1', 'Current account', 0, '1200')")
        ' Tax code 1 at a rate of 20 gives RowUpdate its default VAT.
        s.Execute("INSERT INTO TaxLedger (csl_Company, Code, Title, Rate) VALUES (1, '1', 'Standard', 20)")
        ' Refreshes TallyProData after the direct SQL writes, so the application sees the new
        ' rows.
        TallyProCommon.TpApp.RefreshTallyProData()
    End Sub

    ''' <summary>Opens a new batch of the given type from the grid's toolbar, types its rows and posts it; returns the boxes shown.</summary>
    Private Shared Function PostBatch(grid As talvilixDataGrid, source As String, typeRows As Action(Of UltraGrid), Optional clicks As Integer = 1, Optional d As Dialogs = Nothing, Optional importFile As String = "") As List(Of String)
        ' A caller's Dialogs keeps its own answers; PostBatch adds its reply and forms to it.
        If d Is Nothing Then d = New Dialogs()
        ' One Yes is queued first for confirmations while the batch runs.
        d.Reply(DialogResult.Yes).Answer(Of NewPostingBatch)(
            Sub(f)
                Dim ops As Infragistics.Win.UltraWinEditors.UltraOptionSet = CType(f.Controls.Find("opsOptions", True)(0), Infragistics.Win.UltraWinEditors.UltraOptionSet)
                ' Picks the option whose DataValue equals the source code. If no option matches,
                ' FindIndex returns -1.
                ops.CheckedIndex = ops.Items.Cast(Of Infragistics.Win.ValueListItem)().ToList().FindIndex(Function(i) CStr(i.DataValue) = source)
                ' An empty path means no import.
                f.Controls.Find("txtImport", True)(0).Text = importFile
                Click(f, "btnAccept")
            End Sub)
        ' Waits until SimplePostings has its rows grid before typing into it.
        WhenReady(Of SimplePostings)(
            Function(f) Rows(f) IsNot Nothing,
            Sub(f)
                typeRows(Rows(f))
                ' clicks = 0 only opens and fills the batch; 2 lets grouping batches group and
                ' then post.
                For i = 1 To clicks
                    Click(f, "btnPost")
                Next
                ' If the window is still open after the clicks, a No is queued for the question
                ' its closing raises, and the window is closed.
                If f.Visible Then d.Reply(DialogResult.No) : f.Close()
            End Sub)
        ' Starts everything from the toolbar and returns the text of every message box shown along
        ' the way.
        Return d.Run(Sub() grid.ProcessToolbarClick("NewBatch", ""))
    End Function

    ''' <summary>Types cells of a row as the user does, cell by cell: pairs of column key and value.</summary>
    Private Shared Sub TypeCells(g As UltraGrid, row As Integer, ParamArray keysAndValues() As Object)
        ' Arguments come in key, value pairs, so the loop steps by 2.
        For i = 0 To keysAndValues.Length - 1 Step 2
            ' Each cell is activated before its value is set, as when a user moves into it.
            g.Rows(row).Cells(CStr(keysAndValues(i))).Activate()
            g.Rows(row).Cells(CStr(keysAndValues(i))).Value = keysAndValues(i + 1)
        Next
        ' Moving to Date afterwards leaves the last typed cell, as a user moving on would.
        ' DoEvents lets the grid handle the change before the next step.
        g.Rows(row).Cells("Date").Activate()
        Application.DoEvents()
    End Sub
End Class
