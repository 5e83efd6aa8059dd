Imports briteZo
Imports briteZo.talvilixUserControls
Imports Infragistics.Win.UltraWinGrid
Imports Xunit

''' <summary>
''' Invoicing, behind the licence check, from the Invoices view of the main
''' window's Invoicing group: previewing an invoice through its standard document.
''' </summary>
Public Class InvoicingPreviewAndDraftJobTests
    <Fact>
    Public Sub PreviewMergesTheInvoiceNumberAndTotalIntoTheTemplate()
        Using s As New TpWinSession()
            ' The invoice below names this client by its code ACME in SalesCode.
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status) VALUES (1, 'ACME', 'Acme Ltd', 0)")
            ' Standard document 1 is the one the invoice's DocumentID points to;
            ' SaveInvoiceTemplate fills in its content before the preview runs.
            s.Execute("INSERT INTO StandardDocuments (csl_Company, ID, Name, Type, AppObject) VALUES (1, 1, 'Standard invoice', '3', 'I')")
            ' NetValue 350 plus Tax1 70 plus Tax2 0 makes the 420 gross total the merged text must
            ' show. InvoiceNumber '7' is the number the text must show.
            s.Execute("INSERT INTO Invoices (csl_Company, ID, Type, InvoiceNumber, InvoiceDate, SalesCode, InvoiceMemo, DocumentID, NetValue, Tax1, Tax2, TaxCode, Exported) VALUES (1, 7, 1, '7', '2026-01-31', 'ACME', 'January work', 1, 350, 70, 0, 'S', 0)")
            s.Execute("INSERT INTO InvoiceLines (csl_Company, ID, InvoiceID, LineOrder, Memo, NetValue, Tax1, Tax2, TaxCode) VALUES (1, 1, 7, 1, 'Audit', 350, 70, 0, 'S')")
            ' Without the saved content, Preview would have no merge fields to fill, and the text
            ' checked at the end could not match.
            SaveInvoiceTemplate()
            s.Main.Show()
            Application.DoEvents()

            ' Invoices grid, toolbar "Preview": the invoice's own standard document is chosen and merged.
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Invoicing", "Invoices")
            ' The next line picks row 0 by index, so the single seeded invoice must be in the grid
            ' once this call returns.
            InvoicingListAndWizardJobTests.ShowAll(grid)
            ' Preview works on the grid's selected row, so the one invoice is selected first.
            CType(grid.Controls.Find("grdData", True)(0), UltraGrid).Rows(0).Selected = True
            Dim log As New Dialogs()
            ' The document chooser is accepted as offered, so the merge uses the document the
            ' invoice already names.
            log.Answer(Of TallyProWin.WinForms.SelectDocument)(Sub(f) Ctl(Of Button)(f, "btnAccept").PerformClick())
            log.Run(Sub() grid.ProcessToolbarClick("Preview", ""))
            ' No message box may appear on the way to the viewer.
            Assert.Empty(log.Messages)
            ' Single fails if the preview opened no viewer or more than one.
            Dim viewer = s.Main.MdiChildren.OfType(Of TallyProWin.WinForms.DocumentViewer)().Single()
            ' The template text "Invoice , total " gets the number 7 and the gross 350 + 70 + 0 =
            ' 420, shown with two decimals as 420.00.
            Assert.Equal("Invoice 7, total 420.00", Ctl(Of TXTextControl.TextControl)(viewer, "txcDoc").Text)
        End Using
    End Sub

    <Fact>
    Public Sub DraftInvoiceIsSavedAndOpenedAgain()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status, Address1, PostTown) VALUES (1, 'ACME', 'Acme Ltd', 0, '1 High St', 'Leeds')")
            s.Execute("INSERT INTO TransactionsLive (csl_Company, tID, tSource, tMainCode, tDate, tMemo, tValue5, tValue1, tConsolidation) VALUES (1, 1, 'TS', 'ACME', '2026-01-05', 'Audit planning', 2, 200, 0)")
            s.Execute("INSERT INTO StandardDocuments (csl_Company, ID, Name, Type, AppObject) VALUES (1, 1, 'Standard invoice', '3', 'I')")
            s.Main.Show()
            Application.DoEvents()
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Invoicing", "Invoices")
            InvoicingListAndWizardJobTests.ShowAll(grid)

            ' The wizard, as InvoicingJobTests walks it, ends with "Draft" instead of "Final".
            Dim failure As Exception = Nothing
            ' The wizard handler catches its own exceptions into failure. That way f.Close always
            ' runs and the modal wizard cannot stay open; the exception is checked with
            ' Assert.Null once Run returns.
            Dim d As New Dialogs()
            d.Answer(Of TallyProWin.WinForms.Invoice)(
                Sub(f)
                    Try
                        InvoicingListAndWizardJobTests.AllocateAllOfAcme(f, Nothing)
                        ' The ProcessInvoice answer registered below relies on these two Next
                        ' clicks taking the wizard on to its processing step.
                        Prop(f, "btnNext").PerformClick()
                        Prop(f, "btnNext").PerformClick()
                    Catch ex As Exception
                        failure = ex
                    End Try
                    f.Close()
                End Sub)
            ' Draft is chosen at the processing step, so the invoice should go to Invoices_Draft
            ' and not to Invoices.
            d.Answer(Of TallyProWin.WinForms.ProcessInvoice)(Sub(p) Prop(p, "btnDraft").PerformClick())
            d.Run(Sub() grid.ProcessToolbarClick("NewInvoice", ""))
            Assert.Null(failure)
            ' Exactly one draft row and no posted invoice prove that Draft posted nothing.
            Assert.Equal(1L, s.Scalar("SELECT COUNT(*) FROM Invoices_Draft"))
            Assert.Equal(0L, s.Scalar("SELECT COUNT(*) FROM Invoices"))

            ' Toolbar "OpenDraftInvoice" on the draft: the wizard opens it again, for the same client, marked draft.
            grid.GetData()
            ' Lets the grid take in the rows GetData just loaded before a row is picked from it.
            Application.DoEvents()
            Dim rows As UltraGrid = CType(grid.Controls.Find("grdData", True)(0), UltraGrid)
            ' Invoices was checked to be empty, so the only row in the grid is the draft and
            ' Rows(0) is it.
            rows.ActiveRow = rows.Rows(0)
            Dim client As Object = Nothing, draft As Boolean = False
            Dim o As New Dialogs()
            o.Answer(Of TallyProWin.WinForms.Invoice)(
                Sub(f)
                    ' The client and the draft marker are read before Close, while the form's
                    ' controls still hold the reopened draft's values.
                    client = Prop(f, "cboClients").Value
                    draft = Prop(f, "lblDraftIndicator").Visible
                    f.Close()
                End Sub)
            o.Run(Sub() grid.ProcessToolbarClick("OpenDraftInvoice", ""))
            Assert.Empty(o.Messages)
            ' ACME is the SalesCode the wizard allocated, so the reopened draft kept its client.
            Assert.Equal("ACME", client)
            Assert.True(draft)
        End Using
    End Sub

    ''' <summary>
    ''' Invoices, toolbar "Details" (the grid's and the view's own): the posted invoice opens in its form; a draft's
    ''' details open it in the invoice wizard, as a double-click does.
    ''' </summary>
    <Fact>
    Public Sub DetailsOpenThePostedInvoiceAndADraftInTheWizard()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status) VALUES (1, 'ACME', 'Acme Ltd', 0)")
            s.Execute("INSERT INTO Invoices (csl_Company, ID, Type, InvoiceNumber, InvoiceDate, SalesCode, NetValue, Exported) VALUES (1, 7, 1, '7', '2026-01-31', 'ACME', 350, 0)")
            ' The draft has ID -1 and the posted invoice ID 7, so SelectRow can tell the two apart
            ' in one grid.
            s.Execute("INSERT INTO Invoices_Draft (csl_Company, ID, Type, InvoiceNumber, InvoiceDate, SalesCode, Exported) VALUES (1, -1, 1, 'D-1', '2026-01-31', 'ACME', 0)")
            s.Main.Show()
            Application.DoEvents()
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Invoicing", "Invoices")
            InvoicingListAndWizardJobTests.ShowAll(grid)
            ' Each entry is "toolbar|tool" and is split on the pipe. Both the grid's own Details
            ' tool and the Invoicing view's tool must open the same posted invoice.
            For Each tool In {"talvilix_DetailGrid|talvilix_ViewDetails", "TLB_Invoicing|ViewDetails"}
                ' The previous pass left a detail form as the active child, so the grid's form is
                ' brought back before its row is selected.
                grid.ParentForm.Activate()
                CrmJobTests.SelectRow(grid, "ID", 7)
                GridToolbarJobTests.ClickTool(s.Main, tool.Split("|"c)(0), tool.Split("|"c)(1))
                ' The CType throws if the tool left anything other than a detail view form as the
                ' active child.
                Dim detail = CType(s.Main.ActiveMdiChild, briteZo.briteZoForms.talvilixDetailViewForm)
                ' InvoiceNumber "7" belongs to the posted invoice with ID 7.
                Assert.Equal("7", CType(detail.DataEntryInst.DataFormInst.GetControl("InvoiceNumber").Control, talvilixTextBox).Text)
                detail.Close()
            Next

            grid.ParentForm.Activate()
            ' ID -1 is the draft, which this tool opens in the wizard rather than in a detail
            ' form.
            CrmJobTests.SelectRow(grid, "ID", -1)
            Dim client As Object = Nothing
            Dim d As New Dialogs()
            d.Answer(Of TallyProWin.WinForms.Invoice)(
                Sub(f)
                    client = Prop(f, "cboClients").Value
                    f.Close()
                End Sub)
            d.Run(Sub() GridToolbarJobTests.ClickTool(s.Main, "talvilix_DetailGrid", "talvilix_ViewDetails"))
            ' ACME in the wizard's client box shows it loaded the draft's SalesCode.
            Assert.Equal("ACME", client)
        End Using
    End Sub

    ''' <summary>Invoices, toolbar "Standard export" with a draft selected: the draft row is pink and the export is refused.</summary>
    <Fact>
    Public Sub StandardExportOfADraftIsRefusedAndTheDraftRowIsPink()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status) VALUES (1, 'HOLT', 'Holt & Co', 0)")
            s.Execute("INSERT INTO Invoices_Draft (csl_Company, ID, Type, InvoiceNumber, InvoiceDate, SalesCode, Exported) VALUES (1, -1, 1, 'D-1', '2026-01-31', 'HOLT', 0)")
            s.Main.Show()
            Application.DoEvents()
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Invoicing", "Invoices")
            InvoicingListAndWizardJobTests.ShowAll(grid)
            ' Single holds only because the draft is the only invoice seeded.
            Dim row As UltraGridRow = CType(grid.Controls.Find("grdData", True)(0), UltraGrid).Rows.Single()
            row.Selected = True
            ' The pink back colour is read off the row itself.
            Assert.Equal(Drawing.Color.LightPink, row.Appearance.BackColor)
            Dim d As New Dialogs()
            ' No answer is registered here, so the refusal shows up only as a recorded message.
            d.Run(Sub() GridToolbarJobTests.ClickTool(s.Main, "TLB_Invoicing", "Exp_Generic"))
            Assert.Equal({"One or more selected invoices are currently in draft state. You can only export invoices which have been posted."}, d.Messages)
        End Using
    End Sub

    ''' <summary>A control of a form by its field name, as the user sees it.</summary>
    Friend Shared Function Prop(f As Form, name As String) As Object
        ' The lookup includes non-public instance properties. It returns Object, so callers use
        ' late binding, such as PerformClick or Value. A name with no matching property makes
        ' GetProperty return Nothing, and GetValue then throws.
        Return f.GetType().GetProperty(name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic).GetValue(f)
    End Function

    ''' <summary>Saves standard document 1 as the document designer stores it: text with the invoice's number and total merge fields.</summary>
    Friend Shared Sub SaveInvoiceTemplate()
        ' The two TextFields are named Number and Total Gross and carry their bindings in their
        ' Name strings. Merged with invoice 7 they produce "Invoice 7, total 420.00".
        CrmClientJobTests.SaveTemplate("1", "Invoice , total ", 8, New TXTextControl.TextField("Number") With {.Name = "Invoice|Invoice|InvoiceNumber|Number|False"}, New TXTextControl.TextField("Total Gross") With {.Name = "Invoice|Invoice|GrossValue|Total Gross|False"})
    End Sub

    Private Shared Function Ctl(Of T As Control)(f As Control, name As String) As T
        ' Find searches all nested controls and takes the first match. No match throws an index
        ' error, and a control of another type throws an invalid cast.
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function
End Class
