' Handles keyboard shortcuts and dropdown selections on the postings grid, derives row and form
' totals, and switches the grid between a grouped view and an ungrouped view. F3 in a cell copies
' a remembered value from the `_l` fields into the active row, and F5 on the nominal code opens an
' analysis dialog. What CalcRow and CalcTotals compute depends on `_source`. DoGroup and DoUnGroup
' each remove the trailing blank entry row, reset the Net column and add a blank row back, leaving
' btnPost labelled "Post" or "Group" respectively.
Imports System.ComponentModel
Imports briteZo.briteZoForms
Imports briteZo.talvilixUserControls
Imports Infragistics.Win.UltraWinGrid
Imports briteZo

Namespace WinForms
    Partial Public Class SimplePostings
        Inherits talvilixPopup

#Region "Form Events"
        ''' <summary>
        ''' Up and Down move vertically between cells and are consumed. Any other key falls through
        ''' to the per-column F3/F5 handling below.
        ''' </summary>
        Private Sub grdPostings_KeyDown(sender As Object, e As KeyEventArgs) Handles grdPostings.KeyDown
            If e.KeyCode = Keys.Down Then
                grdPostings.PerformAction(UltraGridAction.BelowCell)
                e.Handled = True
            ElseIf e.KeyCode = Keys.Up Then
                grdPostings.PerformAction(UltraGridAction.AboveCell)
                e.Handled = True
            Else
                e.Handled = False
            End If

            ' Runs only when a cell is active and the key was not Up or Down. lRow is the index of
            ' the active cell's row.
            If Not grdPostings.ActiveCell Is Nothing And Not e.Handled Then
                Dim lRow As Integer = grdPostings.ActiveCell.Row.Index
                Select Case grdPostings.ActiveCell.Column.Key
                    Case "Date"
                        ' F3 copies `_lDate` only when it passes IsDate, so a date that is unset
                        ' or invalid is never written into the cell.
                        If e.KeyData = Keys.F3 AndAlso IsDate(_lDate) Then
                            grdPostings.Rows(lRow).Cells("Date").Value = _lDate
                        End If
                    Case "CashCode"
                        If e.KeyData = Keys.F3 Then
                            grdPostings.Rows(lRow).Cells("CashCode").Value = _lCashCode
                        End If
                    Case "Line"

                    Case "Ledger"
                        If e.KeyData = Keys.F3 Then
                            grdPostings.Rows(lRow).Cells("Ledger").Value = _lLedger
                        End If
                    Case "Code"
                        If e.KeyData = Keys.F3 Then
                            grdPostings.Rows(lRow).Cells("Code").Value = _lCode
                        End If
                    Case "Title"
                        'use sales and purchase combos

                    Case "Reference"
                        If e.KeyData = Keys.F3 Then
                            grdPostings.Rows(lRow).Cells("Reference").Value = _lReference
                        End If
                    Case "Memo"
                        If e.KeyData = Keys.F3 Then
                            grdPostings.Rows(lRow).Cells("Memo").Value = _lMemo
                        End If
                    Case "Gross"
                        'not applicable
                    Case "VAT"
                        If e.KeyData = Keys.F3 Then
                            ' Treats Gross as tax-inclusive at `_defTaxRate` percent. For example,
                            ' with Gross 120 and a rate of 20, 120 / 1.2 = 100.00 after rounding
                            ' to 2 places, so VAT = 120 - 100 = 20.
                            grdPostings.Rows(lRow).Cells("VAT").Value = CNullDec(grdPostings.Rows(lRow).Cells("Gross").Value) - Math.Round(CNullDec(grdPostings.Rows(lRow).Cells("Gross").Value) / (1 + (_defTaxRate / 100)), 2)
                        End If
                    Case "Net"
                        'not applicable
                    Case "NominalCode"
                        If e.KeyData = Keys.F3 Then
                            grdPostings.Rows(lRow).Cells("NominalCode").Value = _lNominalCode
                        ElseIf e.KeyData = System.Windows.Forms.Keys.F5 Then
                            Dim res As DialogResult 'handle dialog result to own variable to be able to customize destroying class 
                            Dim NominalCode As String = CNullS(grdPostings.Rows(lRow).Cells("NominalCode").Value)
                            If IsDBNull(grdPostings.Rows(lRow).Cells("Net").Value) Then
                                ShowError("Please make sure the net value is populated")
                                Exit Sub
                            End If
                            Dim fr As New PostingAnalysis("N", grdPostings.Rows(lRow).Cells("Net").Value, NominalCode)
                            res = fr.ShowDialog()
                            ' The chosen codes are read from the dialog's label before Dispose,
                            ' and they are written back to the cell only when the dialog returned
                            ' OK.
                            NominalCode = fr.lblCodes.Text
                            fr.Dispose()
                            If res = System.Windows.Forms.DialogResult.OK Then
                                grdPostings.Rows(lRow).Cells("NominalCode").Value = NominalCode
                            End If
                        End If
                    Case "CostCode"
                        If e.KeyData = System.Windows.Forms.Keys.F3 Then
                            grdPostings.Rows(lRow).Cells("CostCode").Value = _lCostCode
                        End If
                End Select
            End If
        End Sub
        ''' <summary>
        ''' Dragging a selection starts a Move drag that carries the grid's selected rows.
        ''' </summary>
        Private Sub grdPostings_SelectionDrag(sender As Object, e As CancelEventArgs) Handles grdPostings.SelectionDrag
            grdPostings.DoDragDrop(grdPostings.Selected.Rows, DragDropEffects.Move)
        End Sub
        Private Sub gcbSales_AfterCloseUp(sender As Object, e As DropDownEventArgs) Handles gcbSales.AfterCloseUp
            ' A selection with an empty first column is ignored. Column 2 is stored in the Code
            ' cell's Tag and column 1 becomes the Title.
            If Not IsNothing(CType(gcbSales, UltraDropDownBase).SelectedRow) Then
                If CType(gcbSales, UltraDropDownBase).SelectedRow.Cells(0).Value.ToString <> "" Then
                    grdPostings.ActiveRow.Cells("Code").Tag = CType(gcbSales, UltraDropDownBase).SelectedRow.Cells(2).Value 'set the code to be posted to override the display value
                    grdPostings.ActiveRow.Cells("Title").Value = CType(gcbSales, UltraDropDownBase).SelectedRow.Cells(1).Value
                    'source cost code by the FIRST sales ledger code in the same analysis - if nominal can only be actioned with one VAT code on one line.
                    If Not grdPostings.ActiveRow.Cells("CostCode").Column.Hidden Then
                        ' The cost dropdown's filters are replaced by one that matches its third
                        ' column against the selected sales code. This happens only while the
                        ' CostCode column is visible.
                        With gcbCost.DisplayLayout.Bands(0)
                            .ColumnFilters.ClearAllFilters()
                            .ColumnFilters("SalesCode").FilterConditions.Add(New FilterCondition(.Columns(2), FilterComparisionOperator.Match, CType(gcbSales, UltraDropDownBase).SelectedRow.Cells(0).Value.ToString))
                        End With
                    End If
                End If
            End If
        End Sub
        ''' <summary>
        ''' The purchase dropdown fills only Title and requires a non-empty first column.
        ''' </summary>
        Private Sub gcbPurchase_AfterCloseUp(sender As Object, e As DropDownEventArgs) Handles gcbPurchase.AfterCloseUp
            If Not IsNothing(CType(gcbPurchase, UltraDropDownBase).SelectedRow) Then
                If CType(gcbPurchase, UltraDropDownBase).SelectedRow.Cells(0).Value.ToString <> "" Then
                    grdPostings.ActiveRow.Cells("Title").Value = CType(gcbPurchase, UltraDropDownBase).SelectedRow.Cells(1).Value
                End If
            End If
        End Sub
        Private Sub gcbNominal_AfterCloseUp(sender As Object, e As DropDownEventArgs) Handles gcbNominal.AfterCloseUp
            If Not IsNothing(CType(gcbNominal, UltraDropDownBase).SelectedRow) Then
                If CType(gcbNominal, UltraDropDownBase).SelectedRow.Cells(0).Value.ToString <> "" Then
                    ' Title is updated only when the active cell is the column at index 4, so
                    ' picking a nominal elsewhere leaves Title alone.
                    If grdPostings.ActiveCell.Column.Index = 4 Then
                        grdPostings.ActiveRow.Cells("Title").Value = CType(gcbNominal, UltraDropDownBase).SelectedRow.Cells(1).Value
                    End If
                End If
            End If
        End Sub
