' Runs ledger posting checks and "force" operations through an Accounting object and lays the
' returned message lines out in a two-column grid that can then be printed. The option chosen in
' opsValidations decides which ledger checkboxes and buttons are visible. The two click handlers
' branch on the same option index to decide which calls to make. The year number, sales and
' purchase control values and cost-ledger link flag are captured by the constructor and read by
' the click handlers. Print is enabled by a validate or force run.
Imports briteZo.briteZoGeneral
Imports briteZo.cslAppVars
Imports fenmeVex
Imports TallyProCommon.Models

Namespace WinForms
Public Class Validation


    ''' <summary>
    ''' Only stores the caller's settings in fields after the designer setup; the click handlers
    ''' read them later, so they stay fixed for the life of the form.
    ''' </summary>
    Public Sub New(ByVal YearNumber As Integer, SalesControl As String, PurchaseControl As String, ByVal LinkCostLedger As Boolean)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _yearNumber = YearNumber
        _salesControl = SalesControl
        _purchaseControl = PurchaseControl
        _linkCostLedger = LinkCostLedger
    End Sub

    ''' <summary>
    ''' Header is set here, before any click can run, because both grid builders put it in the
    ''' merged title row.
    ''' </summary>
    Private Sub NewPostingBatch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Header = "Posting Validation"
        ' The user can tick the cost ledger box only when cost ledger linking was requested;
        ' chkAll_CheckedChanged keeps the same rule when it sets the box in code.
        chkCost.Enabled = _linkCostLedger
    End Sub

    ''' <summary>
    ''' Rows 0 and 1 hold the merged title and the option name. Each ledger section then adds a
    ''' blank spacer row, a merged heading row and one row per returned message in column 1.
    ''' rowCount always points at the last row filled.
    ''' </summary>
    Private Sub btnValidate_Click(sender As Object, e As EventArgs) Handles btnValidate.Click
        Dim newRange As C1.Win.C1FlexGrid.CellRange
        Dim i As Integer
        Dim sResults() As String
        Dim newStyle As C1.Win.C1FlexGrid.CellStyle

        ' CheckedIndex is negative when no option is selected, and everything below needs the
        ' selected item's display text and data value.
        If opsValidations.CheckedIndex < 0 Then
            ShowError("No Validation Selected")
            Exit Sub
        End If

        With flgResults
            ' A named wrap style is added on each click and later applied to the result rows so
            ' long messages wrap inside the 600-wide column.
            newStyle = .Styles.Add("wrap")
            newStyle.WordWrap = True
            ' Redraw is held off while columns, rows and merges are reset, then turned back on so
            ' the two title rows appear together.
            .Redraw = False
            .Cols.Count = 2
            .Cols(0).Width = 50
            .Cols(1).Width = 600
            .ExtendLastCol = True
            ' Cutting the grid back to two rows discards any rows from an earlier run, leaving
            ' only the title and option rows.
            .Rows.Count = 2
            ' Free merging lets a whole-row range merge across both columns, but only in rows
            ' whose AllowMerging is set.
            .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Free
            newRange = .GetCellRange(0, 0, 0, 1)
            newRange.Data = ThisApp.Name & " " & Header
            .Rows(0).AllowMerging = True
            newRange = .GetCellRange(1, 0, 1, 1)
            newRange.Data = opsValidations.CheckedItem.DisplayText
            .Rows(1).AllowMerging = True
            .ScrollBars = ScrollBars.Both
            .Redraw = True
            .Enabled = True
        End With
        ' Lets the form repaint the reset grid and titles before the Accounting calls, which run
        ' on the UI thread.
        Application.DoEvents()

        ' rowCount starts at 1, the option-name row, so the first += 2 skips row 2 as a spacer and
        ' lands on row 3.
        Dim rowCount As Integer = 1
        Dim oTallyPro As New Accounting
        ' Option 0 shows only the first message returned, options 1 to 3 make a separate call for
        ' each ticked ledger, and option 4 lists every message without a ledger heading.
        Select Case opsValidations.CheckedIndex
            Case 0
                ' No ledger code is passed, and only sResults(0) is put in the grid.
                sResults = oTallyPro.ValidatePostings(opsValidations.CheckedItem.DataValue, String.Empty, _yearNumber, chkCurrentYear.Checked, _salesControl, _purchaseControl)
                ' Row 3 is the only result row, so the grid is grown to four rows.
                rowCount += 2
                flgResults.Rows.Count = rowCount + 1
                flgResults(rowCount, 1) = sResults(0)
            Case 1, 2, 3
                If chkNominal.Checked Then
                    ' Example: from rowCount 1 this makes row 3 the heading. After a call
                    ' returning three lines (upper bound 2) the grid becomes 3 + 2 + 2 = 7 rows,
                    ' and the lines fill rows 4 to 6. rowCount ends at 6, so the next ledger's
                    ' heading lands at 8 after spacer row 7.
                    rowCount += 2
                    flgResults.Rows.Count = rowCount + 1
                    newRange = flgResults.GetCellRange(rowCount, 0, rowCount, 1)
                    newRange.Data = "Checking Nominal Ledger ..."
                    flgResults.Rows(rowCount).AllowMerging = True
                    ' The second argument picks the ledger, matching the heading written in each
                    ' block: N nominal, S sales, P purchase, B cash, C cost.
                    sResults = oTallyPro.ValidatePostings(opsValidations.CheckedItem.DataValue, "N", _yearNumber, chkCurrentYear.Checked, _salesControl, _purchaseControl)
                    ' The grid is sized before the loop so every index written exists; an empty
                    ' result array (upper bound -1) leaves just the heading row.
                    flgResults.Rows.Count = rowCount + sResults.GetUpperBound(0) + 2
                    For i = 0 To sResults.GetUpperBound(0)
                        rowCount += 1
                        flgResults(rowCount, 1) = sResults(i)
                    Next
                End If
                If chkSales.Checked Then
                    rowCount += 2
                    flgResults.Rows.Count = rowCount + 1
                    newRange = flgResults.GetCellRange(rowCount, 0, rowCount, 1)
                    newRange.Data = "Checking Sales Ledger ..."
                    flgResults.Rows(rowCount).AllowMerging = True
                    sResults = oTallyPro.ValidatePostings(opsValidations.CheckedItem.DataValue, "S", _yearNumber, chkCurrentYear.Checked, _salesControl, _purchaseControl)
                    flgResults.Rows.Count = rowCount + sResults.GetUpperBound(0) + 2
                    For i = 0 To sResults.GetUpperBound(0)
                        rowCount += 1
                        flgResults(rowCount, 1) = sResults(i)
                    Next
                End If
                If chkPurchase.Checked Then
                    rowCount += 2
                    flgResults.Rows.Count = rowCount + 1
                    newRange = flgResults.GetCellRange(rowCount, 0, rowCount, 1)
                    newRange.Data = "Checking Purchase Ledger ..."
                    flgResults.Rows(rowCount).AllowMerging = True
                    sResults = oTallyPro.ValidatePostings(opsValidations.CheckedItem.DataValue, "P", _yearNumber, chkCurrentYear.Checked, _salesControl, _purchaseControl)
                    flgResults.Rows.Count = rowCount + sResults.GetUpperBound(0) + 2
                    For i = 0 To sResults.GetUpperBound(0)
                        rowCount += 1
                        flgResults(rowCount, 1) = sResults(i)
                    Next
                End If
                If chkCash.Checked Then
                    rowCount += 2
                    flgResults.Rows.Count = rowCount + 1
                    newRange = flgResults.GetCellRange(rowCount, 0, rowCount, 1)
                    newRange.Data = "Checking Cash Ledger ..."
                    flgResults.Rows(rowCount).AllowMerging = True
                    sResults = oTallyPro.ValidatePostings(opsValidations.CheckedItem.DataValue, "B", _yearNumber, chkCurrentYear.Checked, _salesControl, _purchaseControl)
                    flgResults.Rows.Count = rowCount + sResults.GetUpperBound(0) + 2
                    For i = 0 To sResults.GetUpperBound(0)
                        rowCount += 1
                        flgResults(rowCount, 1) = sResults(i)
                    Next
                End If
                ' The user can tick this box only when cost ledger linking is on, and chkAll never
                ' ticks it otherwise.
                If chkCost.Checked Then
                    rowCount += 2
                    flgResults.Rows.Count = rowCount + 1
                    newRange = flgResults.GetCellRange(rowCount, 0, rowCount, 1)
                    newRange.Data = "Checking Cost Ledger ..."
                    flgResults.Rows(rowCount).AllowMerging = True
                    sResults = oTallyPro.ValidatePostings(opsValidations.CheckedItem.DataValue, "C", _yearNumber, chkCurrentYear.Checked, _salesControl, _purchaseControl)
                    flgResults.Rows.Count = rowCount + sResults.GetUpperBound(0) + 2
                    For i = 0 To sResults.GetUpperBound(0)
                        rowCount += 1
                        flgResults(rowCount, 1) = sResults(i)
                    Next
                End If
            ' With no heading row, rowCount moves only to 2, which stays blank as a spacer. The
            ' messages then fill rows 3 onward, and the grid is sized to upper bound + 4 rows.
            Case 4
                sResults = oTallyPro.ValidatePostings(opsValidations.CheckedItem.DataValue, String.Empty, _yearNumber, chkCurrentYear.Checked, _salesControl, _purchaseControl)
                rowCount += 1
                flgResults.Rows.Count = rowCount + sResults.GetUpperBound(0) + 2
                For i = 0 To sResults.GetUpperBound(0)
                    rowCount += 1
                    flgResults(rowCount, 1) = sResults(i)
                Next
        End Select
        ' The wrap style covers every row from spacer row 2 down to the last row written.
        ' AutoSizeRows then sets each row height to fit its wrapped text.
        newRange = flgResults.GetCellRange(2, 0, rowCount, 1)
        newRange.Style = newStyle
        flgResults.AutoSizeRows()
        oTallyPro = Nothing
        ' Print becomes usable only after a run has filled the grid.
        btnPrint.Enabled = True
    End Sub

    ''' <summary>
    ''' The Force button is only visible for options 2 and 3 (see opsValidations_ValueChanged). It
    ''' rebuilds the grid from scratch with the same row layout as btnValidate_Click.
    ''' </summary>
    Private Sub btnForce_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnForce.Click

        Dim newRange As C1.Win.C1FlexGrid.CellRange
        Dim i As Integer
        Dim sResults() As String

        ' Asks for confirmation first, with Yes as the default button; answering No leaves the
        ' grid and data as they were.
        If cslMsg("Continue with force balances?", MessageBoxButtons.YesNo, MessageBoxIcon.Information, String.Empty, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If
        ' Builds the same two title rows as btnValidate_Click, but without the wrap style, the
        ' Redraw toggling or the DoEvents repaint, and rows are not auto-sized afterwards.
        With flgResults
            .Cols.Count = 2
            .Cols(0).Width = 50
            .Cols(1).Width = 600
            .ExtendLastCol = True
            .Rows.Count = 2
            .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Free
            newRange = .GetCellRange(0, 0, 0, 1)
            newRange.Data = ThisApp.Name & " " & Header
            .Rows(0).AllowMerging = True
            newRange = .GetCellRange(1, 0, 1, 1)
            newRange.Data = opsValidations.CheckedItem.DisplayText
            .Rows(1).AllowMerging = True
            .ScrollBars = ScrollBars.Both
            .Enabled = True
        End With

        Dim rowCount As Integer = 1
        Dim oTallyPro As New Accounting
        ' Force is hidden for other options, so this handler only runs for options 2 and 3. Option
        ' 2 writes "Ledger" headings and option 3 writes "Period Values" headings, and both use
        ' the same ledger codes as validation. ForcePostings, unlike ValidatePostings, takes no
        ' sales or purchase control values.
        Select Case opsValidations.CheckedIndex
            Case 2
                If chkNominal.Checked Then
                    rowCount += 2
                    flgResults.Rows.Count = rowCount + 1
                    newRange = flgResults.GetCellRange(rowCount, 0, rowCount, 1)
                    newRange.Data = "Forcing Nominal Ledger ..."
                    flgResults.Rows(rowCount).AllowMerging = True
                    sResults = oTallyPro.ForcePostings(opsValidations.CheckedItem.DataValue, "N", _yearNumber, chkCurrentYear.Checked)
                    flgResults.Rows.Count = rowCount + sResults.GetUpperBound(0) + 2
                    For i = 0 To sResults.GetUpperBound(0)
                        rowCount += 1
                        flgResults(rowCount, 1) = sResults(i)
                    Next
                End If
                If chkSales.Checked Then
                    rowCount += 2
                    flgResults.Rows.Count = rowCount + 1
                    newRange = flgResults.GetCellRange(rowCount, 0, rowCount, 1)
                    newRange.Data = "Forcing Sales Ledger ..."
                    flgResults.Rows(rowCount).AllowMerging = True
                    sResults = oTallyPro.ForcePostings(opsValidations.CheckedItem.DataValue, "S", _yearNumber, chkCurrentYear.Checked)
                    flgResults.Rows.Count = rowCount + sResults.GetUpperBound(0) + 2
                    For i = 0 To sResults.GetUpperBound(0)
                        rowCount += 1
                        flgResults(rowCount, 1) = sResults(i)
                    Next
                End If
                If chkPurchase.Checked Then
                    rowCount += 2
                    flgResults.Rows.Count = rowCount + 1
                    newRange = flgResults.GetCellRange(rowCount, 0, rowCount, 1)
                    newRange.Data = "Forcing Purchase Ledger ..."
                    flgResults.Rows(rowCount).AllowMerging = True
                    sResults = oTallyPro.ForcePostings(opsValidations.CheckedItem.DataValue, "P", _yearNumber, chkCurrentYear.Checked)
                    flgResults.Rows.Count = rowCount + sResults.GetUpperBound(0) + 2
                    For i = 0 To sResults.GetUpperBound(0)
                        rowCount += 1
                        flgResults(rowCount, 1) = sResults(i)
                    Next
                End If
                If chkCash.Checked Then
                    rowCount += 2
                    flgResults.Rows.Count = rowCount + 1
                    newRange = flgResults.GetCellRange(rowCount, 0, rowCount, 1)
                    newRange.Data = "Forcing Cash Ledger ..."
                    flgResults.Rows(rowCount).AllowMerging = True
                    sResults = oTallyPro.ForcePostings(opsValidations.CheckedItem.DataValue, "B", _yearNumber, chkCurrentYear.Checked)
                    flgResults.Rows.Count = rowCount + sResults.GetUpperBound(0) + 2
                    For i = 0 To sResults.GetUpperBound(0)
                        rowCount += 1
                        flgResults(rowCount, 1) = sResults(i)
                    Next
                End If
                If chkCost.Checked Then
                    rowCount += 2
                    flgResults.Rows.Count = rowCount + 1
                    newRange = flgResults.GetCellRange(rowCount, 0, rowCount, 1)
                    newRange.Data = "Forcing Cost Ledger ..."
                    flgResults.Rows(rowCount).AllowMerging = True
                    sResults = oTallyPro.ForcePostings(opsValidations.CheckedItem.DataValue, "C", _yearNumber, chkCurrentYear.Checked)
                    flgResults.Rows.Count = rowCount + sResults.GetUpperBound(0) + 2
                    For i = 0 To sResults.GetUpperBound(0)
                        rowCount += 1
                        flgResults(rowCount, 1) = sResults(i)
                    Next
                End If
            ' Option 3 covers the nominal, sales, purchase and cash ledgers only, so a ticked
            ' chkCost has no effect here.
            Case 3
                If chkNominal.Checked Then
                    rowCount += 2
                    flgResults.Rows.Count = rowCount + 1
                    newRange = flgResults.GetCellRange(rowCount, 0, rowCount, 1)
                    newRange.Data = "Forcing Nominal Period Values ..."
                    flgResults.Rows(rowCount).AllowMerging = True
                    sResults = oTallyPro.ForcePostings(opsValidations.CheckedItem.DataValue, "N", _yearNumber, chkCurrentYear.Checked)
                    flgResults.Rows.Count = rowCount + sResults.GetUpperBound(0) + 2
                    For i = 0 To sResults.GetUpperBound(0)
                        rowCount += 1
                        flgResults(rowCount, 1) = sResults(i)
                    Next
                End If
                If chkSales.Checked Then
                    rowCount += 2
                    flgResults.Rows.Count = rowCount + 1
                    newRange = flgResults.GetCellRange(rowCount, 0, rowCount, 1)
                    newRange.Data = "Forcing Sales Period Values ..."
                    flgResults.Rows(rowCount).AllowMerging = True
                    sResults = oTallyPro.ForcePostings(opsValidations.CheckedItem.DataValue, "S", _yearNumber, chkCurrentYear.Checked)
                    flgResults.Rows.Count = rowCount + sResults.GetUpperBound(0) + 2
                    For i = 0 To sResults.GetUpperBound(0)
                        rowCount += 1
                        flgResults(rowCount, 1) = sResults(i)
                    Next
                End If
                If chkPurchase.Checked Then
                    rowCount += 2
                    flgResults.Rows.Count = rowCount + 1
                    newRange = flgResults.GetCellRange(rowCount, 0, rowCount, 1)
                    newRange.Data = "Forcing Purchase Period Values ..."
                    flgResults.Rows(rowCount).AllowMerging = True
                    sResults = oTallyPro.ForcePostings(opsValidations.CheckedItem.DataValue, "P", _yearNumber, chkCurrentYear.Checked)
                    flgResults.Rows.Count = rowCount + sResults.GetUpperBound(0) + 2
                    For i = 0 To sResults.GetUpperBound(0)
                        rowCount += 1
                        flgResults(rowCount, 1) = sResults(i)
                    Next
                End If
                If chkCash.Checked Then
                    rowCount += 2
                    flgResults.Rows.Count = rowCount + 1
                    newRange = flgResults.GetCellRange(rowCount, 0, rowCount, 1)
                    newRange.Data = "Forcing Cash Period Values ..."
                    flgResults.Rows(rowCount).AllowMerging = True
                    sResults = oTallyPro.ForcePostings(opsValidations.CheckedItem.DataValue, "B", _yearNumber, chkCurrentYear.Checked)
                    flgResults.Rows.Count = rowCount + sResults.GetUpperBound(0) + 2
                    For i = 0 To sResults.GetUpperBound(0)
                        rowCount += 1
                        flgResults(rowCount, 1) = sResults(i)
                    Next
                End If

        End Select
        ' Print is enabled even when no ledger was ticked and the grid holds only the title rows.
        oTallyPro = Nothing
        btnPrint.Enabled = True
    End Sub

    Private Sub btnClose_Click(sender As Object, e As System.EventArgs) Handles btnClose.Click
        ' Setting DialogResult before Close lets a caller that opened the form with ShowDialog
        ' read Cancel.
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnPrint_Click(sender As Object, e As System.EventArgs) Handles btnPrint.Click

        ' Prints the grid scaled to fit the page through a preview dialog. The selected option's
        ' display text is the page header, and the footer is empty.
        flgResults.PrintGrid("Validation", C1.Win.C1FlexGrid.PrintGridFlags.FitToPage Or C1.Win.C1FlexGrid.PrintGridFlags.ShowPreviewDialog, opsValidations.CheckedItem.DisplayText, String.Empty)


    End Sub

    ''' <summary>
    ''' Shows the ledger checkboxes only for options 1 to 3, hides the current-year box for options
    ''' 2 and 4, and shows Force only for options 2 and 3. Any other index leaves visibility as it
    ''' was.
    ''' </summary>
    Private Sub opsValidations_ValueChanged(sender As Object, e As EventArgs) Handles opsValidations.ValueChanged

        Select Case opsValidations.CheckedIndex
            Case 0, 4
                chkAll.Visible = False
                chkNominal.Visible = False
                chkSales.Visible = False
                chkPurchase.Visible = False
                chkCash.Visible = False
                chkCost.Visible = False
                ' Hidden checkboxes keep their state, and both click handlers pass
                ' chkCurrentYear.Checked to Accounting whatever option is chosen.
                chkCurrentYear.Visible = IIf(opsValidations.CheckedIndex = 4, False, True)
                btnForce.Visible = False
            Case 1, 2, 3
                chkAll.Visible = True
                chkNominal.Visible = True
                chkSales.Visible = True
                chkPurchase.Visible = True
                chkCash.Visible = True
                chkCost.Visible = True
                chkCurrentYear.Visible = IIf(opsValidations.CheckedIndex = 2, False, True)
                ' The full postings test has nothing to force, so Force is offered for options 2 and 3 only.
                btnForce.Visible = IIf(opsValidations.CheckedIndex = 1, False, True)
        End Select

    End Sub

    ''' <summary>
    ''' Ticking or clearing chkAll copies its state to each ledger box. The cost box is forced clear
    ''' when linking is off, matching its disabled state from Load. Changing a single ledger box
    ''' does not update chkAll.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkAll.CheckedChanged
        chkNominal.Checked = chkAll.Checked
        chkSales.Checked = chkAll.Checked
        chkPurchase.Checked = chkAll.Checked
        chkCash.Checked = chkAll.Checked
        chkCost.Checked = IIf(_linkCostLedger, chkAll.Checked, False)
    End Sub
    ''' <summary>
    ''' Passed unchanged to every ValidatePostings and ForcePostings call.
    ''' </summary>
    Private _yearNumber As Integer
    ''' <summary>
    ''' The sales and purchase control values are passed only to ValidatePostings.
    ''' </summary>
    Private _salesControl As String
    Private _purchaseControl As String
    ''' <summary>
    ''' Decides whether the cost ledger box is enabled and whether chkAll may tick it.
    ''' </summary>
    Private _linkCostLedger As Boolean


End Class
End Namespace
