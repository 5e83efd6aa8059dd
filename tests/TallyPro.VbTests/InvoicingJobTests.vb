Imports System.Reflection
Imports briteZo
Imports briteZo.talvilixUserControls
Imports Infragistics.Win.UltraWinGrid
Imports Xunit

''' <summary>
''' Invoicing, behind the licence check, from the Invoices view of the main window's
''' Invoicing group: the invoice wizard raising an invoice for work in progress, and the exports.
''' </summary>
Public Class InvoicingJobTests
    <Fact>
    Public Sub WizardRaisesAFinalInvoiceForWorkInProgress()
        ' Each test opens its own session in a Using block and seeds it with Execute before the
        ' main window is shown, so the Invoices grid lists the seeded rows.
        Using s As New TpWinSession()
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status, Address1, PostTown) VALUES (1, 'ACME', 'Acme Ltd', 0, '1 High St', 'Leeds')")
            ' Two unconsolidated work-in-progress rows for ACME (tConsolidation 0), worth 200 and
            ' 150 in tValue1; the wizard lists them as costs, and the assertions expect 350 net in
            ' total.
            s.Execute("INSERT INTO TransactionsLive (csl_Company, tID, tSource, tMainCode, tDate, tMemo, tValue5, tValue1, tConsolidation) VALUES (1, 1, 'TS', 'ACME', '2026-01-05', 'Audit planning', 2, 200, 0)")
            s.Execute("INSERT INTO TransactionsLive (csl_Company, tID, tSource, tMainCode, tDate, tMemo, tValue5, tValue1, tConsolidation) VALUES (1, 2, 'TS', 'ACME', '2026-01-06', 'Audit fieldwork', 3, 150, 0)")
            ' The standard document the wizard's ddlDocument selects below by its ID of 1.
            s.Execute("INSERT INTO StandardDocuments (csl_Company, ID, Name, Type, AppObject) VALUES (1, 1, 'Standard invoice', '3', 'I')")
            s.Main.Show()
            Application.DoEvents()
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Invoicing", "Invoices")
            ' ShowAll ticks Show all and presses Go, so the list is not limited to this month's
            ' invoices.
            InvoicingListAndWizardJobTests.ShowAll(grid)

            Dim failure As Exception = Nothing
            Dim status As String = Nothing, totals As String = Nothing, lines As String() = Nothing
            Dim d As New Dialogs()
            ' Answer registers a handler that runs when an Invoice form is shown; this handler
            ' drives every step of the wizard.
            d.Answer(Of TallyProWin.WinForms.Invoice)(
                Sub(f)
                    ' Exceptions inside the handler are caught into failure and asserted after
                    ' Run, and the form is closed either way, so the modal wizard ends and Run
                    ' returns.
                    Try
                        Dim clients As talvilixComboBox = Ctl(f, "cboClients")
                        clients.Value = "ACME"
                        ' Setting Value is followed by CloseUp so the combo's drop-down closed
                        ' handling runs, as it does when the user picks the client by hand.
                        CloseUp(clients)
                        Ctl(f, "ddlDocument").Value = 1
                        Ctl(f, "ddlNominal").Text = "4000"
                        ' With this VAT code, the tax asserted later is 70.00, which is 20% of the
                        ' 350 net.
                        Ctl(f, "ddlVAT").Text = "20"
                        ' Leaves the first step; the Next after it, with no cost selected, raises
                        ' the only message the test expects.
                        Ctl(f, "btnNext").PerformClick()
                        ' Nothing allocated: the wizard's own message, and it stays on the allocation step.
                        Ctl(f, "opsOptions").Value = "3"
                        Ctl(f, "btnNext").PerformClick()
                        ' Allocate both costs to phase 1 and populate the invoice with them.
                        Dim costs As UltraGrid = Ctl(f, "grdCosts")
                        For Each r As UltraGridRow In costs.Rows
                            r.Cells("Select").Value = True
                        Next
                        Ctl(f, "btnNext").PerformClick()
                        ' Each invoice line is read as its memo and charge, e.g. "Audit planning
                        ' 200.00" from the first cost's 200.
                        lines = CType(Ctl(f, "grdInvoiceLines"), UltraGrid).Rows.Select(Function(r) r.Cells("Memo").Text & " " & r.Cells("Charge").Text).ToArray()
                        ' Summary totals: 200 + 150 = 350.00 net, and 70.00 tax.
                        totals = Ctl(f, "lblCharge").Text & " + " & Ctl(f, "lblTax").Text
                        ' Two more steps reach ProcessInvoice, which is answered with Final below;
                        ' after that, lblStatus reports the created number.
                        Ctl(f, "btnNext").PerformClick()
                        Ctl(f, "btnNext").PerformClick()
                        status = Ctl(f, "lblStatus").Text
                    Catch ex As Exception
                        failure = ex
                    End Try
                    f.Close()
                End Sub)
            d.Answer(Of TallyProWin.WinForms.ProcessInvoice)(Sub(p) Ctl(p, "btnFinal").PerformClick())
            ' Run performs the toolbar's NewInvoice and applies the registered answers as each
            ' form opens; Messages gathers the message boxes shown.
            d.Run(Sub() grid.ProcessToolbarClick("NewInvoice", ""))
            Assert.Null(failure)
            Assert.Equal({"No Charge Allocated"}, d.Messages)
            Assert.Equal("Invoice Number 1 Created", status)
            Assert.Equal({"Audit planning 200.00", "Audit fieldwork 150.00"}, lines)
            Assert.Equal("350.00 + 70.00", totals)
            Assert.Equal(350D, CDec(s.Scalar("SELECT NetValue FROM Invoices WHERE InvoiceNumber = '1'")))
            Assert.Equal(70D, CDec(s.Scalar("SELECT Tax1 FROM Invoices WHERE InvoiceNumber = '1'")))
            ' The line taxes must add up to the invoice's tax: 40 on 200 plus 30 on 150.
            Assert.Equal(70D, CDec(s.Scalar("SELECT SUM(Tax1) FROM InvoiceLines WHERE InvoiceID = 1")))
            ' The work in progress is consolidated into the invoice, and the invoice is in the ledger and the grid.
            Assert.Equal(2L, s.Scalar("SELECT COUNT(*) FROM TransactionsLive WHERE tSource = 'TS' AND tConsolidation = 9"))
            ' The sales-invoice posting is referenced as INV~ followed by the invoice number, and
            ' it carries the net as -350.
            Assert.Equal(-350D, CDec(s.Scalar("SELECT tValue1 FROM TransactionsLive WHERE tSource = 'SI' AND tReference = 'INV~1'")))
            Assert.Contains("1", grid.GetAllDisplay())

            ' Delete from the grid's toolbar: the company posts without linked accounting, so the invoice has no
            ' sales-ledger posting of this year and the code's own check keeps it.
            CType(grid.Controls.Find("grdData", True)(0), UltraGrid).Rows(0).Selected = True
            Dim del As New Dialogs()
            del.Run(Sub() grid.ProcessToolbarClick("DeleteInvoice", ""))
            Assert.Equal({"This invoice is not from current year, so cannot be deleted."}, del.Messages)
            Assert.Equal(1L, s.Scalar("SELECT COUNT(*) FROM Invoices"))
        End Using
    End Sub

    <Fact>
    Public Sub ExportWritesTheFileForEachToolbarTypeAndMarksTheInvoiceExported()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status) VALUES (1, 'ACME', 'Acme Ltd', 0)")
            s.Execute("INSERT INTO Invoices (csl_Company, ID, Type, InvoiceNumber, InvoiceDate, SalesCode, InvoiceMemo, NetValue, Tax1, Tax2, TaxCode, Accounts_SalesCode, Accounts_Nominal, Exported) VALUES (1, 7, 1, '7', '2026-01-31', 'ACME', 'January work', 350, 70, 0, 'S', 'ACME', '4000', 0)")
            s.Main.Show()
            Application.DoEvents()
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Invoicing", "Invoices")
            InvoicingListAndWizardJobTests.ShowAll(grid)
            ' GetTempFileName creates an empty file that every export in the loop overwrites;
            ' Finally deletes it even when an assertion fails.
            Dim file As String = IO.Path.GetTempFileName()
            Try
                Dim expected As New Dictionary(Of String, String) From {
                    {"Exp_Generic", "Invoice,7,31/01/2026,ACME,"},
                    {"Exp_SageLine50", "SI,ACME,4000,,31/01/2026,7,January work,350,S,70,1,,Tally"},
                    {"Exp_KashFlow", "Invoice Number,Invoice Type,"}}
                ' Each toolbar type is checked only by the start of the file, so trailing columns
                ' can vary.
                For Each exportType In expected.Keys
                    Dim messages As List(Of String) = Export(grid, exportType, file, 0)
                    Assert.StartsWith(expected(exportType), IO.File.ReadAllText(file))
                    ' Exp_Generic is exported first and sets Exported, so each later type meets
                    ' the re-export question first; Export answers it Yes.
                    If exportType <> "Exp_Generic" Then Assert.Equal("Selected invoice(s) was/were exported before. Do you want to export the invoice(s) again?", messages.First())
                Next
            Finally
                IO.File.Delete(file)
            End Try
            ' The invoice is marked exported.
            Assert.Equal(1L, s.Scalar("SELECT COUNT(*) FROM Invoices WHERE Exported = 1"))
        End Using
    End Sub

    ''' <summary>Multi line exports (Generic, Sage, KashFlow): one row per invoice line, with the line's net, tax and nominal.</summary>
    <Fact>
    Public Sub MultiLineExportWritesARowPerInvoiceLine()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status) VALUES (1, 'ACME', 'Acme Ltd', 0)")
            s.Execute("INSERT INTO Invoices (csl_Company, ID, Type, InvoiceNumber, InvoiceDate, SalesCode, InvoiceMemo, NetValue, Tax1, Tax2, TaxCode, Accounts_SalesCode, Accounts_Nominal, Exported) VALUES (1, 7, 1, '7', '2026-01-31', 'ACME', 'January work', 350, 70, 0, 'S', 'ACME', '4000', 0)")
            s.Execute("INSERT INTO InvoiceLines (csl_Company, ID, InvoiceID, LineOrder, Memo, NetValue, Tax1, Tax2, Accounts_Nominal, TaxCode) VALUES (1, 1, 7, 1, 'Audit', 200, 40, 0, '4000', 'S')")
            s.Execute("INSERT INTO InvoiceLines (csl_Company, ID, InvoiceID, LineOrder, Memo, NetValue, Tax1, Tax2, Accounts_Nominal, TaxCode) VALUES (1, 2, 7, 2, 'Tax return', 150, 30, 0, '4010', 'S')")
            s.Main.Show()
            Application.DoEvents()
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Invoicing", "Invoices")
            InvoicingListAndWizardJobTests.ShowAll(grid)
            Dim file As String = IO.Path.GetTempFileName()
            Try
                Dim expected As New Dictionary(Of String, String()) From {
                    {"Exp_Generic", {"S,40,0,200,ACME,4000", "S,30,0,150,ACME,4010"}},
                    {"Exp_SageLine50", {"SI,ACME,4000,,31/01/2026,7,Audit,200,S,40,", "SI,ACME,4010,,31/01/2026,7,Tax return,150,S,30,"}},
                    {"Exp_KashFlow", {"7,Invoice,31/01/2026,ACME,Acme Ltd,Audit,200,200,1,40,240,4000,S,", "7,Invoice,31/01/2026,ACME,Acme Ltd,Tax return,150,150,1,30,180,4010,S,"}}}
                For Each exportType In expected.Keys
                    Export(grid, exportType, file, 1)
                    ' Only rows naming the client are kept, which leaves out any header row; each
                    ' export must write exactly one such row for each of the two invoice lines.
                    Dim lines As String() = IO.File.ReadAllLines(file).Where(Function(l) l.Contains(",ACME,")).ToArray()
                    Assert.Equal(2, lines.Length)
                    For Each line In expected(exportType)
                        Assert.Contains(lines, Function(l) l.Contains(line))
                    Next
                Next
            Finally
                IO.File.Delete(file)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' The first invoice selected and the toolbar's export clicked, ExportInvoice answered with its choice (0 a line
    ''' per invoice, 1 a line per invoice line) and the file, every question with Yes: the file is reported created.
    ''' Returns the messages shown.
    ''' </summary>
    Private Shared Function Export(grid As talvilixDataGrid, exportType As String, file As String, choice As Integer) As List(Of String)
        ' Export acts on the selected row; Rows(0) is the test's only invoice.
        CType(grid.Controls.Find("grdData", True)(0), UltraGrid).Rows(0).Selected = True
        Dim d As New Dialogs()
        ' Every Yes/No question, such as the re-export one, is answered Yes.
        d.Reply(DialogResult.Yes)
        d.Answer(Of TallyProWin.WinForms.ExportInvoice)(
            Sub(f)
                ' CheckedIndex picks the layout, 0 or 1; the control comes back from Ctl as
                ' Object, so it is set late-bound.
                Ctl(f, "rblSelect").CheckedIndex = choice
                Ctl(f, "txtFileName").Text = file
                Ctl(f, "btnAccept").PerformClick()
            End Sub)
        d.Run(Sub() grid.ProcessToolbarClick(exportType, ""))
        ' The last message must be the created notice with the file path, so a run that stops at a
        ' question fails here.
        Assert.Equal("Export File [" & file & "] Created", d.Messages.Last())
        Return d.Messages
    End Function

    ''' <summary>A control of a form by its field name, as the user sees it.</summary>
    Private Shared Function Ctl(f As Form, name As String) As Object
        ' The WithEvents controls of a VB form are exposed as properties, hence GetProperty with
        ' NonPublic; an unknown name gives Nothing, and GetValue then throws
        ' NullReferenceException. The result is Object, so callers set Value and Text and call
        ' PerformClick late-bound.
        Return f.GetType().GetProperty(name, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic).GetValue(f)
    End Function

    ''' <summary>Closes a drop-down as the user does after picking an item (its AfterCloseUp runs).</summary>
    Friend Shared Sub CloseUp(c As Control)
        ' For a talvilixComboBox, its first child ComboBox is used; First throws if there is none.
        Dim box As ComboBox = If(TypeOf c Is ComboBox, CType(c, ComboBox), c.Controls.OfType(Of ComboBox)().First())
        ' OnDropDownClosed is protected, so it is invoked by reflection to raise DropDownClosed
        ' without opening the list.
        GetType(ComboBox).GetMethod("OnDropDownClosed", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(box, {EventArgs.Empty})
    End Sub
End Class
