' Part of the invoice form. It keeps the current phase's invoice totals in step with the line
' grid, handles adding and deleting lines, and controls which cost allocations can be ticked. It
' also limits the invoice date to the chosen period, then posts or previews the invoice. The line
' grid's first data table is the shared store: SetTotalInvoiced re-reads tax rates from the VAT
' combo and recomputes totals from it after every add, delete or VAT change. ProduceInvoice and
' ProducePreviewInvoice both total the summary grid and pass that table to shared posting
' routines. Preview then renders the temporary invoice by the number left in _invoiceNumber and
' deletes it.
Imports System.Data.SqlClient
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinGrid
Imports Tools.DataIO
Imports TallyProCommon
Imports TallyProCommon.TpApp
Imports TallyProCommon.Classes
Imports briteZo.briteZoGeneral


Namespace WinForms

Partial Public Class Invoice
    Inherits briteZo.briteZoForms.cslPopup


#Region "Methods"

#Region "Form Updates"

    ''' <summary>
    ''' Calculates the invoiced totals for the current phase and updates labels.
    ''' </summary>
    Private Sub SetTotalInvoiced()
        'get tax rates from tax-codes
        Try
            ' First pass copies each line's TaxRate from the VAT combo, matching column 0 against
            ' the line's TaxCode and taking the rate from column 2. Only the first match is used,
            ' and a line whose code matches no row keeps its existing rate. A failure here is
            ' logged and the totals below are still calculated.
            For Each row As UltraGridRow In grdInvoiceLines.Rows
                Dim tc As String = NullS(row.Cells("TaxCode").Value)
                For Each r As UltraGridRow In gcbVAT.Rows
                    If r.Cells(0).Value = tc Then
                        row.Cells("TaxRate").Value = r.Cells(2).Value
                        Exit For
                    End If
                Next
            Next
        Catch ex As Exception
            fenmeVex.talvilixLogger.talvilixDatabase.LogError(ex, False)
        End Try

        'get totals from invoice line data
        _hrsInvoiced = 0
        _cstInvoiced = 0
        _taxInvoiced = 0
        ' Only rows whose Phase equals _curPhase are counted; lines from earlier phases stay in
        ' the table but add nothing to these totals.
        Try
            _dt = grdInvoiceLines.DataSource.Tables(0)
            If _dt.Rows.Count > 0 Then
                For Each dr As DataRow In _dt.Rows
                    If Val(dr("Phase")) = _curPhase Then
                        _hrsInvoiced += NullD(dr("Hours"))
                        _cstInvoiced += NullD(dr("Charge"))
                        ' TaxCharge is recomputed and written back into the row before it is
                        ' summed, rounded to 2 places. For example, Charge 123.45 at TaxRate "20"
                        ' gives 24.69; an empty rate gives Val 0 and so no tax.
                        dr("TaxCharge") = Math.Round((NullD(dr("Charge"))) * Val(NullS(dr("TaxRate"))) / 100, 2)
                        _taxInvoiced += NullD(dr("TaxCharge"))
                    End If
                Next
            End If
        Catch ex As Exception
            ' Any failure, such as the grid having no data table, leaves all three totals at zero
            ' rather than partial sums.
            _hrsInvoiced = 0
            _cstInvoiced = 0
            _taxInvoiced = 0
        End Try
        ' Write-off is the allocated amount not being invoiced. For example, 500 allocated and 420
        ' invoiced gives 80, and it goes negative when more is invoiced than allocated.
        _cstWrittenOff = _cstAllocated - _cstInvoiced

        lblCharge.Text = _cstInvoiced.ToString("0.00")
        lblTax.Text = _taxInvoiced.ToString("0.00")
        ' For option type 1 the allocated and write-off labels show zero even though
        ' _cstWrittenOff has still been computed.
        If _optType = 1 Then
            ' For Adhoc there is no allocated - so clear original label and set other labels
            lblAllocated.Text = "0.00"
            lblWriteOff.Text = "0.00"
        Else
            lblAllocated.Text = _cstAllocated.ToString("0.00")
            lblWriteOff.Text = _cstWrittenOff.ToString("0.00")
        End If

    End Sub

#End Region


    ''' <summary>
    ''' The address is edited in a separate dialog, and the customer record only changes when that
    ''' dialog returns OK. SetClientAddress then refreshes the displayed address. Nothing happens
    ''' when no customer is loaded.
    ''' </summary>
    Private Sub btnAddress_Click(sender As Object, e As EventArgs) Handles btnAddress.Click
        If Not IsNothing(_cust) Then
            Dim frmAddress As New InvoiceAddress
            With frmAddress
                .txtCustAddress1.Text = _cust.Address1
                .txtCustAddress2.Text = _cust.Address2
                .txtCustAddress3.Text = _cust.Address3
                .txtCustPostTown.Text = _cust.PostTown
                .txtCustCounty.Text = _cust.County
                .txtCustPostcode.Text = _cust.PostCode
                .txtCustCountry.Text = _cust.Country

                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    _cust.Address1 = .txtCustAddress1.Text
                    _cust.Address2 = .txtCustAddress2.Text
                    _cust.Address3 = .txtCustAddress3.Text
                    _cust.PostTown = .txtCustPostTown.Text
                    _cust.County = .txtCustCounty.Text
                    _cust.PostCode = .txtCustPostcode.Text
                    _cust.Country = .txtCustCountry.Text
                    SetClientAddress()
                End If
            End With
            ' The text boxes are read before this point because the dialog is disposed here.
            frmAddress.Dispose()
        End If
    End Sub

    Private Sub btnAddLine_Click(sender As Object, e As EventArgs) Handles btnAddLine.Click
        If grdInvoiceLines.Selected.Rows.Count > 0 Then
            If grdInvoiceLines.Selected.Rows(0).Cells(0).Text = "" Then
            End If
        End If

        Dim phaseInvoiceLine(4) As String
        Dim phaseNumber As Integer
        With New NewInvoiceLine
            Dim dr As DialogResult = .ShowDialog
            ' The count and line values are read whatever the dialog result, but they are only
            ' used on OK.
            phaseNumber = ._number
            phaseInvoiceLine = ._invoiceLine
            If dr = Windows.Forms.DialogResult.OK Then
                ' The same line is added once per unit of the entered count, so a count of zero or
                ' less adds nothing.
                For i As Integer = 1 To phaseNumber
                    AddNewInvoiceRow(phaseInvoiceLine, 0)
                Next
                SetTotalInvoiced()
            End If
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Only the first selected row is considered, and the totals are recalculated after the
    ''' removal.
    ''' </summary>
    Private Sub btnDeleteLine_Click(sender As Object, e As EventArgs) Handles btnDeleteLine.Click
        If grdInvoiceLines.Selected.Rows.Count > 0 Then
            Dim strPhase As String = grdInvoiceLines.Selected.Rows(0).Cells("Phase").Text
            If strPhase = "" Then Exit Sub
            ' Lines belonging to earlier phases are protected from deletion.
            If Val(strPhase) < _curPhase Then ' Cannot delete lines for past phases
                ShowError("You can only delete current Phase invoice lines")
                Exit Sub
            End If
            Dim strLine As String = grdInvoiceLines.Selected.Rows(0).Cells("Line").Text
            If strLine = "" Then Exit Sub
            If talvilixMsg("Delete Invoice Line " & strLine & "?", MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk, "", MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then Exit Sub

            _dt = grdInvoiceLines.DataSource.Tables(0)
            _dt.Rows.RemoveAt(CInt(strLine) - 1)
            ' Renumbering the remaining rows 1..n keeps Line in step with row position, which the
            ' next delete depends on.
            For i As Integer = 0 To _dt.Rows.Count - 1
                _dt.Rows(i)("Line") = (i + 1).ToString
            Next
            SetTotalInvoiced()
        End If
    End Sub

    Private Sub grdCosts_AfterCellUpdate(sender As Object, e As CellEventArgs) Handles grdCosts.AfterCellUpdate
        ' Ticking a cost stamps column 1 with the current phase, and unticking or clearing it
        ' empties the stamp. The allocated total is then recalculated.
        grdCosts.Rows(e.Cell.Row.Index).Cells(1).Value = IIf(e.Cell.Value.ToString = "" Or e.Cell.Value.ToString = "False", "", _curPhase.ToString)
        SetTotalAllocated()
    End Sub

    Private Sub grdCosts_CellChange(sender As Object, e As CellEventArgs) Handles grdCosts.CellChange
        ' Leaving edit mode on every change commits the checkbox at once, so AfterCellUpdate fires
        ' on the click instead of when focus moves.
        grdCosts.PerformAction(UltraGridAction.ExitEditMode)
    End Sub

    Private Sub grdCosts_BeforeCellActivate(sender As Object, e As CancelableCellEventArgs) Handles grdCosts.BeforeCellActivate
        ' Only the checkbox column can be activated; all other columns are read-only.
        If e.Cell.Column.Index > 0 Then  ' First Column is checkbox which we don't want disabled
            e.Cancel = True
        Else
            ' A tick stamped with an earlier phase is locked. For example, a stamp of "2" while
            ' _curPhase is 3 cancels activation, while an empty stamp or the current phase allows
            ' it.
            If e.Cell.Row.Cells(1).Value <> "" And Val(e.Cell.Row.Cells(1).Value) < _curPhase Then e.Cancel = True
        End If
    End Sub

    Private Sub SetHeader()
        Header = "Invoice - " & txtName.Text & " - Phase " & _curPhase.ToString
    End Sub

    ''' <summary>
    ''' Steps run in order: optional VAT-only confirmation, then the options dialog (cancel or
    ''' draft), then navigation is disabled, the defaults are saved and the invoice is posted.
    ''' </summary>
    Private Sub ProduceInvoice()
        Dim bDraft As Boolean
        Dim sInvoiceNumber As String = ""

        Dim bProforma As Boolean = chkProforma.Checked
        Dim bVATOnly As Boolean = chkVATOnly.Checked
        If bVATOnly Then
            Dim dr As DialogResult = talvilixMsg("You are producing VAT Only " & ddlInvoiceTypes.SelectedItem.ToString & "." & vbCrLf & "Do you want to Continue?", MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk, "", MessageBoxDefaultButton.Button1)
            If dr = Windows.Forms.DialogResult.No Then Exit Sub
        End If


        Dim frm As New ProcessInvoice
        frm.ShowDialog() ' Invoice Type/Options/Do we invoice or save as a draft?
        If frm.Cancel Then
            frm.Dispose()
            Exit Sub
        Else
            If frm.Draft Then
                bDraft = True
            End If
        End If
        frm.Dispose()
        frm = Nothing

        btnPreview.Visible = False
        lblStatus.Visible = True
        ' DoEvents lets the status label and button changes repaint before the long posting work
        ' blocks the UI thread.
        Application.DoEvents()
        btnNext.Enabled = False
        btnBack.Enabled = False
        btnClose.Enabled = False
        Application.DoEvents()

        ' Current defaults are saved as a pipe-separated config value before posting, so they are
        ' kept even if posting fails.
        AppVars.ThisTpApp.CurrentTpCompany.UpdateConfigTp("INVCONFIG", _defaultNominal & "|" & _defaultVATCode & "|" & _defaultTerms & "|" & _defaultDocument)

        _invoiceDate = CDate(dtpInvDate.Value)

        If bDraft Then
            lblStatus.Text = "Saving Draft Invoice ..."
        Else
            lblStatus.Text = "Posting Invoice To TallyPro ..."
        End If
        Application.DoEvents()

        'Totals
        Dim dblNet As Decimal = 0
        Dim dblVAT As Decimal = 0
        Dim dblWriteOffs As Decimal = 0
        Dim strPhases As String = ""
        For i As Integer = 0 To grdInvoiceSummary.Rows.Count - 1
            ' For VAT-only invoices the summary grid itself is changed, with Net set to zero and
            ' Gross set to Tax, so the grid shows these values afterwards.
            If bVATOnly Then
                grdInvoiceSummary.Rows(i).Cells("Net").Value = 0
                grdInvoiceSummary.Rows(i).Cells("Gross").Value = Val(grdInvoiceSummary.Rows(i).Cells("Tax").Value)
            End If
            dblNet += Val(grdInvoiceSummary.Rows(i).Cells("Net").Value)
            dblVAT += Val(grdInvoiceSummary.Rows(i).Cells("Tax").Value)
            dblWriteOffs += Val(grdInvoiceSummary.Rows(i).Cells("WOffs").Value)
            ' Each summary row appends "Phase|Items" with nothing between rows. For example,
            ' phases 1 and 2 with items A and B build "1|A2|B".
            strPhases &= grdInvoiceSummary.Rows(i).Cells("Phase").Value.ToString & "|" & grdInvoiceSummary.Rows(i).Cells("Items").Value.ToString
        Next
        If strPhases.EndsWith(",") Then strPhases = strPhases.Substring(0, strPhases.Length - 1)
        ' A False result means posting failed. On success, sInvoiceNumber is read afterwards as
        ' the number of the new invoice, which is empty text going in.
        If Not TallyProCommon.Invoice.PostInvoice3(bVATOnly,
                            bProforma,
                            _invoiceType,
                            NullByte(ddlPeriods.Value),
                           CDate(dtpInvDate.Value),
                           _clientCode,
                           txtName.Text,
                           _cust.Address1,
                           _cust.Address2,
                           _cust.Address3,
                           _cust.PostTown,
                           _cust.County,
                           _cust.PostCode,
                           _cust.Country,
                           _mainCode,
                           txtOrderRef.Text,
                           ddlPaymentTerms.Text,
                           txtMemo.Text,
                           _documentID,
                           ddlContactName.Text,
                           dblNet,
                           _defaultVATCode,
                           dblVAT,
                           0,
                           dblWriteOffs,
                           ddlNominal.Value,
                           grdInvoiceLines.DataSource.Tables(0),
                           strPhases,
                           bDraft,
                           _inv.Id,
                           CInt(opsOptions.Value),
                           _batchNumber,
                           sInvoiceNumber) Then
            ' On failure Back and Close are re-enabled so the user can leave, while Next stays
            ' disabled.
            ShowError("Error in posting invoice to TallyPro")
            btnBack.Enabled = True
            btnClose.Enabled = True
            Exit Sub
        End If
        _invoiceNumber = sInvoiceNumber

        If bDraft Then
            lblStatus.Text = "Draft Invoice Created"
        Else
            lblStatus.Text = "Invoice Number " & sInvoiceNumber & " Created"
        End If
        ' After success the form turns into a finished state: New Phase is hidden, Back becomes
        ' "<<< New" and the period can no longer be changed.
        btnNewPhase.Visible = False
        btnBack.Text = "<<< New"
        btnBack.Enabled = True
        btnClose.Enabled = True

        ddlPeriods.Enabled = False

        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Builds the same totals as ProduceInvoice but without confirmation, the options dialog or
    ''' button locking. It still applies the VAT-only changes to the summary grid.
    ''' </summary>
    Private Sub ProducePreviewInvoice()
        Dim sInvoiceNumber As String = ""

        Dim bProforma As Boolean = chkProforma.Checked
        Dim bVATOnly As Boolean = chkVATOnly.Checked

        Application.DoEvents()

        _invoiceDate = CDate(dtpInvDate.Value)

        'Totals
        Dim dblNet As Decimal = 0
        Dim dblVAT As Decimal = 0
        Dim dblWriteOffs As Decimal = 0
        Dim strPhases As String = ""
        For i As Integer = 0 To grdInvoiceSummary.Rows.Count - 1
            If bVATOnly Then ' VAT Only invoice
                grdInvoiceSummary.Rows(i).Cells("Net").Value = 0
                grdInvoiceSummary.Rows(i).Cells("Gross").Value = Val(grdInvoiceSummary.Rows(i).Cells("Tax").Value)
            End If

            dblNet += Val(grdInvoiceSummary.Rows(i).Cells("Net").Value)
            dblVAT += Val(grdInvoiceSummary.Rows(i).Cells("Tax").Value)
            dblWriteOffs += Val(grdInvoiceSummary.Rows(i).Cells("WOffs").Value)
            strPhases &= grdInvoiceSummary.Rows(i).Cells("Phase").Value.ToString & "|" & grdInvoiceSummary.Rows(i).Cells("Items").Value.ToString
        Next
        If strPhases.EndsWith(",") Then strPhases = strPhases.Substring(0, strPhases.Length - 1)
        If Not TallyProCommon.Invoice.PostPreviewInvoice(bVATOnly,
                                    bProforma,
                                _invoiceType,
                                NullByte(ddlPeriods.Value),
                               CDate(dtpInvDate.Value),
                               _clientCode,
                               txtName.Text,
                               _cust.Address1,
                               _cust.Address2,
                               _cust.Address3,
                               _cust.PostTown,
                               _cust.County,
                               _cust.PostCode,
                               _cust.Country,
                               _mainCode,
                               txtOrderRef.Text,
                               ddlPaymentTerms.Text,
                               txtMemo.Text,
                               _documentID,
                               ddlContactName.Text,
                               dblNet,
                               _defaultVATCode,
                               dblVAT,
                               0,
                               dblWriteOffs,
                               ddlNominal.Value,
                               grdInvoiceLines.DataSource.Tables(0),
                               strPhases,
                               _batchNumber,
                               sInvoiceNumber) Then
            ' Clearing _invoiceNumber on failure is what makes btnPreview_Click skip rendering and
            ' deletion.
            ShowError("Error in previewing invoice")
            _invoiceNumber = ""
            Exit Sub

        End If
        _invoiceNumber = sInvoiceNumber
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Expects exactly three dash-separated parts and parses the third as the rate. For example,
    ''' "T1 - Standard - 20" gives 20, while "T1-20" or an unparseable third part gives 0.
    ''' </summary>
    Private Function GetVATRate(ByVal s As String) As Decimal
        Dim ar As String() = s.Split("-"c)
        Dim dec As Decimal = 0
        If ar.Length <> 3 Then Return dec
        Try
            dec = Decimal.Parse(Trim(ar(2)))
        Catch ex As Exception
            dec = 0
        End Try
        Return dec
    End Function

    Private Sub opsOptions_ValueChanged(sender As Object, e As EventArgs) Handles opsOptions.ValueChanged
        ' For Repeating Invoices - if user changes option => Set change of allocation true
        If _shown AndAlso _opsChangedAtLeastOnce Then
            _allocationOptionChanged = True
        End If
        _opsChangedAtLeastOnce = True

        ' The dates checkbox is shown only when option value 3 is selected.
        ckhDates.Visible = IIf(opsOptions.CheckedItem.DataValue = 3, True, False)
    End Sub

    Private Sub gcbVAT_InitializeLayout(sender As Object, e As InitializeLayoutEventArgs) Handles gcbVAT.InitializeLayout
        ' Immediate scrolling makes the VAT list move while the scroll thumb is dragged.
        e.Layout.ScrollStyle = ScrollStyle.Immediate
    End Sub

    Private Sub gcbVAT_RowSelected(sender As Object, e As RowSelectedEventArgs) Handles gcbVAT.RowSelected
        ' Column 2 is read as the rate, so the row must have more than two cells and a non-empty
        ' code before its rate is applied to the active invoice line.
        If Not IsNothing(gcbVAT.SelectedRow) AndAlso gcbVAT.SelectedRow.Cells(0).Value.ToString <> "" AndAlso gcbVAT.SelectedRow.Cells.Count > 2 Then
            grdInvoiceLines.ActiveRow.Cells("TaxRate").Value = gcbVAT.SelectedRow.Cells(2).Value
            SetTotalInvoiced()
        End If
    End Sub

    Private Sub ddlPeriods_AfterCloseUp(sender As Object, e As EventArgs) Handles ddlPeriods.AfterCloseUp

        Dim _period As Byte = NullByte(ddlPeriods.Value)
        For i As Integer = 0 To _dsPeriods.Tables(0).Rows.Count - 1
            If NullByte(_dsPeriods.Tables(0).Rows(i)("Period")) = _period Then
                ' The maximum is raised first so that setting the new period's start can never
                ' place the minimum above an older maximum.
                dtpInvDate.MaxDate = DateSerial(2099, 12, 31)
                dtpInvDate.MinDate = CDate(_dsPeriods.Tables(0).Rows(i)("FromDate"))
                dtpInvDate.MaxDate = CDate(_dsPeriods.Tables(0).Rows(i)("ToDate"))
                ' Today is used when it falls inside the period. Otherwise the date defaults to
                ' the period end and the label turns red to flag it.
                If System.DateTime.Compare(Date.Today, dtpInvDate.MinDate) >= 0 And
                    System.DateTime.Compare(Date.Today, dtpInvDate.MaxDate) <= 0 Then
                    dtpInvDate.Value = Date.Today
                    lblDate.Text = "Date : (Today)"
                    lblDate.Appearance.ForeColor = Color.Black
                Else
                    dtpInvDate.Value = dtpInvDate.MaxDate
                    lblDate.Text = "Date : (Period End)"
                    lblDate.Appearance.ForeColor = Color.Red
                End If
            End If
        Next
    End Sub

    Private Sub ddlJobs_AfterCloseUp(sender As Object, e As EventArgs) Handles ddlJobs.AfterCloseUp
        JobSelected()
    End Sub

    Private Sub JobSelected()
        Dim jobCode As String
        Try
            ' With no job selected the DataValue access throws, and the method simply returns.
            jobCode = ddlJobs.SelectedItem.DataValue.ToString
        Catch ex As Exception
            Exit Sub
        End Try
        ' The contact is only replaced when the job has one; a failed assignment to the combo is
        ' ignored.
        Dim contactName As String = GetJobContact(jobCode, 1)
        If contactName <> "" Then
            Try
                ddlContactName.Text = contactName
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub chkLinkCostLedger_CheckedChanged(sender As Object, e As EventArgs) Handles chkLinkCostLedger.CheckedChanged
        ' Runs only once the form is shown. Toggling the link reloads the client list and clears
        ' the name, and Next stays disabled until a client is chosen again.
        If _shown Then
            lblJob.Enabled = chkLinkCostLedger.Checked
            ddlJobs.Enabled = chkLinkCostLedger.Checked
            tab1.Tabs(1).Visible = chkLinkCostLedger.Checked
            GetTPClients()
            txtName.Text = ""
            btnNext.Enabled = False
        End If
    End Sub

#End Region

    Private Sub btnPreview_Click(sender As Object, e As EventArgs) Handles btnPreview.Click

        ' The button is disabled for the whole preview so repeat clicks cannot create overlapping
        ' preview invoices.
        btnPreview.Enabled = False
        ProducePreviewInvoice()
        If _invoiceNumber <> "" Then
            Dim inv(0) As String
            inv(0) = _invoiceNumber
            ' The temporary preview invoice is rendered with a "PREVIEW" watermark and then
            ' deleted by its number, so it is not left in the data.
            TpWinApp.PreviewStandardDocumentWithWatermark("I", inv, _documentID, "PREVIEW", Nothing, False)
            TallyProCommon.Invoice.DeletePreviewInvoice(inv(0))
        End If
        btnPreview.Enabled = True

    End Sub

    Private Sub TableLayoutPanel8_Paint(sender As Object, e As PaintEventArgs) Handles TableLayoutPanel8.Paint

    End Sub

    Private Sub btnUseDraftAllocation_Click(sender As Object, e As EventArgs) Handles btnUseDraftAllocation.Click
        ' Uses the Memo from the saved draft's lines for each selected row.
        If grdInvoiceLines.Selected Is Nothing OrElse grdInvoiceLines.Selected.Rows.Count = 0 Then
            Exit Sub
        End If

        Dim row As UltraGridRow

        Dim transID As Integer
        For Each row In grdInvoiceLines.Selected.Rows
            ' Rows linked to an allocation transaction take the Memo of matching draft lines, and
            ' if several match the last one wins. Each unlinked row shows its own error, and the
            ' loop continues with the next row.
            transID = CNullI(row.Cells("AllocationTransactionID").Value)
            If transID > 0 Then
                For Each drw As DataRow In _inv.InvoiceLines.Rows
                    If CNullI(drw("AllocationTransactionID")) = transID Then
                        row.Cells("Memo").Value = drw("Memo")
                    End If
                Next
            Else
                ShowError("This line is not linked to a cost allocation")
            End If
        Next
    End Sub


End Class


End Namespace
