Imports briteZo
Imports briteZo.talvilixUserControls
Imports Infragistics.Win.UltraWinGrid
Imports TallyPro.VbTests.InvoicingPreviewAndDraftJobTests
Imports Xunit

''' <summary>
''' Invoicing, behind the licence check, from the Invoices view of the main
''' window's Invoicing group.
''' </summary>
Public Class InvoicingListAndWizardJobTests
    ''' <summary>
    ''' An invoice of the current year posted to linked accounts (sales ledger, debtors and fees nominals): toolbar
    ''' "DeleteInvoice" reverses its ledger postings, frees its work in progress and removes it; a draft goes with its lines.
    ''' </summary>
    <Fact>
    Public Sub DeletingAnInvoiceReversesItsPostingsAndFreesItsWorkInProgress()
        ' Seed: an invoice of 350 net and 70 tax, posted as INV~1 to the client and debtors (420
        ' each) and to fees (-350); its line; its allocation to one consolidated work-in-progress
        ' row; and a draft with one line.
        Using s As New TpWinSession()
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status, Balance) VALUES (1, 'ACME', 'Acme Ltd', 0, 420)")
            s.Execute("INSERT INTO NominalLedger (csl_Company, Code, Title, Type, Balance) VALUES (1, '1100', 'Debtors', 'B', 420)")
            s.Execute("INSERT INTO NominalLedger (csl_Company, Code, Title, Type, Balance) VALUES (1, '4000', 'Fees', 'P', -350)")
            s.Execute("INSERT INTO Invoices (csl_Company, ID, Type, InvoiceNumber, InvoiceDate, SalesCode, InvoiceMemo, NetValue, Tax1, Tax2, TaxCode, Exported) VALUES (1, 1, 1, '1', '2026-01-31', 'ACME', 'January work', 350, 70, 0, 'S', 0)")
            s.Execute("INSERT INTO InvoiceLines (csl_Company, ID, InvoiceID, LineOrder, Memo, NetValue, Tax1, Tax2, TaxCode) VALUES (1, 1, 1, 1, 'Audit', 350, 70, 0, 'S')")
            ' Links invoice 1 to work-in-progress tID 1; deleting the invoice must set that row's
            ' tConsolidation back to 0.
            s.Execute("INSERT INTO InvoiceAllocations (csl_Company, InvoiceID, TransactionID) VALUES (1, 1, 1)")
            s.Execute("INSERT INTO TransactionsLive (csl_Company, tID, tSource, tMainCode, tDate, tMemo, tValue5, tValue1, tConsolidation) VALUES (1, 1, 'TS', 'ACME', '2026-01-05', 'Audit', 2, 350, 9)")
            ' The debtors posting is 420 = 350 net + 70 tax; the balances seeded above equal these
            ' postings, so a full reversal leaves each at 0.
            s.Execute("INSERT INTO TransactionsLive (csl_Company, tID, tYear, tPeriod, tSource, tNomCode, tLedger, tMainCode, tReference, tDate, tValue1, tValue2, tValue3) VALUES (1, 2, 1, 1, 'SI', '1100', 'S', 'ACME', 'INV~1', '2026-01-31', 420, 70, 0)")
            s.Execute("INSERT INTO TransactionsLive (csl_Company, tID, tYear, tPeriod, tSource, tNomCode, tLedger, tMainCode, tReference, tDate, tValue1) VALUES (1, 3, 1, 1, 'SI', '4000', 'N', '', 'INV~1', '2026-01-31', -350)")
            ' Draft rows live in their own tables, yet the draft is listed alongside the invoice,
            ' which is why the row is picked by its Draft cell below.
            s.Execute("INSERT INTO Invoices_Draft (csl_Company, ID, Type, InvoiceNumber, InvoiceDate, SalesCode) VALUES (1, 5, 1, '-5', '2026-01-31', 'ACME')")
            s.Execute("INSERT INTO InvoiceLines_Draft (csl_Company, ID, InvoiceDraftID, LineOrder, Memo) VALUES (1, 1, 5, 1, 'Audit')")
            s.Main.Show()
            Application.DoEvents()
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Invoicing", "Invoices")
            ShowAll(grid)
            ' Single picks the only row whose Draft cell reads False, the posted invoice; it
            ' throws if there are several or none.
            CType(grid.Controls.Find("grdData", True)(0), UltraGrid).Rows.Cast(Of UltraGridRow)().Single(Function(r) r.Cells("Draft").Text = "False").Selected = True
            Dim d As New Dialogs()
            d.Run(Sub() grid.ProcessToolbarClick("DeleteInvoice", ""))
            ' Only the success message is shown for this delete.
            Assert.Equal({"Invoice successfully deleted"}, d.Messages)
            Assert.Equal(0L, s.Scalar("SELECT COUNT(*) FROM Invoices"))
            Assert.Equal(0L, s.Scalar("SELECT COUNT(*) FROM InvoiceLines"))
            Assert.Equal(0L, s.Scalar("SELECT COUNT(*) FROM TransactionsLive WHERE tReference = 'INV~1'"))
            Assert.Equal(0L, s.Scalar("SELECT tConsolidation FROM TransactionsLive WHERE tID = 1"))
            ' 420 is reversed from 420 on the client and on debtors, and -350 is reversed on fees,
            ' so all three balances end at 0.
            Assert.Equal(0D, CDec(s.Scalar("SELECT Balance FROM SalesLedger WHERE Code = 'ACME'")))
            Assert.Equal(0D, CDec(s.Scalar("SELECT Balance FROM NominalLedger WHERE Code = '1100'")))
            Assert.Equal(0D, CDec(s.Scalar("SELECT Balance FROM NominalLedger WHERE Code = '4000'")))
            ' The draft left is deleted with its lines.
            CType(grid.Controls.Find("grdData", True)(0), UltraGrid).Rows(0).Selected = True
            ' Run returns the messages shown, so the same text is asserted for the draft delete;
            ' after it, the grid has no rows left.
            Assert.Equal({"Invoice successfully deleted"}, New Dialogs().Run(Sub() grid.ProcessToolbarClick("DeleteInvoice", "")))
            Assert.Equal(0L, s.Scalar("SELECT COUNT(*) FROM InvoiceLines_Draft"))
            Assert.Equal(0, grid.RowCount)
        End Using
    End Sub

    ''' <summary>
    ''' A company linking invoicing to accounting, whose Invoices view offers its users the grid's own "Delete" of the
    ''' invoice row: the delete warns that the accounting goes too; answered No, the invoice stays.
    ''' </summary>
    <Fact>
    Public Sub InvoiceKeptWhenTheAccountingWarningIsAnsweredNo()
        Using s As New TpWinSession()
            ' The stored definition of the Invoice data form is edited in place: its DeleteLevel
            ' of 10 becomes 1.
            s.Execute("UPDATE csl_AppStructure SET Data = REPLACE(Data, '<DeleteLevel>10</DeleteLevel>', '<DeleteLevel>1</DeleteLevel>') WHERE Section = 'DataForms' AND Data LIKE '<DataForm><ID>Invoice</ID>%'")
            ' Adds a BaseDataTable of Invoices ahead of KeyField in the Invoicing view's
            ' definition; both edits take effect only once GetFullData reloads the definitions.
            s.Execute("UPDATE csl_AppStructure SET Data = REPLACE(Data, '<KeyField>', '<BaseDataTable>Invoices</BaseDataTable><KeyField>') WHERE Section = 'DataViews' AND Data LIKE '<DataView><ID>Invoicing</ID>%'")
            Assert.True(s.App.GetFullData())
            ' AALK is set to true to link invoicing to accounting; RefreshTallyProData rereads the
            ' setting, so it must follow the update.
            s.Execute("UPDATE csl_Config SET Data = 'true' WHERE csl_Company = 1 AND Code = 'AALK'")
            TallyProCommon.TpApp.RefreshTallyProData()
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status) VALUES (1, 'ACME', 'Acme Ltd', 0)")
            ' Dated today, so the invoice is of the current year.
            s.Execute("INSERT INTO Invoices (csl_Company, ID, Type, InvoiceNumber, InvoiceDate, SalesCode, InvoiceMemo, NetValue, Tax1, Tax2, TaxCode, Exported) VALUES (1, 1, 1, '1', '" & Date.Today.ToString("yyyy-MM-dd") & "', 'ACME', 'Work', 350, 70, 0, 'S', 0)")
            s.Main.Show()
            Application.DoEvents()
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Invoicing", "Invoices")
            CrmJobTests.SelectRow(grid, "InvoiceNumber", "1")
            ' Two questions are answered in order: Yes to the generic delete confirmation and No
            ' to the accounting warning; the returned list holds every message shown.
            Dim shown As List(Of String) = New Dialogs().Reply(DialogResult.Yes, DialogResult.No).Run(Sub() GridToolbarJobTests.ClickTool(s.Main, "talvilix_DetailGrid", "talvilix_Delete"))
            Assert.Equal("Delete the selected items?", shown(0))
            Assert.StartsWith("If you delete this invoice, accounting transactions will be deleted.", shown(1))
            ' After the two questions, only the not-deleted notice remains.
            Assert.Equal({"The invoice has not been deleted."}, shown.Skip(2))
            Assert.Equal(1L, CLng(s.Scalar("SELECT COUNT(*) FROM Invoices")))
        End Using
    End Sub

    ''' <summary>
    ''' The Invoices view's own panel: this month's invoices at first; "Show all" and the exported filter, applied with Go.
    ''' </summary>
    <Fact>
    Public Sub InvoicesPanelFiltersByMonthAndExportedFlag()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status) VALUES (1, 'ACME', 'Acme Ltd', 0)")
            ' Invoice 1 is this month's and not exported; invoice 2 is two months old and
            ' exported, so each filter choice below can single one of them out.
            s.Execute("INSERT INTO Invoices (csl_Company, ID, Type, InvoiceNumber, InvoiceDate, SalesCode, NetValue, Exported) VALUES (1, 1, 1, '1', '" & Date.Today.ToString("yyyy-MM-dd") & "', 'ACME', 100, 0)")
            s.Execute("INSERT INTO Invoices (csl_Company, ID, Type, InvoiceNumber, InvoiceDate, SalesCode, NetValue, Exported) VALUES (1, 2, 1, '2', '" & Date.Today.AddMonths(-2).ToString("yyyy-MM-dd") & "', 'ACME', 200, 1)")
            s.Main.Show()
            Application.DoEvents()
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Invoicing", "Invoices")
            ' Before any filter is applied, only this month's invoice is listed.
            Assert.Equal({"1"}, grid.GetAllDisplay())

            ' Declared as Object, so its Value is set late-bound.
            Dim filter As Object = grid.CustomGridPanel.Controls.Find("ddlFilter", True)(0)
            Dim shown As New List(Of String())
            ' Each choice is followed by ShowAll, which lifts the month limit and presses Go to
            ' apply the filter; results are sorted so order does not matter. Per the asserts, 2
            ' lists both, 0 only the exported invoice 2, and 1 only invoice 1.
            For Each choice In {"2", "0", "1"}
                filter.Value = choice
                ShowAll(grid)
                shown.Add(grid.GetAllDisplay().OrderBy(Function(n) n).ToArray())
            Next
            Assert.Equal({"1", "2"}, shown(0))
            Assert.Equal({"2"}, shown(1))
            Assert.Equal({"1"}, shown(2))
        End Using
    End Sub

    ''' <summary>
    ''' Toolbar "Exp_BespokeExp": the company's own export query and header line (settings BIES, BIEH) make the file,
    ''' written to the file typed in ExportInvoice, and the invoice is marked exported.
    ''' </summary>
    <Fact>
    Public Sub BespokeExportWritesTheCompanysOwnColumns()
        Using s As New TpWinSession()
            ' BIES holds the SQL whose columns make each row of the file, and BIEH holds the
            ' header line written first.
            s.Execute("INSERT INTO csl_Config (csl_Company, Code, Data) VALUES (1, 'BIES', 'SELECT InvoiceNumber, InvoiceDate, SalesCode, InvoiceMemo FROM Invoices')")
            s.Execute("INSERT INTO csl_Config (csl_Company, Code, Data) VALUES (1, 'BIEH', 'Number,Date,Client,Memo')")
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status) VALUES (1, 'ACME', 'Acme Ltd', 0)")
            s.Execute("INSERT INTO Invoices (csl_Company, ID, Type, InvoiceNumber, InvoiceDate, SalesCode, InvoiceMemo, NetValue, Exported) VALUES (1, 7, 1, '7', '2026-01-31', 'ACME', 'January work', 350, 0)")
            s.Main.Show()
            Application.DoEvents()
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Invoicing", "Invoices")
            ShowAll(grid)
            CType(grid.Controls.Find("grdData", True)(0), UltraGrid).Rows(0).Selected = True
            Dim file As String = IO.Path.GetTempFileName()
            Try
                Dim d As New Dialogs()
                d.Answer(Of TallyProWin.WinForms.ExportInvoice)(
                    Sub(f)
                        ' No layout choice is set here, only the file name, then Accept.
                        f.Controls.Find("txtFileName", True)(0).Text = file
                        CType(f.Controls.Find("btnAccept", True)(0), Button).PerformClick()
                    End Sub)
                d.Run(Sub() grid.ProcessToolbarClick("Exp_BespokeExp", ""))
                ' The created notice is the only message.
                Assert.Equal({"Export File [" & file & "] Created"}, d.Messages)
                ' The BIEH header comes first, then one row from the query, with the date written
                ' as 31/01/2026.
                Assert.Equal({"Number,Date,Client,Memo", "7,31/01/2026,ACME,January work"}, IO.File.ReadAllLines(file))
            Finally
                IO.File.Delete(file)
            End Try
            ' Exporting sets Exported on the invoice.
            Assert.Equal(1L, s.Scalar("SELECT COUNT(*) FROM Invoices WHERE Exported = 1"))
        End Using
    End Sub

    ''' <summary>
    ''' Clients grid, toolbar "StandardStatement": SelectDocument takes the statement dates, and DocumentViewer merges the
    ''' client's name and its outstanding sales-ledger balance, aged, into the statement template.
    ''' </summary>
    <Fact>
    Public Sub StatementPreviewMergesTheClientsOutstandingBalance()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status) VALUES (1, 'ACME', 'Acme Ltd', 0)")
            s.Execute("INSERT INTO StandardDocuments (csl_Company, ID, Name, Type, AppObject) VALUES (1, 2, 'Statement', '4', 'M')")
            ' An SI transaction 45 days old falls in the 31-60 days bucket; of its 420, 100 is in
            ' tValue3, and the statement shows 420 - 100 = 320.00 due.
            s.Execute("INSERT INTO TransactionsLive (csl_Company, tID, tSource, tLedger, tMainCode, tReference, tMemo, tDate, tValue1, tValue2, tValue3) VALUES (1, 1, 'SI', 'S', 'ACME', 'INV~1', 'Inv 1', '" & Date.Today.AddDays(-45).ToString("yyyy-MM-dd") & "', 420, 70, 100)")
            ' Saves the template for document 2: literal text plus two merge fields, Balance and
            ' 60Days, that the merge replaces with values.
            CrmClientJobTests.SaveTemplate("2", "Due ; 31-60 days: ", 4, New TXTextControl.TextField("Balance") With {.Name = "Statement|Statement|Balance|Balance Due|False"}, New TXTextControl.TextField("60") With {.Name = "Statement|Statement|60Days|Age 60Days|False"})
            s.Main.Show()
            Application.DoEvents()
            Dim clients As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Clients and jobs", "Clients")
            ' Rows(0) is ACME, the only client.
            CType(clients.Controls.Find("grdData", True)(0), UltraGrid).Rows(0).Selected = True
            Dim d As New Dialogs()
            ' SelectDocument is accepted with its default dates.
            d.Answer(Of TallyProWin.WinForms.SelectDocument)(Sub(f) CType(f.Controls.Find("btnAccept", True)(0), Button).PerformClick())
            d.Run(Sub() clients.ProcessToolbarClick("StandardStatement", ""))
            Assert.Empty(d.Messages)
            ' The merged statement opens as an MDI child; Single fails if none or several are
            ' open.
            Dim viewer = s.Main.MdiChildren.OfType(Of TallyProWin.WinForms.DocumentViewer)().Single()
            ' Both fields read 320.00, because the whole balance due sits in the 31-60 days age.
            Assert.Equal("Due 320.00; 31-60 days: 320.00", CType(viewer.Controls.Find("txcDoc", True)(0), TXTextControl.TextControl).Text)
        End Using
    End Sub

    ''' <summary>
    ''' In the wizard: InvoiceAddress changes the address the invoice is raised to, and NewInvoiceLine adds a
    ''' standard invoice paragraph (charge, VAT code, nominal) as a line of the final invoice.
    ''' </summary>
    <Fact>
    Public Sub WizardTakesAnEditedAddressAndAStandardParagraph()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status, Address1, PostTown) VALUES (1, 'ACME', 'Acme Ltd', 0, '1 High St', 'Leeds')")
            s.Execute("INSERT INTO TransactionsLive (csl_Company, tID, tSource, tMainCode, tDate, tMemo, tValue5, tValue1, tConsolidation) VALUES (1, 1, 'TS', 'ACME', '2026-01-05', 'Audit', 2, 200, 0)")
            s.Execute("INSERT INTO StandardDocuments (csl_Company, ID, Name, Type, AppObject) VALUES (1, 1, 'Standard invoice', '3', 'I')")
            s.Execute("INSERT INTO InvoiceParagraphs (csl_Company, Name, Memo, Charge, TaxCode, FinancialCode) VALUES (1, 'Travel', 'Travel to site', 50, '20', '4010')")
            s.Main.Show()
            Application.DoEvents()
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Invoicing", "Invoices")

            Dim failure As Exception = Nothing, totals As String = Nothing
            Dim d As New Dialogs()
            d.Answer(Of TallyProWin.WinForms.Invoice)(
                Sub(f)
                    Try
                        ' The btnAddress click runs on the first step and opens InvoiceAddress,
                        ' which is answered below.
                        AllocateAllOfAcme(f, Sub() Prop(f, "btnAddress").PerformClick())
                        ' Adds a line through NewInvoiceLine, answered below, on the step where
                        ' AllocateAllOfAcme leaves the wizard.
                        Prop(f, "btnAddLine").PerformClick()
                        ' 200 of work plus 50 of Travel gives 250.00; tax is 40 on 200 plus 10 on
                        ' 50 at the 20 code, 50.00 in all.
                        totals = Prop(f, "lblCharge").Text & " + " & Prop(f, "lblTax").Text
                        ' Two steps on, ProcessInvoice is answered with Final, which creates the
                        ' invoice the queries below read.
                        Prop(f, "btnNext").PerformClick()
                        Prop(f, "btnNext").PerformClick()
                    Catch ex As Exception
                        failure = ex
                    End Try
                    f.Close()
                End Sub)
            d.Answer(Of TallyProWin.WinForms.InvoiceAddress)(
                Sub(a)
                    Prop(a, "txtCustAddress1").Text = "2 Low Rd"
                    Prop(a, "txtCustPostTown").Text = "York"
                    Prop(a, "btnAccept").PerformClick()
                End Sub)
            d.Answer(Of TallyProWin.WinForms.NewInvoiceLine)(
                Sub(l)
                    ' CheckedIndex 1 switches the line to a standard paragraph; ddlStandardLines
                    ' picks it by the Name in InvoiceParagraphs.
                    Prop(l, "opsOptions").CheckedIndex = 1
                    Prop(l, "ddlStandardLines").Text = "Travel"
                    Prop(l, "btnAccept").PerformClick()
                End Sub)
            d.Answer(Of TallyProWin.WinForms.ProcessInvoice)(Sub(p) Prop(p, "btnFinal").PerformClick())
            d.Run(Sub() grid.ProcessToolbarClick("NewInvoice", ""))
            Assert.Null(failure)
            Assert.Empty(d.Messages)
            Assert.Equal("250.00 + 50.00", totals)
            ' The address typed in InvoiceAddress, not the client's 1 High St, Leeds, is stored on
            ' the invoice; || concatenates in the session's SQL.
            Assert.Equal("2 Low Rd York", CStr(s.Scalar("SELECT Address1 || ' ' || PostTown FROM Invoices")))
            ' The paragraph becomes LineOrder 2, after the work-in-progress line, with charge 50,
            ' tax 10 and the paragraph's nominal 4010.
            Assert.Equal("Travel to site 50 10 4010", CStr(s.Scalar("SELECT Memo || ' ' || CAST(NetValue AS int) || ' ' || CAST(Tax1 AS int) || ' ' || Accounts_Nominal FROM InvoiceLines WHERE LineOrder = 2")))
        End Using
    End Sub

    ''' <summary>
    ''' With accounts linked, NewInvoiceLine's standard paragraph is taxed at the tax ledger's rate for its tax code,
    ''' as the work in progress is at the default code chosen on the first step.
    ''' </summary>
    <Fact>
    Public Sub WizardTaxesAStandardParagraphAtItsTaxCodesRate()
        Using s As New TpWinSession()
            ' With accounts linked, rates come from TaxLedger, where code T1 is rated 20.
            s.Execute("UPDATE csl_Config SET [Data] = 'true' WHERE csl_Company = 1 AND [Code] = 'AALK'")
            s.Execute("INSERT INTO NominalLedger (csl_Company, Code, Title, Type, Balance) VALUES (1, '4000', 'Fees', 'P', 0)")
            s.Execute("INSERT INTO TaxLedger (csl_Company, Code, Title, Rate) VALUES (1, 'T1', 'Standard', 20)")
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status, Address1, PostTown) VALUES (1, 'ACME', 'Acme Ltd', 0, '1 High St', 'Leeds')")
            s.Execute("INSERT INTO TransactionsLive (csl_Company, tID, tSource, tMainCode, tDate, tMemo, tValue5, tValue1, tConsolidation) VALUES (1, 1, 'TS', 'ACME', '2026-01-05', 'Audit', 2, 200, 0)")
            s.Execute("INSERT INTO StandardDocuments (csl_Company, ID, Name, Type, AppObject) VALUES (1, 1, 'Standard invoice', '3', 'I')")
            s.Execute("INSERT INTO InvoiceParagraphs (csl_Company, Name, Memo, Charge, TaxCode, FinancialCode) VALUES (1, 'Travel', 'Travel to site', 50, 'T1', '4000')")
            ' The data is reread after the AALK update and the seeding, and before the main window
            ' opens.
            TallyProCommon.TpApp.RefreshTallyProData()
            s.Main.Show()
            Application.DoEvents()
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Invoicing", "Invoices")

            Dim failure As Exception = Nothing, totals As String = Nothing
            Dim d As New Dialogs()
            d.Answer(Of TallyProWin.WinForms.Invoice)(
                Sub(f)
                    Try
                        AllocateAllOfAcme(f, Sub()
                                                 ' With accounts linked, the first step is given the
                                                 ' ledger codes 4000 and T1 by Value, on top of the
                                                 ' Text that AllocateAllOfAcme has just set.
                                                 Prop(f, "ddlNominal").Value = "4000"
                                                 Prop(f, "ddlVAT").Value = "T1"
                                             End Sub)
                        ' There is no further Next: only the totals after adding the paragraph are
                        ' checked, and the wizard is closed without raising an invoice.
                        Prop(f, "btnAddLine").PerformClick()
                        totals = Prop(f, "lblCharge").Text & " + " & Prop(f, "lblTax").Text
                    Catch ex As Exception
                        failure = ex
                    End Try
                    f.Close()
                End Sub)
            d.Answer(Of TallyProWin.WinForms.NewInvoiceLine)(
                Sub(l)
                    Prop(l, "opsOptions").CheckedIndex = 1
                    Prop(l, "ddlStandardLines").Text = "Travel"
                    Prop(l, "btnAccept").PerformClick()
                End Sub)
            d.Run(Sub() grid.ProcessToolbarClick("NewInvoice", ""))
            Assert.Null(failure)
            Assert.Empty(d.Messages)
            ' Both items use T1 at 20: 40 on 200 and 10 on 50 make 50.00 tax on 250.00.
            Assert.Equal("250.00 + 50.00", totals)
        End Using
    End Sub

    ''' <summary>
    ''' The wizard's Preview at the summary step posts a preview invoice (PostPreviewInvoice), shows it merged into the
    ''' client's standard document with a watermark, and deletes it again (DeletePreviewInvoice), leaving the work in progress.
    ''' </summary>
    <Fact>
    Public Sub WizardPreviewShowsThePreviewInvoiceAndDeletesIt()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status, Address1, PostTown) VALUES (1, 'ACME', 'Acme Ltd', 0, '1 High St', 'Leeds')")
            s.Execute("INSERT INTO TransactionsLive (csl_Company, tID, tSource, tMainCode, tDate, tMemo, tValue5, tValue1, tConsolidation) VALUES (1, 1, 'TS', 'ACME', '2026-01-05', 'Audit', 2, 200, 0)")
            s.Execute("INSERT INTO StandardDocuments (csl_Company, ID, Name, Type, AppObject) VALUES (1, 1, 'Standard invoice', '3', 'I')")
            ' Stores the invoice template that the preview merges into.
            InvoicingPreviewAndDraftJobTests.SaveInvoiceTemplate()
            s.Main.Show()
            Application.DoEvents()
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Invoicing", "Invoices")

            Dim failure As Exception = Nothing, shown As String = Nothing, invoicesWhileShown As Object = Nothing
            Dim d As New Dialogs()
            d.Answer(Of TallyProWin.WinForms.Invoice)(
                Sub(f)
                    Try
                        ' Passing Nothing skips onFirstStep, since AllocateAllOfAcme invokes it
                        ' with ?.
                        AllocateAllOfAcme(f, Nothing)
                        Prop(f, "btnNext").PerformClick()
                        ' Preview opens a PrintPreviewDialog, which is answered below while the
                        ' preview invoice exists.
                        Prop(f, "btnPreview").PerformClick()
                    Catch ex As Exception
                        failure = ex
                    End Try
                    f.Close()
                End Sub)
            d.Answer(Of PrintPreviewDialog)(
                Sub(p)
                    ' The merged text is read from the dialog's owner, which holds txcDoc.
                    shown = CType(p.Owner.Controls.Find("txcDoc", True)(0), TXTextControl.TextControl).Text
                    ' Counted while the preview is open, when the preview invoice is in Invoices.
                    invoicesWhileShown = s.Scalar("SELECT COUNT(*) FROM Invoices")
                    p.Close()
                End Sub)
            d.Run(Sub() grid.ProcessToolbarClick("NewInvoice", ""))
            Assert.Null(failure)
            Assert.Empty(d.Messages)
            ' A total of 240.00 is 200 net plus 40 tax.
            Assert.Equal("Invoice 1, total 240.00", shown)
            Assert.Equal(1L, invoicesWhileShown)
            ' After the preview closes, its invoice and lines are gone and the work-in-progress
            ' row's tConsolidation is 0 again.
            Assert.Equal(0L, s.Scalar("SELECT COUNT(*) FROM Invoices"))
            Assert.Equal(0L, s.Scalar("SELECT COUNT(*) FROM InvoiceLines"))
            Assert.Equal(0L, s.Scalar("SELECT tConsolidation FROM TransactionsLive WHERE tID = 1"))
        End Using
    End Sub

    ''' <summary>Ticks "Show all" on the Invoices panel and presses Go, as the user does to list invoices of any date.</summary>
    Friend Shared Sub ShowAll(grid As talvilixDataGrid)
        Dim panel As Control = grid.CustomGridPanel
        CType(panel.Controls.Find("chkShowAll", True)(0), Infragistics.Win.UltraWinEditors.UltraCheckEditor).Checked = True
        ' btnGo is clicked through the protected Control.OnClick by reflection, which raises its
        ' Click; DoEvents then lets the grid's refresh run before the caller reads it.
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(panel.Controls.Find("btnGo", True)(0), {EventArgs.Empty})
        Application.DoEvents()
    End Sub

    ''' <summary>The wizard's first steps as InvoicingJobTests walks them: client ACME, document 1, nominal 4000, VAT 20, all its costs allocated to phase 1.</summary>
    Friend Shared Sub AllocateAllOfAcme(f As Form, onFirstStep As Action)
        Dim clients As talvilixComboBox = Prop(f, "cboClients")
        clients.Value = "ACME"
        ' CloseUp after setting Value runs the combo's drop-down closed handling, as a pick by
        ' hand does, before the other first-step fields are set.
        InvoicingJobTests.CloseUp(clients)
        Prop(f, "ddlDocument").Value = 1
        Prop(f, "ddlNominal").Text = "4000"
        Prop(f, "ddlVAT").Text = "20"
        ' onFirstStep runs after these defaults and before the first Next, so its changes override
        ' them; ?. lets callers pass Nothing.
        onFirstStep?.Invoke()
        Prop(f, "btnNext").PerformClick()
        ' Unlike InvoicingJobTests, there is no Next before the costs are selected, so the No
        ' Charge Allocated message is never raised and callers can expect no messages.
        Prop(f, "opsOptions").Value = "3"
        For Each r As UltraGridRow In CType(Prop(f, "grdCosts"), UltraGrid).Rows
            r.Cells("Select").Value = True
        Next
        ' Leaves the wizard on the step after allocation, the one InvoicingJobTests reads
        ' grdInvoiceLines from.
        Prop(f, "btnNext").PerformClick()
    End Sub
End Class
