' Event handlers for the postings grid check each edit, copy accepted values into the form's _l
' fields, and pick the drop-down list behind the Code column from the row's ledger letter (N, S, P
' or B). Checking happens in two stages. BeforeExitEditMode rejects blank text or text missing
' from the matching drop-down, and BeforeCellUpdate rejects dates outside the allowed period and
' Gross/VAT pairs the current _source forbids. AfterCellUpdate then stores the value and calls
' CalcRow and CalcTotals. The Code column's ValueList and Tag are shared state, with the Tag
' recording which ledger letter the bound list belongs to. The drag handlers let selected rows be
' dropped at a new position.
Imports Tools.General

Namespace WinForms
Partial Public Class SimplePostings
    Inherits briteZo.briteZoForms.talvilixPopup


    ''' <summary>
    ''' Runs once a value is committed and reads the row and column from ActiveCell, not from
    ''' e.Cell. Text columns are copied into the _l field of the same name. Date, CashCode, Line,
    ''' Gross and VAT recalculate the row, and Gross and VAT also refresh the totals.
    ''' </summary>
    Private Sub grdPostings_AfterCellUpdate(sender As Object, e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles grdPostings.AfterCellUpdate
        If grdPostings.ActiveCell IsNot Nothing Then
            Dim LRow As Integer = grdPostings.ActiveCell.Row.Index
            Select Case grdPostings.ActiveCell.Column.Key
                Case "Date"
                    ' A null Date leaves _lDate at its earlier value and skips the recalculation.
                    If Not IsDBNull(grdPostings.Rows(LRow).Cells("Date").Value) Then
                        _lDate = grdPostings.Rows(LRow).Cells("Date").Value
                        CalcRow(LRow)
                    End If
                Case "CashCode"
                    _lCashCode = CNullS(grdPostings.Rows(LRow).Cells("CashCode").Value)
                    CalcRow(LRow)
                Case "Line"
                    CalcRow(LRow)
                Case "Ledger"
                    _lLedger = CNullS(grdPostings.Rows(LRow).Cells("Ledger").Value)
                Case "Code"
                    _lCode = General.CNullS(grdPostings.Rows(LRow).Cells("Code").Value)
                    ' Only for sources NJ, RJ and SJ. _CodeErr holds codes already reported, so
                    ' each failing code is warned about once while it stays in the list. The
                    ' warning does not clear the cell.
                    If (_source = "NJ" Or _source = "RJ" Or _source = "SJ") And _lCode <> "" And Not _CodeErr.Contains(_lCode) Then
                        If Not IsValidCodeForJournals(_lCode) Then
                            briteZo.briteZoGeneral.talvilixMsg("Code: " + _lCode + " selected is a control account for sub-ledger.Entry should be made using Integrated Journal", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, "", MessageBoxDefaultButton.Button1)
                            _CodeErr.Add(_lCode)
                        End If
                    End If
                ' Title and Net need no handling here, because BeforeEnterEditMode never lets them
                ' be edited by typing.
                Case "Title"
                Case "Reference"
                    _lReference = CNullS(grdPostings.Rows(LRow).Cells("Reference").Value)
                Case "Memo"
                    _lMemo = CNullS(grdPostings.Rows(LRow).Cells("Memo").Value)
                Case "Gross"
                    CalcRow(LRow)
                    CalcTotals()
                Case "VAT"
                    CalcRow(LRow)
                    CalcTotals()
                Case "Net"
                Case "NominalCode"
                    _lNominalCode = CNullS(grdPostings.Rows(LRow).Cells("NominalCode").Value)
                Case "CostCode"
                    _lCostCode = CNullS(grdPostings.Rows(LRow).Cells("CostCode").Value)

            End Select

        End If
    End Sub

    ''' <summary>
    ''' Runs before a value is committed, and setting e.Cancel keeps the old value. A new row is
    ''' added before any checks run, so editing the last row appends one even if the edit is then
    ''' cancelled.
    ''' </summary>
    Private Sub grdPostings_BeforeCellUpdate(sender As Object, e As Infragistics.Win.UltraWinGrid.BeforeCellUpdateEventArgs) Handles grdPostings.BeforeCellUpdate
        If grdPostings.ActiveCell IsNot Nothing Then
            If Not grdPostings.ActiveCell.Row.HasNextSibling Then
                Me.AddNewRow()
            End If
        End If

        Dim nDate As Date

        ' The checks below use e.Cell, the cell being updated, rather than ActiveCell.
        Select Case e.Cell.Column.Key
            Case "Date"
                If IsDate(e.NewValue) Then
                    nDate = e.NewValue
                    ' If _period is below _periodNumber, only dates after _periodEnd are refused.
                    ' If it is above, the date must fall between _periodStart and _periodEnd
                    ' inclusive. If they are equal, dates after _periodEnd are refused and any
                    ' earlier date passes. For example, in the middle case a date one day before
                    ' _periodStart is cancelled, and the same date passes when the two numbers are
                    ' equal.
                    If _period < _periodNumber Then
                        If nDate > _periodEnd Then
                            briteZo.briteZoGeneral.ShowError("Postings Only Allowed To Past Period")
                            e.Cancel = True
                        End If
                    ElseIf _period > _periodNumber Then
                        If nDate < _periodStart Or nDate > _periodEnd Then
                            briteZo.briteZoGeneral.ShowError("Postings Only Allowed To Future Period")
                            e.Cancel = True
                        End If
                    Else
                        If nDate > _periodEnd Then
                            briteZo.briteZoGeneral.ShowError("Postings Not Allowed To Future Period")
                            e.Cancel = True
                        End If
                    End If
                Else
                    ' Text that is not a date is refused with no message.
                    e.Cancel = True
                End If

            Case "Gross"
                Select Case _source
                    Case "SI", "PI", "BR", "BP"
                        ' For these sources a Gross of zero is refused.
                        If e.NewValue = 0 Then
                            e.Cancel = True
                        End If
                    Case "IJ", "NJ", "RJ", "SJ"
                        ' For journal sources a row may carry a non-zero Gross or a non-zero VAT,
                        ' but not both. Typing 100 into Gross while VAT holds 20 is cancelled,
                        ' while typing 0 passes.
                        If CNullDec(e.NewValue) <> 0 And CNullDec(e.Cell.Row.Cells("VAT").Value) <> 0 Then
                            e.Cancel = True
                        End If

                End Select

            Case "VAT"
                Select Case _source
                    Case "IJ", "NJ", "RJ", "SJ"
                        If CNullDec(e.NewValue) <> 0 And CNullDec(e.Cell.Row.Cells("Gross").Value) <> 0 Then
                            e.Cancel = True
                        End If

                End Select


        End Select

    End Sub

    ''' <summary>
    ''' Cancelling here stops the cell from entering edit mode. For Code, the drop-down is rebound
    ''' to the list for the row's ledger letter. This is skipped when the Ledger column is hidden,
    ''' or when the Tag already names that letter.
    ''' </summary>
    Private Sub grdPostings_BeforeEnterEditMode(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles grdPostings.BeforeEnterEditMode
        If grdPostings.ActiveCell IsNot Nothing Then
            Select Case grdPostings.ActiveCell.Column.Key
                Case "Code"
                    If grdPostings.ActiveCell.Row.Cells("Ledger").Hidden Then
                        Exit Sub
                    End If
                    If CNullS(grdPostings.DisplayLayout.Bands(0).Columns("Code").Tag) = grdPostings.ActiveCell.Row.Cells("Ledger").Text Then
                        Exit Sub
                    End If
                    Dim gcb As briteZo.talvilixUserControls.talvilixGridComboBox = Nothing
                    Select Case grdPostings.ActiveCell.Row.Cells("Ledger").Text

                        Case "N"
                            gcb = gcbNominal
                        Case "S"
                            gcb = gcbSales
                        Case "P"
                            gcb = gcbPurchase
                        Case "B"
                            gcb = gcbBank
                    End Select
                    ' An unrecognised or blank ledger letter leaves the current list and Tag in
                    ' place.
                    If Not IsNothing(gcb) Then
                        With grdPostings
                            .DisplayLayout.Bands(0).Columns("Code").ValueList = gcb
                            .DisplayLayout.Bands(0).Columns("Code").Tag = grdPostings.ActiveCell.Row.Cells("Ledger").Text
                            .Refresh()
                        End With
                    End If
                Case "Title", "Net"
                    e.Cancel = True
            End Select
        End If
    End Sub

    ''' <summary>
    ''' ColText is the cell's displayed text. Cancelling keeps the user in the cell until the text
    ''' passes the check for its column.
    ''' </summary>
    Private Sub grdPostings_BeforeExitEditMode(sender As Object, e As Infragistics.Win.UltraWinGrid.BeforeExitEditModeEventArgs) Handles grdPostings.BeforeExitEditMode
        If grdPostings.ActiveCell IsNot Nothing Then
            Dim ColText As String = grdPostings.ActiveCell.Text
            Select Case grdPostings.ActiveCell.Column.Key
                Case "Date"
                    If ColText = "" Then
                        e.Cancel = True
                    End If
                Case "CashCode"
                    ' The cash code must be found in the gcbBank list.
                    If ColText = "" OrElse Not DropDownContains(Me.gcbBank, ColText, 0) Then
                        e.Cancel = True
                    End If

                Case "Line"
                    ' Line text must pass TestI.
                    If ColText = "" OrElse Not TestI(ColText) Then
                        e.Cancel = True
                    End If

                Case "Ledger"
                    If ColText = "" Then
                        e.Cancel = True
                    Else
                        ' An accepted ledger letter rebinds the Code list at once and sets the
                        ' Tag. The following Code edit then offers the matching codes, and
                        ' BeforeEnterEditMode does not rebind again.
                        If Not DropDownContains(gcbLedgers, ColText, 0) Then
                            e.Cancel = True
                        Else
                            Dim gcb As briteZo.talvilixUserControls.talvilixGridComboBox = Nothing
                            Select Case ColText
                                Case "N"
                                    gcb = gcbNominal
                                Case "S"
                                    gcb = gcbSales
                                Case "P"
                                    gcb = gcbPurchase
                                Case "B"
                                    gcb = gcbBank
                            End Select
                            If Not IsNothing(gcb) Then
                                With grdPostings
                                    .DisplayLayout.Bands(0).Columns("Code").ValueList = gcb
                                    .DisplayLayout.Bands(0).Columns("Code").Tag = ColText
                                    .Refresh()
                                End With
                            End If
                        End If
                    End If

                Case "Code"
                    ' The code must exist in whichever list is currently bound, and the cast takes
                    ' that ValueList to be one of the talvilixGridComboBox lists set above. If the
                    ' list has a selected row, its Title is copied into the row's Title cell.
                    If ColText <> "" AndAlso DropDownContains(DirectCast(grdPostings.DisplayLayout.Bands(0).Columns("Code").ValueList, briteZo.talvilixUserControls.talvilixGridComboBox), ColText, 0) Then
                        Dim gc As briteZo.talvilixUserControls.talvilixGridComboBox = CType(grdPostings.DisplayLayout.Bands(0).Columns("Code").ValueList, briteZo.talvilixUserControls.talvilixGridComboBox)
                        If Not IsNothing(gc.SelectedRow) Then
                            grdPostings.ActiveCell.Row.Cells("Title").Value = gc.SelectedRow.Cells("Title").Value
                        End If
                    Else
                        e.Cancel = True
                    End If
                Case "Gross"
                    ' Gross, VAT and Net may be left blank for every source except SI, PI, BR and
                    ' BP.
                    If ColText = "" Then
                        If _source = "SI" Or _source = "PI" Or _source = "BR" Or _source = "BP" Then
                            e.Cancel = True
                        End If
                    End If

                Case "VAT"
                    If ColText = "" Then
                        If _source = "SI" Or _source = "PI" Or _source = "BR" Or _source = "BP" Then
                            e.Cancel = True
                        End If
                    End If

                Case "Net"
                    If ColText = "" Then
                        If _source = "SI" Or _source = "PI" Or _source = "BR" Or _source = "BP" Then
                            e.Cancel = True
                        End If
                    End If

                Case "NominalCode"
                    ' A blank value sets Cancel but the checks go on. Text containing "|" skips
                    ' the lookup whatever else happened.
                    If ColText = "" Then
                        e.Cancel = True
                    End If
                    If ColText.Contains("|") Then
                        Exit Select
                        'move on anyway this will be checked when posting is required
                    End If
                    If Not DropDownContains(gcbNominal, ColText, 0) Then
                        e.Cancel = True
                    End If
                Case "CostCode"
                    ' The parentheses group the OrElse, and the source tests are joined with And.
                    ' For PI and SI any cost code passes, including a blank one. Every other
                    ' source needs a code found in gcbCost.
                    If (ColText = "" OrElse Not DropDownContains(gcbCost, ColText, 0)) And _
                        _source <> "PI" And _source <> "SI" Then
                        e.Cancel = True
                    End If

            End Select
        End If
    End Sub

    ''' <summary>
    ''' Runs only while the Ledger column is visible, and only when the row's ledger is blank or
    ''' differs from _lLedger. Unlike the edit-mode handlers it does not set the Tag, so
    ''' BeforeEnterEditMode may rebind once more. _lLedger is updated even when no list matches the
    ''' letter.
    ''' </summary>
    Private Sub grdPostings_BeforeRowActivate(sender As Object, e As Infragistics.Win.UltraWinGrid.RowEventArgs) Handles grdPostings.BeforeRowActivate

        If Not grdPostings.DisplayLayout.Bands(0).Columns("Ledger").Hidden Then
            Dim aLedger As String = CNullS(e.Row.Cells("Ledger").Value)
            If aLedger = "" Or aLedger <> _lLedger Then
                Dim gcb As briteZo.talvilixUserControls.talvilixGridComboBox = Nothing
                Select Case aLedger
                    Case "N"
                        gcb = gcbNominal
                    Case "S"
                        gcb = gcbSales
                    Case "P"
                        gcb = gcbPurchase
                    Case "B"
                        gcb = gcbBank
                End Select
                If Not IsNothing(gcb) Then
                    With grdPostings
                        .DisplayLayout.Bands(0).Columns("Code").ValueList = gcb
                        .Refresh()
                    End With
                End If
                _lLedger = aLedger
            End If
        End If
    End Sub

    Private Sub grdPostings_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles grdPostings.DragDrop
        ' The drop point arrives in screen coordinates and is converted to grid coordinates. It is
        ' then hit-tested for the row beneath it, and a drop outside any row does nothing.
        Dim row As Infragistics.Win.UltraWinGrid.UltraGridRow = TryCast(Me.grdPostings.DisplayLayout.UIElement.ElementFromPoint(Me.grdPostings.PointToClient(New Point(e.X, e.Y))).GetContext(GetType(Infragistics.Win.UltraWinGrid.UltraGridRow), True), Infragistics.Win.UltraWinGrid.UltraGridRow)

        If Not row Is Nothing Then
            Dim index As Integer = row.Index
            Dim selectedRows As Infragistics.Win.UltraWinGrid.SelectedRowsCollection = TryCast(e.Data.GetData(GetType(Infragistics.Win.UltraWinGrid.SelectedRowsCollection)), Infragistics.Win.UltraWinGrid.SelectedRowsCollection)
            If selectedRows IsNot Nothing Then
                ' Each selected row is moved to the target index in turn, in the order the
                ' selection collection yields them.
                For Each selectedRow As Infragistics.Win.UltraWinGrid.UltraGridRow In selectedRows
                    Me.grdPostings.Rows.Move(selectedRow, index)
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' A move is always allowed. Within 20 pixels of the top or bottom edge, each DragOver event
    ''' scrolls the grid by one line, so rows can be dragged past the visible area.
    ''' </summary>
    Private Sub grdPostings_DragOver(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles grdPostings.DragOver
        e.Effect = DragDropEffects.Move
        Dim grid As Infragistics.Win.UltraWinGrid.UltraGrid = TryCast(sender, Infragistics.Win.UltraWinGrid.UltraGrid)
        Dim pt As Point = grid.PointToClient(New Point(e.X, e.Y))

        If pt.Y < 20 Then
            grdPostings.ActiveRowScrollRegion.Scroll(Infragistics.Win.UltraWinGrid.RowScrollAction.LineUp)
        ElseIf pt.Y > grid.Height - 20 Then
            grdPostings.ActiveRowScrollRegion.Scroll(Infragistics.Win.UltraWinGrid.RowScrollAction.LineDown)
        End If
    End Sub

End Class
End Namespace
