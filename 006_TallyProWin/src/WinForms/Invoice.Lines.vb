' Builds and maintains the invoice-line grid and the per-phase summary grid of the invoice form,
' and loads the chosen client's details. SetInvoiceLines creates the line table on phase 1, or
' reuses the grid's data set on later phases after dropping the current phase's rows. It then
' appends selected cost rows and, for drafts, the saved hand-entered lines, lays out the grid and
' recalculates the total. AddNewInvoiceRow adds to that same bound table, and the fields _ds and
' _dt are reassigned by several methods, so whichever ran last owns them. Client choice flows from
' the combo close-up through ClientSelected into GetClientData, which loads the client, fixes the
' invoice date, fills contacts and sets the address.
Imports System.ComponentModel
Imports System.Math
Imports TallyProCommon
Imports TallyProCommon.Classes
Imports briteZo
Imports Infragistics.Win.UltraWinGrid
Imports C1.C1Report.C1ReportClass
Imports Infragistics.Win

Namespace WinForms
Partial Public Class Invoice
    Inherits briteZo.briteZoForms.cslPopup

#Region " Private Variables and Constants "

#End Region

#Region " Controls "

#End Region

#Region " Events "

    ''' <summary>
    ''' The eleven columns built for phase 1 fix an order that the rest of the method relies on:
    ''' NewLine's slots 0 to 10 and the layout code's column indexes both map to Phase, Line, Name,
    ''' Memo, Hours, Charge, TaxCode, TaxRate, Financial, TaxCharge and AllocationTransactionID in
    ''' that order.
    ''' </summary>
    Private Sub SetInvoiceLines(ByVal LoadCostAllocations As Boolean)

        ' Sets all line in grid and optionally loads any new allocations
        ' Does not save anything at this point

        Dim NewLine(10) As String
        ' Numbering of new allocation lines continues from the rows that survive the removal
        ' below, so with five rows left from earlier phases the first loaded line becomes 6.
        Dim MaxLineNumber As Integer
        Dim dcAllocationTransactionID As DataColumn
        Dim dc As DataColumn

        ' Phase 1 starts a fresh table; any later phase reuses the grid's existing data set so
        ' lines from earlier phases are kept.
        Select Case _curPhase
            Case 1 ' load the lines for the first phase into the grid
                _ds = New DataSet()
                _dt = New DataTable("Table")

                dc = New DataColumn("Phase", GetType(Integer))
                dc.ReadOnly = False
                _dt.Columns.Add(dc)
                dc = New DataColumn("Line", GetType(Integer))
                dc.ReadOnly = False
                _dt.Columns.Add(dc)
                dc = New DataColumn("Name", GetType(String))
                dc.ReadOnly = False
                _dt.Columns.Add(dc)
                dc = New DataColumn("Memo", GetType(String))
                dc.ReadOnly = False
                _dt.Columns.Add(dc)
                dc = New DataColumn("Hours", GetType(Decimal))
                dc.ReadOnly = False
                _dt.Columns.Add(dc)
                dc = New DataColumn("Charge", GetType(Decimal))
                dc.ReadOnly = False
                _dt.Columns.Add(dc)
                dc = New DataColumn("TaxCode", GetType(String))
                dc.ReadOnly = False
                _dt.Columns.Add(dc)
                dc = New DataColumn("TaxRate", GetType(Decimal))
                dc.ReadOnly = False
                _dt.Columns.Add(dc)
                dc = New DataColumn("Financial", GetType(String))
                dc.ReadOnly = False
                _dt.Columns.Add(dc)
                dc = New DataColumn("TaxCharge", GetType(Decimal))
                dc.ReadOnly = False
                _dt.Columns.Add(dc)
                dcAllocationTransactionID = New DataColumn("AllocationTransactionID", GetType(Integer))
                dcAllocationTransactionID.ReadOnly = False
                _dt.Columns.Add(dcAllocationTransactionID)
                _ds.Tables.Add(_dt)

            Case Else
                _ds = grdInvoiceLines.DataSource

                ' remove old lines for this phase
                Dim lineCount As Integer = 0
                ' A While loop is used because RemoveAt shifts later rows down; the index only
                ' advances when a row is kept. With phases 1,2,2,1 and current phase 2, index 1 is
                ' removed twice, leaving 1,1.
                While lineCount < _ds.Tables(0).Rows.Count
                    If Val(_ds.Tables(0).Rows(lineCount).Item("Phase")) = _curPhase Then
                        _ds.Tables(0).Rows.RemoveAt(lineCount)
                    Else
                        lineCount += 1
                    End If
                End While

        End Select

        MaxLineNumber = _ds.Tables(0).Rows.Count

        If LoadCostAllocations Then
            ' Only cost rows that are ticked in Select and belong to the current phase become
            ' invoice lines.
            For Each dr As DataRow In grdCosts.DataSource.Tables(0).Rows
                If CBool(dr.Item("Select")) And Val(dr.Item("Phase")) = _curPhase Then
                    MaxLineNumber += 1
                    NewLine(0) = _curPhase.ToString
                    NewLine(1) = MaxLineNumber.ToString
                    ' Both the hidden Name column and the Financial column start with the default
                    ' nominal code.
                    NewLine(2) = _defaultNominal
                    ' When the dates box is ticked the memo is prefixed with the cost's
                    ' short-format date and " - ".
                    If ckhDates.Checked Then
                        NewLine(3) = Format(dr.Item("Date"), "Short Date") & " - " & dr.Item("Memo").ToString
                    Else
                        NewLine(3) = dr.Item("Memo").ToString
                    End If
                    NewLine(4) = dr.Item("Hours").ToString
                    NewLine(5) = dr.Item("Charge").ToString
                    NewLine(6) = _defaultVATCode
                    NewLine(7) = _defaultVATRate.ToString
                    NewLine(8) = _defaultNominal
                    ' The cost row's ID is stored as AllocationTransactionID; a nonzero value
                    ' marks the line as coming from an allocation, which decides whether a saved
                    ' draft line is skipped below and whether the row is highlighted.
                    NewLine(10) = General.CNullI(dr.Item("ID"))
                    _ds.Tables(0).Rows.Add(NewLine)
                End If
            Next
        End If

        ' For a draft whose allocation option was not changed, saved lines are added back, keeping
        ' their stored Phase and Line values rather than being renumbered.
        If _inv.Draft AndAlso Not _allocationOptionChanged Then ' If we are editing existing draft invoices then add in the lines from the Invoice
            For Each dr As DataRow In _inv.InvoiceLines.Rows
                ' Saved lines with an allocation ID are skipped because allocation lines were just
                ' reloaded from the cost grid, so they would otherwise appear twice.
                If General.CNullI(dr.Item("AllocationTransactionID")) = 0 Then ' Don't add lines from Invoice that came from allocations as we reload them

                    NewLine(0) = CStr(dr.Item("Phase"))
                    NewLine(1) = CStr(dr.Item("Line"))
                    NewLine(2) = CStr(dr.Item("Name"))
                    NewLine(3) = CStr(dr.Item("Memo"))
                    NewLine(4) = CStr(dr.Item("Hours"))
                    NewLine(5) = CStr(dr.Item("Charge"))
                    NewLine(6) = CStr(dr.Item("TaxCode"))
                    NewLine(7) = CStr(dr.Item("TaxRate"))
                    NewLine(8) = CStr(dr.Item("Financial"))
                    ' A zero allocation ID keeps these rows unhighlighted and treats them as
                    ' hand-entered lines on any later reload.
                    NewLine(10) = CStr(0)

                    _ds.Tables(0).Rows.Add(NewLine)
                End If
            Next
        End If

        ' Now setup the layout of grid
        With grdInvoiceLines
            ' Rebinding to the data set makes the grid rebuild its columns, so the layout settings
            ' below are applied after it.
            .DataSource = _ds
            .DisplayLayout.Bands(0).Override.RowSelectors = DefaultableBoolean.True
            .DisplayLayout.Bands(0).Override.RowSizing = RowSizing.AutoFree

            .DisplayLayout.Bands(0).Columns(0).Width = 45
            .DisplayLayout.Bands(0).Columns(0).Header.Caption = "Phase"
            .DisplayLayout.Bands(0).Columns(0).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
            .DisplayLayout.Bands(0).Columns(0).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center

            .DisplayLayout.Bands(0).Columns(1).Width = 35

            ' Column 2 is Name, which stays hidden; the nominal is shown and chosen through column
            ' 8 instead.
            .DisplayLayout.Bands(0).Columns(2).Hidden = True

            .DisplayLayout.Bands(0).Columns(3).Width = 450
            .DisplayLayout.Bands(0).Columns(3).CellMultiLine = DefaultableBoolean.True

            .DisplayLayout.Bands(0).Columns(4).Width = 60
            .DisplayLayout.Bands(0).Columns(4).Format = "0.00"
            .DisplayLayout.Bands(0).Columns(4).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
            .DisplayLayout.Bands(0).Columns(4).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Right

            .DisplayLayout.Bands(0).Columns(5).Width = 70
            .DisplayLayout.Bands(0).Columns(5).Format = "0.00"
            .DisplayLayout.Bands(0).Columns(5).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
            .DisplayLayout.Bands(0).Columns(5).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Right

            .DisplayLayout.Bands(0).Columns(6).Width = 60
            .DisplayLayout.Bands(0).Columns(6).ValueList = gcbVAT
            ' Without an accounting link, DropDown lets the user type a VAT code that is not in
            ' the list; with a link, DropDownValidate limits entries to the list's values.
            If AppVars.ThisTpApp.CurrentTpCompany.LinkAccounting = False Then
                .DisplayLayout.Bands(0).Columns(6).Style = ColumnStyle.DropDown
            Else
                .DisplayLayout.Bands(0).Columns(6).Style = ColumnStyle.DropDownValidate
            End If

            ' TaxRate, TaxCharge and AllocationTransactionID (columns 7, 9 and 10) are kept in the
            ' data but hidden from the user.
            .DisplayLayout.Bands(0).Columns(7).Hidden = True

            .DisplayLayout.Bands(0).Columns(8).Width = 70
            .DisplayLayout.Bands(0).Columns(8).ValueList = gcbNominal
            If AppVars.ThisTpApp.CurrentTpCompany.LinkAccounting = False Then
                .DisplayLayout.Bands(0).Columns(8).Style = ColumnStyle.DropDown
            Else
                .DisplayLayout.Bands(0).Columns(8).Style = ColumnStyle.DropDownValidate
            End If

            .DisplayLayout.Bands(0).Columns(9).Hidden = True
            .DisplayLayout.Bands(0).Columns(10).Hidden = True

            .DisplayLayout.AutoFitStyle = AutoFitStyle.ExtendLastColumn

            ' Allocation lines are shaded light blue in the normal, selected and active
            ' appearances so the shading stays visible while a row is selected or being edited.
            For Each dgRow As UltraGridRow In .Rows
                If General.CNullI(dgRow.Cells("AllocationTransactionID").Value) > 0 Then
                    For Each dgCell As UltraGridCell In dgRow.Cells
                        dgCell.Appearance.BackColor = Color.FromArgb(226, 237, 255)
                        dgCell.SelectedAppearance.BackColor = Color.FromArgb(226, 237, 255)
                        dgCell.ActiveAppearance.BackColor = Color.FromArgb(226, 237, 255)
                    Next
                End If
            Next

            .Refresh()
        End With

        ' Set Total Invoiced amount
        SetTotalInvoiced()

    End Sub

    ''' <summary>
    ''' Shows a read-only row per phase from _invSummaries, starting at index 1, so nothing is built
    ''' unless at least one phase entry exists; it replaces _ds and _dt with the summary table.
    ''' </summary>
    Private Sub SetInvoiceSummary()

        Dim i As Integer
        Dim lineDetail(6) As String
        Dim dc As DataColumn

        If _invSummaries.GetUpperBound(0) >= 1 Then

            _ds = New DataSet()
            _dt = New DataTable("Table")

            dc = New DataColumn("Phase", GetType(Integer))
            _dt.Columns.Add(dc)
            dc = New DataColumn("Net", GetType(Decimal))
            _dt.Columns.Add(dc)
            dc = New DataColumn("Tax", GetType(Decimal))
            _dt.Columns.Add(dc)
            dc = New DataColumn("Gross", GetType(Decimal))
            _dt.Columns.Add(dc)
            dc = New DataColumn("Costs", GetType(Decimal))
            _dt.Columns.Add(dc)
            dc = New DataColumn("WOffs", GetType(Decimal))
            _dt.Columns.Add(dc)
            dc = New DataColumn("Items", GetType(String))
            _dt.Columns.Add(dc)
            _ds.Tables.Add(_dt)

            For i = 1 To _invSummaries.GetUpperBound(0)
                ' lineDetail is a string array, so each value is turned into text here and
                ' converted back to the column's type when the row is added.
                lineDetail(0) = i
                lineDetail(1) = _invSummaries(i).Net
                lineDetail(2) = _invSummaries(i).Tax
                lineDetail(3) = _invSummaries(i).Gross
                lineDetail(4) = _invSummaries(i).Costs
                lineDetail(5) = _invSummaries(i).WOffs
                lineDetail(6) = _invSummaries(i).Items
                _ds.Tables(0).Rows.Add(lineDetail)
            Next i

            With grdInvoiceSummary
                .DataSource = _ds
                .DisplayLayout.Override.AllowUpdate = DefaultableBoolean.False
                .DisplayLayout.Bands(0).Override.RowSelectors = DefaultableBoolean.True
                .DisplayLayout.Bands(0).Override.RowSizing = RowSizing.AutoFree
                .DisplayLayout.Bands(0).Columns(0).Width = 35

                ' Existing summaries are removed first so that repeated calls do not stack extra
                ' footers or reuse the Smry_ keys.
                While .DisplayLayout.Bands(0).Columns(1).Band.Summaries.Count > 0
                    .DisplayLayout.Bands(0).Columns(1).Band.Summaries.RemoveAt(0)
                End While

                ' Columns 1 to 5 (Net, Tax, Gross, Costs, WOffs) each get a two-decimal sum in the
                ' footer; the Items column is hidden afterwards.
                For i = 1 To 5
                    Dim c As UltraGridColumn = .DisplayLayout.Bands(0).Columns(i)
                    c.Width = 100
                    c.Format = "0.00"
                    c.CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
                    c.Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Right
                    Dim summary As SummarySettings = c.Band.Summaries.Add("Smry_" & i.ToString, Infragistics.Win.UltraWinGrid.SummaryType.Sum, c)
                    summary.SummaryDisplayArea = SummaryDisplayAreas.Bottom
                    summary.DisplayFormat = "{0:0.00}"
                    summary.Appearance.TextHAlign = Infragistics.Win.HAlign.Right
                    c.Band.Override.SummaryFooterCaptionVisible = DefaultableBoolean.False
                Next i

                .DisplayLayout.Bands(0).Columns(6).Hidden = True

                .Refresh()
            End With
        End If

    End Sub

    ''' <summary>
    ''' lineDetails holds Name, Memo, Charge, tax code and nominal in slots 0 to 4; blank charge,
    ''' code or nominal take zero or the defaults. rowNumber is 1-based, and 0 means append.
    ''' </summary>
    Private Sub AddNewInvoiceRow(lineDetails() As String, Optional ByVal rowNumber As Integer = 0)

        _dt = grdInvoiceLines.DataSource.Tables(0)
        Dim dr As DataRow = _dt.NewRow()

        dr.Item("Phase") = _curPhase
        If _dt.Rows.Count > 0 Then
            ' This provisional number is one more than the last row's line; the renumbering at the
            ' end replaces it anyway.
            dr.Item("Line") = _dt.Rows(_dt.Rows.Count - 1).Item("Line") + 1
        Else
            dr.Item("Line") = 1
        End If

        dr.Item("Name") = lineDetails(0)
        dr.Item("Memo") = lineDetails(1)
        dr.Item("Hours") = "0"
        dr.Item("Charge") = IIf(lineDetails(2) = "", "0.00", lineDetails(2))
        ' A blank tax code takes both the default VAT code and the default VAT rate on the next
        ' line.
        dr.Item("TaxCode") = IIf(lineDetails(3) = "", _defaultVATCode, lineDetails(3))
        dr.Item("TaxRate") = IIf(lineDetails(3) = "", _defaultVATRate, General.NullD(lineDetails(3)))

        dr.Item("Financial") = IIf(lineDetails(4) = "", _defaultNominal, lineDetails(4))
        dr.Item("TaxCharge") = 0

        If rowNumber = 0 Then
            ' Add to the end
            _dt.Rows.Add(dr)
        Else
            ' Insert at specified point
            _dt.Rows.InsertAt(dr, rowNumber - 1)
        End If

        ' Renumber all lines
        For i As Integer = 0 To _dt.Rows.Count - 1
            ' Renumbering runs over every row in the table, across all phases, so Line always
            ' equals the row's position from 1 to the row count.
            _dt.Rows(i).Item("Line") = (i + 1).ToString
        Next i

    End Sub

    ''' <summary>
    ''' Only edits to Charge or TaxCode change the total, so other columns are ignored; the test
    ''' uses header captions, which match the column names unless a caption is changed in the
    ''' layout.
    ''' </summary>
    Private Sub grdInvoiceLines_AfterCellUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles grdInvoiceLines.AfterCellUpdate

        ' Redisplay the total invoice amount on the form

        Dim s As String = e.Cell.Column.Header.Caption

        If s = "Charge" OrElse s = "TaxCode" Then
            SetTotalInvoiced()
        End If

    End Sub

    Private Sub grdInvoiceLines_BeforeCellActivate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CancelableCellEventArgs) Handles grdInvoiceLines.BeforeCellActivate
        ' The Phase and Line columns (indexes 0 and 1) can never be edited, and rows from an
        ' earlier phase are locked. Rows with a blank or zero phase stay editable because Val
        ' gives 0 for them.
        If e.Cell.Column.Index < 2 Then
            e.Cancel = True
        ElseIf Val(e.Cell.Row.Cells(0).Value) <> 0 Then
            If Val(e.Cell.Row.Cells(0).Value) < _curPhase Then e.Cancel = True
        End If
    End Sub

    Private Sub cboClients_AfterCloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboClients.AfterCloseUp

        ClientSelected()

    End Sub

    ''' <summary>
    ''' If no row is selected or a cell is missing, the exception is swallowed and the client code
    ''' stays blank, which disables the name box, jobs list and Next button.
    ''' </summary>
    Private Sub ClientSelected()
        Dim Name As String = ""

        _clientCode = ""
        Try
            _clientCode = cboClients.SelectedRow.Cells("Code").Value.ToString
            Name = cboClients.SelectedRow.Cells("Title").Value.ToString
        Catch ex As Exception
        End Try

        txtName.Text = Name

        txtName.Enabled = IIf(_clientCode = "", False, True)

        If _clientCode = "" Then
            ddlJobs.Enabled = False
            btnNext.Enabled = False
        Else
            If GetClientData() Then

                ' The jobs list is only enabled and filled when the cost ledger link is ticked and
                ' the company uses commercial costing; otherwise it keeps its current state.
                If chkLinkCostLedger.Checked And AppVars.ThisTpApp.CurrentTpCompany.CostingType = TpCompany.CostingTypes.Commercial Then
                    ddlJobs.Enabled = True
                    GetTPJobs()
                End If

                btnNext.Enabled = True ' Bug No 03399
                btnAddress.Enabled = True
                If txtName.Enabled Then
                    txtName.Focus()
                End If
            Else
                ddlJobs.Enabled = False
                btnNext.Enabled = False
            End If
        End If

    End Sub

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Returns False for a blank code or when the client fails to load, leaving the form's other
    ''' controls untouched; on success it fixes the invoice date, fills contacts and sets the
    ''' address.
    ''' </summary>
    Private Function GetClientData() As Boolean
        ' Load all the data relating to the selected client

        If _clientCode = "" Then
            Return False
        End If

        Dim m As Byte
        Dim contactName As String
        Dim hasDefaultContact As Boolean
        _cust = New Client
        With _cust
            .Code = _clientCode
            If .GetData = False Then
                Return False
            End If

            tlpInvoice.Enabled = True

            ' Get date from current selected period if any selected
            ' Otherwise set date as latest date in range if date today is past the 
            ' end of the latest range, or today's date if it is not

            hasDefaultContact = False

            ' With a period chosen, the date picker's range is moved to that period's From and To
            ' dates.
            If ddlPeriods.Enabled Then

                m = General.NullByte(ddlPeriods.Value)
                For i As Integer = 0 To _dsPeriods.Tables(0).Rows.Count - 1
                    If General.NullByte(_dsPeriods.Tables(0).Rows(i).Item("Period")) = m Then
                        ' The order of the two assignments keeps MinDate from ever exceeding
                        ' MaxDate: when moving to a later period, MaxDate is raised before
                        ' MinDate; otherwise MinDate is lowered first.
                        If CDate(_dsPeriods.Tables(0).Rows(i).Item("FromDate")) > dtpInvDate.MaxDate Then
                            dtpInvDate.MaxDate = _dsPeriods.Tables(0).Rows(i).Item("ToDate")
                            dtpInvDate.MinDate = _dsPeriods.Tables(0).Rows(i).Item("FromDate")
                        Else
                            dtpInvDate.MinDate = _dsPeriods.Tables(0).Rows(i).Item("FromDate")
                            dtpInvDate.MaxDate = _dsPeriods.Tables(0).Rows(i).Item("ToDate")
                        End If
                        ' Today is used when it falls inside the range and is shown in black;
                        ' otherwise the range end is used and the label turns red to show the
                        ' period end was chosen.
                        If Date.Today >= dtpInvDate.MinDate And Date.Today <= dtpInvDate.MaxDate Then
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

            Else
                If Date.Today >= dtpInvDate.MinDate And Date.Today <= dtpInvDate.MaxDate Then
                    dtpInvDate.Value = Date.Today
                    lblDate.Text = "Date : (Today)"
                    lblDate.Appearance.ForeColor = Color.Black
                Else
                    dtpInvDate.Value = dtpInvDate.MaxDate
                    lblDate.Text = "Date : (Period End)"
                    lblDate.Appearance.ForeColor = Color.Red
                End If

            End If

            contactName = ""

            With Me.ddlContactName
                .Items.Clear()

                Dim ds As DataSet = AppVars.ThisTpApp.CurrentTpCompany.GetContactsForClient(_clientCode, hasDefaultContact)

                For Each dr As DataRow In ds.Tables(0).Rows
                    .Items.Add(General.NullS(dr.Item("FirstName")) & " " & General.NullS(dr.Item("LastName")))
                    ' The first contact is taken as the default, but any later contact with Bool1
                    ' set overwrites it, so the last flagged contact wins.
                    If contactName = "" Or General.NullBool(dr.Item("Bool1")) Then
                        contactName = General.NullS(dr.Item("FirstName")) & " " & General.NullS(dr.Item("LastName"))
                    End If
                Next

                ' When the client has no contacts the combo text is left as it was.
                If contactName <> "" Then
                    .Text = contactName
                End If

            End With

            SetClientAddress()

        End With

        Return True

    End Function

#End Region

End Class


End Namespace
