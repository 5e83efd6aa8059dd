' Runs a four-tab invoice wizard. Tab 0 takes the client and the default document, nominal and VAT
' values. Tab 1 picks cost ledger items and an allocation option, tab 2 edits the invoice lines,
' and tab 3 shows the summary and produces the invoice. btnNext checks the active tab, saves its
' values to form fields, then enables the next tab and disables the current one. btnBack walks
' back, and btnNewPhase loops to tab 1 with a higher _curPhase and a larger _invSummaries array.
' Cost rows carry Select and Phase columns, which SetTotalAllocated sums into labels that btnNext
' reads back.
#Region " Imports "

Imports briteZo.briteZoGeneral
Imports briteZo.cslUserControls
Imports briteZo.cslOptionSet
Imports briteZo
Imports briteZo.briteZoForms
Imports TallyProCommon.Classes
Imports TallyProCommon
Imports TallyProCommon.Classes.TpFunc
Imports System.Runtime.InteropServices
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinTabControl
Imports fenmeVex.cslGeneral
Imports Tools.CslGeneral
Imports Tools.General

#End Region

Namespace WinForms

    Partial Public Class Invoice
        Inherits cslPopup

#Region " Declarations "

#End Region

#Region " Form Control "

        ''' <summary>
        ''' Joins the non-empty parts of _cust with ", " and adds a separator only once strAdd
        ''' already has text. For example, an empty Address1, Address2 "Mill Lane" and PostCode
        ''' "AB1" give "Mill Lane, AB1". With no customer the address button is disabled and
        ''' txtAddress keeps its text.
        ''' </summary>
        Private Sub SetClientAddress()

            If IsNothing(_cust) Then
                btnAddress.Enabled = False
            Else
                Dim strAdd As String = _cust.Address1

                If _cust.Address2 <> "" Then strAdd += IIf(strAdd = "", "", ", ") + _cust.Address2
                If _cust.PostTown <> "" Then strAdd += IIf(strAdd = "", "", ", ") + _cust.PostTown
                If _cust.County <> "" Then strAdd += IIf(strAdd = "", "", ", ") + _cust.County
                If _cust.PostCode <> "" Then strAdd += IIf(strAdd = "", "", ", ") + _cust.PostCode
                If _cust.Country <> "" Then strAdd += IIf(strAdd = "", "", ", ") + _cust.Country

                txtAddress.Text = strAdd
                btnAddress.Enabled = True
            End If

        End Sub

        ''' <summary>
        ''' Works on whichever tab is active. Each check that fails shows an error and exits, so
        ''' fields assigned before that check keep their new values and the tab does not change.
        ''' </summary>
        Private Sub btnNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNext.Click

            Select Case tab1.ActiveTab.Index
                Case 0

                    _invoiceType = ddlInvoiceTypes.Value

                    ' The message is built from the label text minus its last two characters, so
                    ' each label here needs at least two characters or Substring throws.
                    If ddlDocument.Text = "" Then ShowError("No " + lblDocument.Text.Substring(0, lblDocument.Text.Length - 2) + " Selected") : Exit Sub
                    _documentID = ddlDocument.SelectedItem.DataValue.ToString
                    _defaultDocument = _documentID.ToString

                    ' A period is required only while the period dropdown is enabled.
                    If ddlPeriods.Enabled = True Then
                        If ddlPeriods.Text = "" Then ShowError("No Period Selected") : Exit Sub
                    End If

                    ' A job is required only when the cost ledger link is ticked and the company
                    ' uses Commercial costing. The same test later decides whether _mainCode is
                    ' the job or the client.
                    If chkLinkCostLedger.Checked And AppVars.ThisTpApp.CurrentTpCompany.CostingType = TpCompany.CostingTypes.Commercial Then
                        If ddlJobs.Text = "" Then ShowError("No " + lblJob.Text.Substring(0, lblJob.Text.Length - 2) + " Selected") : Exit Sub
                    End If

                    If ddlNominal.Text = "" Then ShowError("No " + lblNominalCode.Text.Substring(0, lblNominalCode.Text.Length - 2) + " Selected") : Exit Sub
                    ' Without linked accounting, the nominal and VAT entries are free text and the
                    ' VAT text is itself the rate, so "20" gives a rate of 20. With linked
                    ' accounting, the data value is the code and GetVATRate reads the rate from
                    ' the display text.
                    If AppVars.ThisTpApp.CurrentTpCompany.LinkAccounting = False Then
                        _defaultNominal = ddlNominal.Text
                    Else
                        _defaultNominal = ddlNominal.SelectedItem.DataValue.ToString
                    End If
                    _defaultTerms = ddlPaymentTerms.Text

                    If ddlVAT.Text = "" Then ShowError("No " + lblVATCode.Text.Substring(0, lblVATCode.Text.Length - 2) + " Selected") : Exit Sub
                    If AppVars.ThisTpApp.CurrentTpCompany.LinkAccounting = False Then
                        _defaultVATCode = ddlVAT.Text
                        If IsNumeric(_defaultVATCode) = False Then ShowError("Incorrect " + lblVATCode.Text.Substring(0, lblVATCode.Text.Length - 2) + " Entered") : Exit Sub
                        _defaultVATRate = Val(_defaultVATCode)
                    Else
                        _defaultVATCode = ddlVAT.SelectedItem.DataValue.ToString
                        _defaultVATRate = GetVATRate(ddlVAT.SelectedItem.DisplayText)
                    End If

                    If chkLinkCostLedger.Checked And AppVars.ThisTpApp.CurrentTpCompany.CostingType = TpCompany.CostingTypes.Commercial Then
                        _jobCode = ddlJobs.SelectedItem.DataValue.ToString
                        _mainCode = _jobCode
                    Else
                        _mainCode = _clientCode
                    End If

                    ' Resets the cost filter to the current month. Checking chkShowAll then
                    ' disables these pickers through its CheckedChanged handler.
                    dteFrom.Value = Tools.CslGeneral.GetFirstDayOfMonth(Date.Now)
                    dteTo.Value = Tools.CslGeneral.GetLastDayOfMonth(Date.Now)

                    chkShowAll.Checked = True

                    lblHours.Text = "0.00"
                    lblTotal.Text = "0.00"

                    ' Each new invoice restarts at phase 1. ReDim gives bounds 0 to 1, so slot 1
                    ' holds the first phase's summary.
                    _curPhase = 1
                    ReDim _invSummaries(_curPhase)
                    SetHeader()

                    ' With the cost ledger linked, costings are loaded and tab 1 opens. Otherwise
                    ' the wizard skips to the lines tab with option type 1 and an empty _mainCode.
                    If chkLinkCostLedger.Checked = True Then
                        GetTPCostings()
                        tab1.Tabs(1).Enabled = True
                        tab1.SelectedTab = tab1.Tabs(1)
                        tab1.Tabs(0).Enabled = False
                    Else
                        tab1.Tabs(2).Enabled = True
                        tab1.SelectedTab = tab1.Tabs(2)
                        tab1.Tabs(0).Enabled = False

                        btnAddLine.Visible = True
                        btnDeleteLine.Visible = True
                        btnPreview.Visible = False

                        _optType = 1
                        _mainCode = ""

                        SetInvoiceLines(False)
                    End If

                    btnAddress.Visible = False
                    btnBack.Enabled = True

                    ' For a draft, the saved allocation option is restored and its saved cost
                    ' items are ticked again in the grid.
                    If _inv.Draft Then
                        opsOptions.Value = _inv.DraftAllocationOption
                        MapDraftAllocations()
                    End If

                Case 1

                    ' Starts at 0 so that nothing checked, or a value that cannot convert to Byte,
                    ' leaves 0 for the option check below.
                    _optType = 0

                    Try
                        _optType = CType(opsOptions.CheckedItem.DataValue, Byte)
                    Catch ex As Exception

                    End Try

                    If _optType < OptionTypes.AllChargesasOne Then ShowError("No Option Selected") : Exit Sub

                    ' "All charges as one" must have no cost rows ticked. Options above it need a
                    ' positive allocated charge, read back from the label that SetTotalAllocated
                    ' fills.
                    If _optType = OptionTypes.AllChargesasOne Then

                        For Each Row As DataRow In grdCosts.DataSource.Tables(0).Rows
                            If CType(Row("Select"), Boolean) = True Then 'item selected

                                ShowError("Cost Items Selected")
                                Exit Sub

                            End If
                        Next

                    ElseIf _optType > OptionTypes.AllChargesasOne Then

                        _hrsAllocated = Convert.ToDecimal(lblHours.Text)
                        _cstAllocated = Convert.ToDecimal(lblTotal.Text)

                        If _cstAllocated <= 0 Then ShowError("No Charge Allocated") : Exit Sub

                    End If

                    grdCosts.ActiveCell = Nothing

                    'store summary details
                    _invSummaries(_curPhase).Items = lblItems.Text

                    lblPhase.Text = "Phase " + _curPhase.ToString + " Totals:"

                    ' Lines are rebuilt when the option changed since the last pass, and always
                    ' for ProductivityHours, which is passed True. Otherwise the existing lines
                    ' stay and only the invoiced totals are recalculated.
                    If _optType <> _prevOptType Or _optType = OptionTypes.ProductivityHours Then
                        SetInvoiceLines(IIf(_optType = OptionTypes.ProductivityHours, True, False))
                        _prevOptType = _optType
                    Else
                        SetTotalInvoiced()
                    End If

                    tab1.Tabs(2).Enabled = True
                    tab1.SelectedTab = tab1.Tabs(2)
                    tab1.Tabs(1).Enabled = False

                    btnAddLine.Visible = True
                    btnDeleteLine.Visible = True
                    btnPreview.Visible = False

                Case 2

                    grdInvoiceLines.Refresh()

                    'store summary details
                    _invSummaries(_curPhase).Net = Val(lblCharge.Text)
                    ' Gross is derived rather than read, so a net of 100.00 and tax of 20.00 store
                    ' a gross of 120.00.
                    _invSummaries(_curPhase).Tax = Val(lblTax.Text)
                    _invSummaries(_curPhase).Gross = _invSummaries(_curPhase).Net + _invSummaries(_curPhase).Tax
                    _invSummaries(_curPhase).Costs = Val(lblAllocated.Text)
                    _invSummaries(_curPhase).WOffs = Val(lblWriteOff.Text)

                    SetInvoiceSummary()

                    tab1.Tabs(3).Enabled = True
                    tab1.SelectedTab = tab1.Tabs(3)
                    tab1.Tabs(2).Enabled = False

                    btnNewPhase.Visible = True
                    btnAddLine.Visible = False
                    btnDeleteLine.Visible = False
                    btnPreview.Visible = True

                ' Next on the summary tab produces the invoice.
                Case 3

                    ProduceInvoice()

            End Select

        End Sub

        ''' <summary>
        ''' For each saved allocation with a positive TransactionID, ticks the first grid row whose
        ''' ID matches and tags it with the current phase. IDs with no matching row are ignored.
        ''' Totals are recalculated only if at least one row matched.
        ''' </summary>
        Private Sub MapDraftAllocations()
            Dim alloc As Boolean

            If _inv.Draft Then

                For Each Row As DataRow In _inv.InvoiceAllocations.Rows

                    Dim itmID As Integer = CNullI(Row("TransactionID"))
                    If itmID > 0 Then

                        Dim ds As DataSet = TryCast(grdCosts.DataSource, DataSet)
                        If Not ds.Tables(0) Is Nothing Then

                            For Each Row2 As DataRow In ds.Tables(0).Rows
                                If Row2("ID") = itmID Then
                                    Row2("Select") = True
                                    ' Select was just set to True, so Phase always takes the
                                    ' current phase here.
                                    Row2("Phase") = IIf(Row2("Select") = True, _curPhase.ToString, "")
                                    alloc = True
                                    Exit For
                                End If
                            Next

                        End If

                    End If

                Next


                If alloc Then SetTotalAllocated()

            End If
        End Sub

        ''' <summary>
        ''' Hides the status label and lets the form repaint before the tabs switch.
        ''' </summary>
        Private Sub btnBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBack.Click

            lblStatus.Visible = False
            System.Windows.Forms.Application.DoEvents()

            Select Case tab1.ActiveTab.Index
                ' Going back to the client tab discards all phase summaries and restarts at phase
                ' 1.
                Case 1

                    Header = "Create New Invoice"
                    _curPhase = 1
                    ReDim _invSummaries(_curPhase)

                    tab1.Tabs(0).Enabled = True
                    tab1.SelectedTab = tab1.Tabs(0)
                    tab1.Tabs(1).Enabled = False

                    btnAddress.Visible = True
                    btnBack.Enabled = False

                Case 2

                    ' Returns to the tab the lines were reached from: tab 1 when linked to the
                    ' cost ledger, otherwise tab 0.
                    If chkLinkCostLedger.Checked = True Then
                        tab1.Tabs(1).Enabled = True
                        tab1.SelectedTab = tab1.Tabs(1)
                        tab1.Tabs(2).Enabled = False
                    Else
                        tab1.Tabs(0).Enabled = True
                        tab1.SelectedTab = tab1.Tabs(0)
                        tab1.Tabs(2).Enabled = False

                        btnAddress.Visible = True
                        btnBack.Enabled = False
                    End If

                    btnAddLine.Visible = False
                    btnDeleteLine.Visible = False

                Case 3

                    btnNewPhase.Visible = False
                    btnNext.Text = "Next >>>"

                    ' The Back caption decides the action. "<<< New" clears the client fields and
                    ' starts a fresh invoice at phase 1, restoring the normal caption. Any other
                    ' caption returns to line editing.
                    If btnBack.Text = "<<< New" Then

                        Header = "Create New Invoice"
                        _curPhase = 1
                        ReDim _invSummaries(_curPhase)

                        tab1.Tabs(0).Enabled = True
                        tab1.SelectedTab = tab1.Tabs(0)
                        tab1.Tabs(3).Enabled = False

                        btnBack.Text = "<<< Back"
                        btnBack.Enabled = False

                        cboClients.Text = ""
                        txtName.Text = ""
                        btnPreview.Visible = False

                        If AppVars.ThisTpApp.CurrentTpCompany.CostingType = TpCompany.CostingTypes.Commercial Then
                            ddlJobs.Text = ""
                            ddlJobs.Enabled = False
                        End If

                        ddlContactName.Text = ""
                        txtAddress.Text = ""
                        txtOrderRef.Text = ""
                        txtMemo.Text = ""

                        tlpInvoice.Enabled = False
                        SetDropDowns()

                    Else

                        tab1.Tabs(2).Enabled = True
                        tab1.SelectedTab = tab1.Tabs(2)
                        tab1.Tabs(3).Enabled = False

                        btnNext.Enabled = True

                        btnAddLine.Visible = True
                        btnDeleteLine.Visible = True
                        btnPreview.Visible = False

                    End If

            End Select
        End Sub

        ''' <summary>
        ''' Adds a phase. Preserve keeps the earlier summaries, so phase 2 gives bounds 0 to 2 and
        ''' keeps slot 1. The totals then count only rows tagged with the new phase number.
        ''' </summary>
        Private Sub btnNewPhase_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNewPhase.Click

            _curPhase += 1
            ReDim Preserve _invSummaries(_curPhase)
            SetHeader()
            SetTotalAllocated()

            btnNewPhase.Visible = False
            btnNext.Text = "Next >>>"

            tab1.Tabs(1).Enabled = True
            tab1.SelectedTab = tab1.Tabs(1)
            tab1.Tabs(3).Enabled = False

            btnNext.Enabled = True

        End Sub

        ''' <summary>
        ''' The date range pickers apply only when not showing all costs.
        ''' </summary>
        Private Sub chkShowAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged

            dteFrom.Enabled = Not chkShowAll.Checked
            lblTo.Enabled = Not chkShowAll.Checked
            dteTo.Enabled = Not chkShowAll.Checked

        End Sub

        Private Sub btnGo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGo.Click
            GetTPCostings()
        End Sub

        ''' <summary>
        ''' Sets cell 0 only on rows that are editable and visible, where VisibleIndex above -1
        ''' excludes rows hidden from view. It then recounts the totals.
        ''' </summary>
        Private Sub chkToggleSelectAll_CheckedChanged(sender As Object, e As EventArgs) Handles chkToggleSelectAll.CheckedChanged

            With grdCosts
                For i As Integer = 0 To .Rows.Count - 1
                    If .Rows(i).Activation = Activation.AllowEdit Then
                        If .Rows(i).VisibleIndex > -1 Then
                            .Rows(i).Cells(0).Value = chkToggleSelectAll.Checked
                        End If
                    End If
                Next
            End With

            SetTotalAllocated()

        End Sub

        ''' <summary>
        ''' Sums the rows that are ticked and tagged with the current phase. For example, rows with
        ''' IDs 5 and 9 and charges 40 and 60 give "5,9," with its trailing comma, and 100.00. The
        ''' table is also kept in _dt.
        ''' </summary>
        Private Sub SetTotalAllocated()

            _itmAllocated = ""
            _hrsAllocated = 0
            _cstAllocated = 0

            Try

                _dt = grdCosts.DataSource.Tables(0)

                If _dt.Rows.Count > 0 Then
                    For Each Row As DataRow In _dt.Rows
                        ' Val of an empty Phase is 0, which never equals a phase of 1 or more, so
                        ' untagged rows are left out.
                        If (CType(Row("Select"), Boolean) = True) And (Val(Row("Phase")) = _curPhase) Then
                            _itmAllocated += NullS(Row("ID")) + ","
                            _hrsAllocated += NullD(Row("Hours"))
                            _cstAllocated += NullD(Row("Charge"))
                        End If
                    Next
                End If

            Catch ex As Exception

                ' Assigning Nothing to these numeric fields makes them zero, so the labels show
                ' 0.00. The item list keeps whatever was built before the error.
                _hrsAllocated = Nothing
                _cstAllocated = Nothing

            End Try

            lblItems.Text = _itmAllocated
            lblHours.Text = _hrsAllocated.ToString("0.00")
            lblTotal.Text = _cstAllocated.ToString("0.00")

        End Sub

#End Region

    End Class

End Namespace