#End Region

        ''' <summary>
        ''' Compares column `Column` of each row in the first table of the combo's DataSource as a
        ''' string. It returns False when that table cannot be read, when the table is empty, or
        ''' when no row matches.
        ''' </summary>
        Private Function DropDownContains(ucb As talvilixGridComboBox, NewValue As String, Optional Column As Integer = 0) As Boolean
            Dim dt As DataTable
            Try
                dt = ucb.DataSource.Tables(0)
            Catch ex As Exception
                Return False
            End Try
            For i As Integer = 0 To dt.Rows.Count - 1
                If CNullS(dt.Rows(i)(Column)) = NewValue Then Return True
            Next
            Return False
        End Function
        ''' <summary>
        ''' For SI/PI, Net = Gross - VAT (e.g. 120 - 20 = 100). For BR/BP the row is left as is and
        ''' the button is relabelled "Group". Any other source does nothing.
        ''' </summary>
        Private Sub CalcRow(Row As Integer)
            Select Case _source
                Case "SI", "PI"
                    grdPostings.Rows(Row).Cells("Net").Value = CNullDec(grdPostings.Rows(Row).Cells("Gross").Value) - CNullDec(grdPostings.Rows(Row).Cells("VAT").Value)
                Case "BR", "BP"
                    btnPost.Text = "Group"
            End Select
        End Sub
        ''' <summary>
        ''' Sums every row into a single figure and passes it to SetForm formatted to two decimals.
        ''' Sources not listed contribute nothing and give "0.00".
        ''' </summary>
        Private Sub CalcTotals()
            Dim dNet As Decimal = 0 'sum of net for all that should be positive
            For i As Integer = 0 To grdPostings.Rows.Count - 1
                Select Case _source
                    Case "SI", "PI", "BR", "BP"
                        dNet += CNullDec(grdPostings.Rows(i).Cells("Gross").Value)
                    ' Journal sources total net amounts. For example, rows of Gross 120 / VAT 20
                    ' and Gross 50 / VAT 0 give 100 + 50 = "150.00".
                    Case "IJ", "NJ", "RJ", "SJ"
                        dNet += CNullDec(grdPostings.Rows(i).Cells("Gross").Value) - CNullDec(grdPostings.Rows(i).Cells("VAT").Value)
                End Select
            Next
            SetForm(Format(dNet, "0.00"))
        End Sub
        ''' <summary>
        ''' Appends the blank entry row, with Date defaulted to `_periodEnd` and Line set to 0. A
        ''' Line of 0 never joins a group in DoGroup.
        ''' </summary>
        Private Sub AddNewRow()
            _dt = grdPostings.DataSource
            Dim rwNew As DataRow
            rwNew = _dt.NewRow()
            rwNew("Date") = _periodEnd
            rwNew("Line") = 0
            _dt.Rows.Add(rwNew)
        End Sub
        Private Sub Prompt(PromptString As String)
            lblPrompt.Text = PromptString
            ' DoEvents lets the label repaint before the caller continues with longer work.
            Application.DoEvents()
        End Sub
        Private Sub DoGroup()
            Dim bWasAdded As Boolean
            Dim iRow As Integer
            ' Despite its name, dNet holds the previous row's Date. Together with sCash and iLine,
            ' the 1900 sentinel and -1 make sure the first row always starts a new group.
            Dim dNet As Date = DateSerial(1900, 1, 1)
            Dim sCash As String = ""
            Dim iLine As Integer = -1
            Dim dSum As Decimal = 0
            _dt = grdPostings.DataSource
            Try
                ' If the row cannot be removed, for example because the table is empty, the method
                ' exits without sorting or changing anything.
                _dt.Rows.RemoveAt(_dt.Rows.Count - 1) 'remove the incomplete row (blank) before sorting 
            Catch ex As Exception
                Exit Sub
            End Try

            With grdPostings
                .DisplayLayout.Bands(0).SortedColumns.Clear()
                ' Sorts ascending by Date, then CashCode, then Line, so rows belonging to one
                ' group end up adjacent.
                .DisplayLayout.Bands(0).SortedColumns.Add(grdPostings.DisplayLayout.Bands(0).Columns("Date"), False)
                .DisplayLayout.Bands(0).SortedColumns.Add(grdPostings.DisplayLayout.Bands(0).Columns("CashCode"), False)
                .DisplayLayout.Bands(0).SortedColumns.Add(grdPostings.DisplayLayout.Bands(0).Columns("Line"), False)
                For iRow = 0 To .Rows.Count - 1 'turn back to black
                    .Rows(iRow).Cells("Net").Value = 0 'do not want to see incorrect data in points where grouping is one
                    .Rows(iRow).Cells("Net").Appearance.ForeColor = Color.Black
                    ' A row continues the current group only when its Date, CashCode and a
                    ' positive Line all match the previous row. Otherwise the previous row, which
                    ' is the last of its group, receives the group's Gross sum in red. For
                    ' example, rows (1 Mar, C1, 1, 10), (1 Mar, C1, 1, 5), (1 Mar, C1, 0, 7) give
                    ' 15 on the second row and 7 on the third.
                    If CNullD(.Rows(iRow).Cells("Date").Value) = dNet And CNullS(.Rows(iRow).Cells("CashCode").Value) = sCash And CNullI(.Rows(iRow).Cells("Line").Value) > 0 And CNullI(.Rows(iRow).Cells("Line").Value) = iLine Then
                        dSum = dSum + CNullDec(.Rows(iRow).Cells("Gross").Value)
                    Else
                        If iRow > 0 Then .Rows(iRow - 1).Cells("Net").Value = dSum : .Rows(iRow - 1).Cells("Net").Appearance.ForeColor = Color.Red
                        dSum = CNullDec(.Rows(iRow).Cells("Gross").Value)
                        dNet = CNullD(.Rows(iRow).Cells("Date").Value)
                        sCash = CNullS(.Rows(iRow).Cells("CashCode").Value)
                        iLine = CNullI(.Rows(iRow).Cells("Line").Value)
                    End If
                Next
                ' After the loop iRow equals the row count, so this writes the final group's sum
                ' onto the last row.
                If iRow > 0 Then .Rows(iRow - 1).Cells("Net").Value = dSum : .Rows(iRow - 1).Cells("Net").Appearance.ForeColor = Color.Red 'set last one
            End With

            ' Setting a Net cell above makes BeforeCellUpdate add the blank entry row when the
            ' active row is the last one; otherwise it is added here.
            bWasAdded = grdPostings.Rows.Count > iRow
            If Not bWasAdded Then AddNewRow()
            ' The grid now shows grouped totals, so the button moves on to posting.
            btnPost.Text = "Post"
        End Sub
        ''' <summary>
        ''' Reverses DoGroup. It removes the blank row, clears the sort and zeroes Net back to
        ''' black, then adds a fresh blank row and relabels the button "Group".
        ''' </summary>
        Private Sub DoUnGroup()
            Dim iRow As Integer
            _dt = grdPostings.DataSource
            Try
                _dt.Rows.RemoveAt(_dt.Rows.Count - 1) 'remove the incomplete row (blank) before sorting 
            Catch ex As Exception
                Exit Sub
            End Try

            With grdPostings
                .DisplayLayout.Bands(0).SortedColumns.Clear()
                For iRow = 0 To .Rows.Count - 1 'turn back to black
                    .Rows(iRow).Cells("Net").Value = 0 'do not want to see incorrect data in points where grouping is one
                    .Rows(iRow).Cells("Net").Appearance.ForeColor = Color.Black
                Next
                ' Commits the zeroed Net values and the row removal, so the DataTable no longer
                ' reports them as pending changes.
                CType(.DataSource, DataTable).AcceptChanges()
            End With

            AddNewRow()
            btnPost.Text = "Group"
        End Sub
    End Class
End Namespace
