' Validates, edits, saves and deletes the posting rows in the grid, and runs the options menu of
' the postings form. The option and row-update handlers open modal dialogs and read their results
' before disposing them. They then act on grdPostings and its bound DataTable, using CalcRow and
' CalcTotals to refresh figures. ValidateRow checks one row at a time against the form's drop-down
' code lists and the control-account fields. Behaviour branches throughout on the _source code,
' which SetForm maps to headers: SI/PI are invoices, BR/BP are bank receipts/payments, and
' IJ/NJ/RJ/SJ are journals.
Imports Tools.DatabaseUtilities.ADOSQL
Imports Tools.General
Imports TallyProCommon.Models
Imports TallyProCommon.DataStructures
Imports fenmeVex
Imports briteZo.briteZoGeneral
Imports briteZo.briteZoForms
Imports Infragistics.Win.UltraWinGrid

Namespace WinForms
Partial Public Class SimplePostings
    Inherits talvilixPopup

    Private Sub btnOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOptions.Click

        Dim RetVal As String = ""

        Dim Options As New PostingOptions
        ' Any result other than Cancel counts as a choice, and the chosen option is read before
        ' the dialog is disposed. On Cancel the dialog is disposed and nothing else runs.
        If Options.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            RetVal = Options.opsOptions.Value.ToString
            Options.Dispose()
            Options = Nothing
        Else
            Options.Dispose()
            Exit Sub
        End If

        ' RetVal stays "" only if the dialog was cancelled, and that path has already exited, so
        ' one of these cases normally runs.
        Select Case RetVal
            Case "Save"
                DoSave()
            Case "Excel"
                ' Cancelling the file dialog aborts the export. Export failures are reported
                ' through ShowSystemError instead of propagating.
                If fleSaveExport.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
                Try
                    expExcelExport.Export(grdPostings, fleSaveExport.FileName)
                Catch Ex As System.Exception
                    ShowSystemError()
                End Try
            Case "Print"
                ugpDialog.ShowDialog()
            Case "Ungroup"
                DoUnGroup()
        End Select


    End Sub
    Private Sub btnDeleteRow_Click(sender As System.Object, e As System.EventArgs) Handles btnDeleteRow.Click
        If grdPostings.Selected.Rows.Count > 0 Then
            ' AcceptChanges commits the deletions, so the removed rows leave the DataTable instead
            ' of lingering in the Deleted state, and the totals are then recalculated from what
            ' remains.
            grdPostings.DeleteSelectedRows(True)
            CType(grdPostings.DataSource, DataTable).AcceptChanges()
            CalcTotals()
            ' For bank receipts and payments, any edit returns the post button to "Group",
            ' matching the caption SetForm gives these sources.
            If _source = "BP" Or _source = "BR" Then btnPost.Text = "Group"
        End If
    End Sub
    Private Sub btnUpdateRow_Click(sender As System.Object, e As System.EventArgs) Handles btnUpdateRow.Click
        If grdPostings.Selected.Rows.Count <= 0 Then Exit Sub
        Dim ctr, Type, TaxRate, iRow As Integer
        Dim DefaultCode As Integer = -1
        Dim VatAmount As Decimal = 0
        Dim Copy As Boolean
        Dim Update As New RowUpdate

        ' The VAT list uses column 2 of each tax-rate row as its value and "column 1 (rate%)" as
        ' its text. The last row whose column 0 equals 1 becomes the default selection. The 0–9
        ' row and line lists and the tab hiding are also set up only when _taxRates exists.
        If Not IsNothing(_taxRates) Then
            For ctr = 0 To _taxRates.Rows.Count - 1
                Update.ddlVAT.Items.Add(New Infragistics.Win.ValueListItem(_taxRates.Rows(ctr).Item(2), _taxRates.Rows(ctr).Item(1) & " (" & _taxRates.Rows(ctr).Item(2).ToString & "%)"))
                If Val(_taxRates.Rows(ctr).Item(0)) = 1 Then DefaultCode = ctr
            Next ctr
            If DefaultCode >= 0 Then Update.ddlVAT.SelectedIndex = DefaultCode


            For ctr = 0 To 9
                Update.ddlRows.Items.Add(ctr)
                Update.ddlLines.Items.Add(ctr)
            Next ctr

            Update.ddlRows.SelectedIndex = 0
            Update.ddlLines.SelectedIndex = 0


            ' Tabs 1 and 2 (insert rows, set line) apply only to bank sources, so other sources
            ' see just the VAT tab.
            If _source <> "BR" And _source <> "BP" Then
                Update.tab1.Tabs(1).Visible = False
                Update.tab1.Tabs(2).Visible = False
            End If
        End If
        ' _updateTab remembers the last operation used, so the dialog reopens on the same tab.
        Update.tab1.SelectedTab = Update.tab1.Tabs(_updateTab)


        ' All dialog values are read before Dispose. lblType gives the operation (0, 1 or 2).
        ' lblData is read twice: as a decimal VAT rate for operation 0 and as an integer count or
        ' line number for operations 1 and 2. _updateTab is updated even when the dialog is
        ' cancelled.
        Dim result = Update.ShowDialog
        Type = CNullI(Update.lblType.Text)
        _updateTab = Type
        VatAmount = CNullDec(Update.lblData.Text)
        TaxRate = CNullI(Update.lblData.Text)
        Copy = Update.chkCopyData.Checked
        Update.Dispose()
        Update = Nothing
        If result = Windows.Forms.DialogResult.Cancel Then Exit Sub

        For ctr = 0 To grdPostings.Selected.Rows.Count - 1
            iRow = grdPostings.Selected.Rows(ctr).Index
            Select Case Type
                Case 0
                    ' Extracts VAT from a VAT-inclusive gross. For example, Gross 120 at 20% gives
                    ' 120 / 1.2 = 100.00 net, so VAT = 20.00. The net is rounded to 2 decimals
                    ' before subtracting.
                    grdPostings.Rows(iRow).Cells("VAT").Value = CNullDec(grdPostings.Rows(iRow).Cells("Gross").Value) - (Math.Round(CNullDec(grdPostings.Rows(iRow).Cells("Gross").Value) / (1 + (VatAmount / 100)), 2))
                Case 1
                    _dt = grdPostings.DataSource
                    ' Inserts TaxRate new rows, each at iRow + 1, so every insert lands directly
                    ' under the source row and pushes earlier inserts down. With Copy set, each
                    ' new row repeats the source row's date, cash code, line, ledger, reference
                    ' and memo.
                    For NewRow = 1 To TaxRate
                        Dim dRow As DataRow = _dt.NewRow()
                        If Copy Then
                            dRow.Item("Date") = grdPostings.Rows(iRow).Cells("Date").Value
                            dRow.Item("CashCode") = grdPostings.Rows(iRow).Cells("CashCode").Value
                            dRow.Item("Line") = grdPostings.Rows(iRow).Cells("Line").Value
                            dRow.Item("Ledger") = grdPostings.Rows(iRow).Cells("Ledger").Value
                            dRow.Item("Reference") = grdPostings.Rows(iRow).Cells("Reference").Value
                            dRow.Item("Memo") = grdPostings.Rows(iRow).Cells("Memo").Value
                        End If
                        _dt.Rows.InsertAt(dRow, iRow + 1)
                    Next NewRow
                    CalcRow(iRow)
                    ' Only the first selected row is processed for row insertion. Exiting here
                    ' also skips the CalcRow call at the loop end.
                    Exit Sub

                Case 2
                    grdPostings.Rows(iRow).Cells("Line").Value = TaxRate
            End Select
            CalcRow(iRow)
        Next ctr
    End Sub

    Private Sub DoSave()
        ' Commits pending edits, then drops the table's final row before saving. If the table has
        ' no rows, RemoveAt throws and the save is abandoned with an error.
        CType(grdPostings.DataSource, DataTable).AcceptChanges()
        _dt = grdPostings.DataSource
        Try
            _dt.Rows.RemoveAt(_dt.Rows.Count - 1)
        Catch Ex As System.Exception
            ShowError("Error in presenting posting rows")
            Exit Sub
        End Try

        ' SavePostings reports failure by returning False, which is shown to the user. No
        ' exception is expected here.
        If Not Accounting.SavePostings(_source, _dt) Then ShowError("Error in saving postings")
    End Sub
    Private Sub DoDelete()
        If Not Accounting.DeletePostings(_source) Then ShowError("Error deleting postings")
    End Sub
    ''' <summary>
    ''' Returns True when every cell other than Date and Line renders as an empty string. Date and
    ''' Line are ignored, so a row holding only those two values still counts as blank.
    ''' </summary>
    Private Function IsLastRowBlank(ByVal Row As Integer) As Boolean
        Dim ColCnt As Integer
        For ColCnt = 0 To grdPostings.Rows(Row).Cells.Count - 1
            If grdPostings.Rows(Row).Cells(ColCnt).Column.Key.ToLower <> "date" AndAlso grdPostings.Rows(Row).Cells(ColCnt).Column.Key.ToLower <> "line" AndAlso grdPostings.Rows(Row).Cells(ColCnt).Value.ToString() <> "" Then Return False
        Next ColCnt
        Return True
    End Function

    ''' <summary>
    ''' Appends each problem found in the row to Errs, using 1-based row numbers in the messages.
    ''' IsFatal ends True if any check marks the row fatal. Errors that are not fatal, such as an
    ''' unrecognised sales or purchase code, are recorded but leave IsFatal unchanged.
    ''' </summary>
    Private Sub ValidateRow(ByVal Row As Integer, ByRef Errs As cslErrorCollection, ByRef IsFatal As Boolean)

        Dim Value As String
        Dim SplitRowCnt As Integer
        Dim Net, NetAmount As Decimal
        Dim rowSplit() As String

        IsFatal = False


        If (_source = "BR" Or _source = "BP") AndAlso grdPostings.Rows(Row).Cells("CashCode").Value.ToString = grdPostings.Rows(Row).Cells("Code").Value.ToString Then
            Errs.Add("Row: " & (Row + 1).ToString & " - Cannot post bank / cash to the same account")
            IsFatal = True
        End If

        For iCol = 0 To grdPostings.Rows(Row).Cells.Count - 1
            ' Reference, Memo and hidden columns are never validated. An empty CostCode is always
            ' allowed, and journals may leave VAT or Gross empty because only one side of a
            ' journal line is filled.
            If (grdPostings.Rows(Row).Cells(iCol).Column.Key <> "Reference" And grdPostings.Rows(Row).Cells(iCol).Column.Key <> "Memo") AndAlso Not grdPostings.Rows(Row).Cells(iCol).Column.Hidden Then
                Value = grdPostings.Rows(Row).Cells(iCol).Value.ToString()
                If Value = "" Then
                    If grdPostings.Rows(Row).Cells(iCol).Column.Key <> "CostCode" AndAlso Not ((_source = "NJ" Or _source = "IJ" Or _source = "RJ" Or _source = "SJ") And (grdPostings.Rows(Row).Cells(iCol).Column.Key = "VAT" Or grdPostings.Rows(Row).Cells(iCol).Column.Key = "Gross")) Then
                        Errs.Add("Row: " & (Row + 1).ToString & ", Column: " & grdPostings.Rows(Row).Cells(iCol).Column.Header.Caption & " - No Data")
                        IsFatal = True
                    End If
                Else
                    Select Case grdPostings.Rows(Row).Cells(iCol).Column.Key
                        Case "CashCode"
                            If Not DropDownContains(gcbBank, Value, 0) Then
                                Errs.Add("Row: " & (Row + 1).ToString & ", Column: " & grdPostings.Rows(Row).Cells(iCol).Column.Header.Caption & " - Invalid Code")
                                IsFatal = True
                            End If
                        Case "Ledger"
                            If Not DropDownContains(gcbLedgers, Value, 0) Then
                                Errs.Add("Row: " & (Row + 1).ToString & ", Column: " & grdPostings.Rows(Row).Cells(iCol).Column.Header.Caption & " - Invalid Code")
                                IsFatal = True
                            End If
                        Case "Code"
                            ' The code list is chosen by the row's Ledger value. For S, P and any
                            ' unlisted ledger, an unknown code is reported but not fatal. The OR
                            ' below keeps any earlier fatal result from being cleared.
                            Dim rowFatal As Boolean = True
                            Dim CodeTable As Infragistics.Win.IValueList

                            Select Case grdPostings.Rows(Row).Cells("Ledger").Value.ToString()
                                Case "N"
                                    CodeTable = gcbNominal
                                Case "S"
                                    CodeTable = gcbSales
                                    rowFatal = False
                                Case "P"
                                    CodeTable = gcbPurchase
                                    rowFatal = False
                                Case "B"
                                    CodeTable = gcbBank
                                Case "C"
                                    CodeTable = gcbCost
                                Case Else
                                    CodeTable = grdPostings.DisplayLayout.Bands(0).Columns("Code").ValueList
                                    rowFatal = False
                            End Select

                            If Not DropDownContains(CodeTable, Value, 0) Then
                                Errs.Add("Row: " & (Row + 1).ToString & ", Column: " & grdPostings.Rows(Row).Cells(iCol).Column.Header.Caption & " - Invalid Code")
                                IsFatal = IsFatal Or rowFatal
                            End If

                            ' Nominal, reversing and recurring journals may not post to control
                            ' accounts; integrated journals (IJ) are exempt from this check.
                            If _source = "NJ" Or _source = "RJ" Or _source = "SJ" Then
                                Dim ControlCode As String = CStr(grdPostings.Rows(Row).Cells("Code").Value)
                                If Not IsValidCodeForJournals(ControlCode) Then
                                    Errs.Add("Row: " & (Row + 1).ToString & ", Column: Code - " & ControlCode & " selected is a control account for sub-ledger. Entry should be made using Integrated Journal")
                                    IsFatal = True
                                End If
                            End If
                        Case "NominalCode"
                            ' A value containing "|" is a split analysis: entries are separated by
                            ' "|", and each has exactly three ";" fields with the amount second.
                            ' For example, "a;60;b|c;40;d" sums to 100 and passes only if Net is
                            ' 100. A malformed entry is reported and adds nothing to the sum.
                            If Value.Contains("|") Then
                                Dim AnalSplitAmount As Decimal = 0
                                rowSplit = Value.Split("|")
                                For SplitRowCnt = 0 To rowSplit.GetUpperBound(0)
                                    Dim AnalFields() As String = rowSplit(SplitRowCnt).Split(";")
                                    If AnalFields.GetUpperBound(0) = 2 Then
                                        AnalSplitAmount += CNullDec(AnalFields(1))
                                    Else
                                        Errs.Add("Row: " & (Row + 1).ToString & ", Column: " & grdPostings.Rows(Row).Cells(iCol).Column.Header.Caption & " - Bad Analysis")
                                        IsFatal = True
                                    End If
                                Next SplitRowCnt
                                If AnalSplitAmount <> CNullDec(grdPostings.Rows(Row).Cells("Net").Value) Then
                                    Errs.Add("Row: " & (Row + 1).ToString & ", Column: " & grdPostings.Rows(Row).Cells(iCol).Column.Header.Caption & " - Analysis does not agree with net value")
                                    IsFatal = True
                                End If
                            Else
                                If Not DropDownContains(gcbNominal, Value, 0) Then
                                    Errs.Add("Row: " & (Row + 1).ToString & ", Column: " & grdPostings.Rows(Row).Cells(iCol).Column.Header.Caption & " - Invalid Code")
                                    IsFatal = True
                                End If
                            End If
                        Case "CostCode"
                            If Not DropDownContains(gcbCost, Value, 0) Then
                                Errs.Add("Row: " & (Row + 1).ToString & ", Column: " & grdPostings.Rows(Row).Cells(iCol).Column.Header.Caption & " - Invalid Code")
                                IsFatal = True
                            End If
                    End Select
                End If
            End If
            ' Runs for every column, hidden or not. In journals, Gross is held in Net and VAT in
            ' NetAmount, and the two act as the debit and credit sides checked below.
            If grdPostings.Rows(Row).Cells(iCol).Column.Key = "Gross" Then Net = CNullDec(grdPostings.Rows(Row).Cells(iCol).Value) Else If grdPostings.Rows(Row).Cells(iCol).Column.Key = "VAT" Then NetAmount = CNullDec(grdPostings.Rows(Row).Cells(iCol).Value)
        Next iCol

        ' Exactly one side must be non-zero. Gross 50 with VAT 0 passes; both zero or both 50
        ' fail.
        If _source = "NJ" Or _source = "IJ" Or _source = "RJ" Or _source = "SJ" Then
            If Net = 0 And NetAmount = 0 Then
                Errs.Add("Both debit and credit values are zero")
                IsFatal = True
                Exit Sub
            End If

            If Net <> 0 And NetAmount <> 0 Then
                Errs.Add("Either debit or credit values must be zero")
                IsFatal = True
                Exit Sub
            End If

        End If
    End Sub
    Private Function IsValidCodeForJournals(ByVal code As String) As Boolean

        ' Cost and nominal P&L controls are compared only when they are set. A code matching any
        ' control field or any entry of _bankCodes is rejected.
        If code = _taxControl Or code = _salesControl _
            Or code = _purchaseControl Or (code = _costControl And Not String.IsNullOrEmpty(_costControl)) _
            Or (code = _NominalPLControl And Not String.IsNullOrEmpty(_NominalPLControl)) Then Return False

        For ControlCode As Integer = 0 To _bankCodes.Length - 1
            If code = _bankCodes(ControlCode) Then Return False
        Next

        Return True

    End Function

    ''' <summary>
    ''' Sets the header from _source. When ValueString is not empty, it appends a Gross total for
    ''' invoice and bank sources or a Net total for journals. BR always resets the post button to
    ''' "Group", while BP does so only when no total is supplied.
    ''' </summary>
    Private Sub SetForm(ByVal ValueString As String)
        Select Case _source
            Case "SI"
                Header = "Sales Invoices" & IIf(ValueString = "", "", " - Gross = " & ValueString)
            Case "PI"
                Header = "Purchase Invoices" & IIf(ValueString = "", "", " - Gross = " & ValueString)
            Case "BR"
                Header = "Bank Receipts" & IIf(ValueString = "", "", " - Gross = " & ValueString)
                btnPost.Text = "Group"
            Case "BP"
                Header = "Bank Payments" & IIf(ValueString = "", "", " - Gross = " & ValueString)
                If ValueString = "" Then btnPost.Text = "Group"
            Case "IJ"
                Header = "Integrated Journals" & IIf(ValueString = "", "", " - Net = " & ValueString)
            Case "NJ"
                Header = "Nominal Journals" & IIf(ValueString = "", "", " - Net = " & ValueString)
            Case "RJ"
                Header = "Reversing Journals" & IIf(ValueString = "", "", " - Net = " & ValueString)
            Case "SJ"
                Header = "Recurring (Standard) Journals" & IIf(ValueString = "", "", " - Net = " & ValueString)
        End Select

    End Sub

End Class
End Namespace
