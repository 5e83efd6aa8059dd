' Checks each step of a report wizard and copies its inputs into the shared _ro report options,
' and keeps the wizard's column lists and option controls in step with one another. CheckTabData
' takes a tab index, reads that tab's controls, collects every problem into one message and
' returns whether the tab passed. Columns flow from SetAvailableColumns, which fills the list from
' the chosen view, to SetSelectedColumns, which copies checked items into the reporting or grouped
' list; the Grouping case of CheckTabData then turns those lists into _ro.Columns. Saved options
' in _ro are pushed back into the lists once, guarded by the _Done flags, while IsDesignMode is
' set. The data type and file format handlers show, hide or enable the controls that the later
' tabs read.
Imports System.Data.SqlClient

Imports briteZo.briteZoForms
Imports briteZo.briteZoGeneral
Imports briteZo.cslUserControls
Imports TallyProCommon

Namespace WinForms
Partial Public Class ReportWizard2
    Inherits cslPopup

#Region "Variables"

#End Region

#Region "Methods"

#Region "Navigation"

    ''' <summary>
    ''' Validates one wizard tab (0 Setup to 4 Output) and writes its values into _ro. Messages
    ''' build up in strError so every problem on the tab is shown together, and True is returned
    ''' only when none was found. An index outside 0 to 4 passes with no checks.
    ''' </summary>
    Private Function CheckTabData(TabIndex As Integer) As Boolean
        Dim strError As String = ""

        Select Case TabIndex
            Case 0 'Setup
                If ddlDataViews.Text = "" Then
                    strError &= "No Data Source Selected" & vbCrLf
                Else
                    _ro.DataSource = CType(ddlDataViews.Value, String)
                    ' DataSelection is the last character of the chosen view's value, so a value
                    ' ending in P gives "P"; rblDataType_ValueChanged uses it to limit the allowed
                    ' data types.
                    _ro.DataSelection = _ro.DataSource.Substring(_ro.DataSource.Length - 1, 1)
                End If

            Case 1 'Filters
                Dim i As Integer

                ' Filters is rebuilt from scratch on each check and stays Nothing when no column
                ' carries a Tag.
                _ro.Filters = Nothing
                Dim intIndex As Integer = -1
                Dim blnColumn As Boolean = False
                For i = 0 To ulvAvailableColumns.Items.Count - 1
                    If ulvAvailableColumns.Items(i).CheckState = CheckState.Checked Then blnColumn = True
                    ' A non-Nothing Tag marks a column that has filter items; SetAvailableColumns
                    ' sets it when restoring saved filters.
                    If Not IsNothing(ulvAvailableColumns.Items(i).Tag) Then
                        intIndex += 1
                        If intIndex = 0 Then
                            ReDim _ro.Filters(0)
                        Else
                            ReDim Preserve _ro.Filters(intIndex)
                        End If
                        ' Keys are built as name|type in SetAvailableColumns, so the part after
                        ' the bar becomes the filter type; a key with no bar leaves FilterType
                        ' unset.
                        Dim strKey() As String = ulvAvailableColumns.Items(i).Key.Split("|"c)
                        _ro.Filters(intIndex).FieldName = strKey(0)
                        If strKey.Length > 1 Then _ro.Filters(intIndex).FilterType = strKey(1)
                        _ro.Filters(intIndex).FilterItems = ulvAvailableColumns.Items(i).Tag.ToString
                    End If
                Next
                ' Only reports need a checked column here; for graphs the Grouping tab supplies a
                ' default column.
                If _ro.Source = "R" And Not blnColumn Then
                    strError &= "No Columns Selected" & vbCrLf
                End If

            Case 2 'Grouping
                Dim i As Integer
                ' A graph with nothing grouped reports on the single _BaselineName column as a
                ' summary; names starting with an underscore are never offered in the available
                ' list.
                If _ro.Source = "G" And ulvGroupedColumns.Items.Count = 0 Then
                    ReDim _ro.Columns(0)
                    _ro.Columns(0).FieldName = "_BaselineName"
                    _ro.Columns(0).Header = "Baseline"
                    _ro.Columns(0).Group = 0
                    _ro.IsSummary = True
                Else
                    ' Grouped columns come first with Group numbers 1, 2, ... in list order,
                    ' followed by the reporting columns with Group 0.
                    ReDim _ro.Columns(ulvGroupedColumns.Items.Count + ulvReportingColumns.Items.Count - 1)
                    Dim intIndex As Integer = -1
                    For i = 0 To ulvGroupedColumns.Items.Count - 1
                        intIndex += 1
                        Dim strKey() As String = ulvGroupedColumns.Items(i).Key.Split("|"c)
                        _ro.Columns(intIndex).FieldName = strKey(0)
                        _ro.Columns(intIndex).Header = ulvGroupedColumns.Items(i).Text
                        _ro.Columns(intIndex).Group = intIndex + 1
                    Next
                    For i = 0 To ulvReportingColumns.Items.Count - 1
                        intIndex += 1
                        Dim strKey() As String = ulvReportingColumns.Items(i).Key.Split("|"c)
                        _ro.Columns(intIndex).FieldName = strKey(0)
                        _ro.Columns(intIndex).Header = ulvReportingColumns.Items(i).Text
                        _ro.Columns(intIndex).Group = 0
                    Next
                    ' intIndex still equals the last grouped position only when there are no
                    ' reporting columns; the last grouped column is then set to Group 0 and the
                    ' report becomes a summary. E.g. 2 grouped and 0 reporting gives Groups 1 and
                    ' 0 with IsSummary True.
                    If intIndex = ulvGroupedColumns.Items.Count - 1 Then
                        _ro.Columns(intIndex).Group = 0
                        _ro.IsSummary = True
                    Else
                        _ro.IsSummary = False
                    End If
                End If

            Case 3 'Data
                Dim i As Integer
                Dim strControl As String
                Dim dtTo As Date

                _ro.ValuesType = CType(rblDataType.Value, Byte)
                _ro.DataRows = Nothing
                ' dtTo starts at the From date and is moved forward below by each data output's
                ' period count to find the To date the outputs imply.
                dtTo = CType(dtpFrom.Value, Date)
                If dtpFrom.Value >= dtpTo.Value Then
                    strError &= "The start date must be earlier than the end date" & vbCrLf
                End If
                ' The dates are stored even when the range check above has added an error.
                _ro.StartDate = Convert.ToDateTime(dtpFrom.Value)
                _ro.EndDate = Convert.ToDateTime(dtpTo.Value)
                _ro.EffectiveDate = Convert.ToDateTime(dtpEffective.Value)
                _ro.RestrictPositions = chkPositions.Checked
                _ro.FinalColumn = False
                ' A ValuesType of 0 skips all data row, currency, escalation and output checks and
                ' leaves FinalColumn False.
                If _ro.ValuesType > 0 Then
                    i = -1
                    ' Three data rows come from controls chkDR0 to chkDR2; only rows 1 and 2 have
                    ' a baseline dropdown, so row 0 keeps its checkbox text as name and baseline
                    ' key 0.
                    For intRow = 0 To 2
                        strControl = "chkDR" & intRow.ToString
                        With CType(tlpCosts1.Controls(strControl), cslCheckBox)
                            If .Checked Then
                                Dim strName As String = .Text
                                Dim intBaseline As Integer = 0

                                If intRow > 0 Then
                                    strControl = "ddlBaseline" & intRow.ToString
                                    With CType(tlpCosts2.Controls(strControl), cslDropDownList)
                                        strName = .Text
                                        If strName = "" Then
                                            strError &= "Baseline Not Specified" & vbCrLf
                                        Else
                                            intBaseline = CInt(.SelectedItem.DataValue)
                                        End If
                                    End With
                                End If
                                i += 1
                                If i = 0 Then
                                    ReDim _ro.DataRows(0)
                                Else
                                    ReDim Preserve _ro.DataRows(i)
                                End If
                                ' Key holds the row number, not the array position, so an
                                ' unchecked row leaves a gap in the Key values.
                                _ro.DataRows(i).Key = CType(intRow, Byte)
                                _ro.DataRows(i).Name = strName
                                _ro.DataRows(i).BaselineKey = intBaseline
                            End If
                        End With
                    Next
                    If i = -1 Then strError &= "No Data Rows Selected" & vbCrLf
                    ' Currency and escalation are required only while visible, which
                    ' rblDataType_ValueChanged allows only for CheckedIndex 5; otherwise both are
                    ' stored as 0.
                    If ddlCurrency.Visible Then
                        If ddlCurrency.Text = "" Then
                            strError &= "No Currency Selected" & vbCrLf
                        Else
                            _ro.ReportingCurrency = CInt(ddlCurrency.SelectedItem.DataValue)
                        End If
                    Else
                        _ro.ReportingCurrency = 0
                    End If
                    If ddlEscalationRate.Visible Then
                        If ddlEscalationRate.Text = "" Then
                            strError &= "No Escalation Rate Selected" & vbCrLf
                        Else
                            _ro.EscalationYear = CInt(ddlEscalationRate.SelectedItem.DataValue)
                        End If
                    Else
                        _ro.EscalationYear = 0
                    End If
                    Dim lcl As cslDropDownList
                    Dim ndu As NumericUpDown
                    Dim chk As cslCheckBox
                    Dim strDDL As String
                    Dim strNDU As String
                    Dim strCHK As String
                    _ro.CalcOutputs = Nothing
                    i = -1
                    ' Up to four outputs are read; a slot with a count of 0 is skipped and the
                    ' rest are packed into CalcOutputs in slot order.
                    For intOutput = 1 To 4
                        strDDL = "ddlDataOutput" & intOutput.ToString
                        strNDU = "nipDataOutput" & intOutput.ToString
                        strCHK = "chkTotalColumn" & intOutput.ToString
                        lcl = CType(tlpProduction.Controls(strDDL), cslDropDownList)
                        ndu = CType(tlpProduction.Controls(strNDU), NumericUpDown)
                        chk = CType(tlpProduction.Controls(strCHK), cslCheckBox)
                        If ndu.Value > 0 Then
                            i += 1
                            If i = 0 Then
                                ReDim _ro.CalcOutputs(i)
                            Else
                                ReDim Preserve _ro.CalcOutputs(i)
                            End If
                            _ro.CalcOutputs(i).Type = CType(lcl.SelectedItem.DataValue, Byte)
                            _ro.CalcOutputs(i).Number = CType(ndu.Value, Byte)
                            _ro.CalcOutputs(i).TotalColumn = chk.Checked
                            ' Types 0, 1 and 2 move dtTo by the count in months, quarters or
                            ' years; any other type leaves it unchanged.
                            Select Case lcl.SelectedItem.DataValue()
                                Case 0
                                    dtTo = DateAdd(DateInterval.Month, CDbl(ndu.Value), dtTo)
                                Case 1
                                    dtTo = DateAdd(DateInterval.Quarter, CDbl(ndu.Value), dtTo)
                                Case 2
                                    dtTo = DateAdd(DateInterval.Year, CDbl(ndu.Value), dtTo)
                            End Select
                        End If
                    Next
                    ' Stepping back one day makes the range inclusive: e.g. 3 quarterly outputs
                    ' move From 9 months ahead and then back a day, so the To date must be the day
                    ' before the same day 9 months after From.
                    dtTo = DateAdd(DateInterval.Day, -1, dtTo)
                    If dtTo <> dtpTo.Value Then strError &= "Date Range To Date should be " & Format(dtTo, "D") & " based on From Date and Data Outputs"
                    _ro.FinalColumn = ckhTotalFinalColumn.Checked
                    ' A summary, set on the Grouping tab, needs at least one calculated output
                    ' once values are requested.
                    If _ro.IsSummary And IsNothing(_ro.CalcOutputs) Then strError &= "Values MUST Be Specified For " & CStr(IIf(_ro.Source = "R", "Grouped Reports", "Stacked Graphs"))
                End If

                ' These run for every ValuesType: graph sources get an editable footer, and
                ' summary graphs default to graph type index 2.
                If _ro.Source = "G" Then txtFooter.Enabled = True
                If _ro.Source = "G" And _ro.IsSummary Then ddlGraphTypes.SelectedIndex = 2

            Case 4 'Output
                _ro.MergeCells = chkMergeCells.Checked
                _ro.Rotate = chkRotate.Checked
                ' The graph type is read only while its dropdown is enabled; otherwise 0 is
                ' stored.
                If ddlGraphTypes.Enabled Then
                    If ddlGraphTypes.Text = "" Then
                        strError &= "No Graph Type Selected" & vbCrLf
                    Else
                        _ro.GraphType = CInt(ddlGraphTypes.SelectedItem.DataValue)
                    End If
                Else
                    _ro.GraphType = 0
                End If
                _ro.PageHeader = txtHeader.Text
                _ro.PageFooter = txtFooter.Text
                _ro.EndGraphic = ddlGraphics.Text
                ' A report name is needed unless the save option reads No, in any letter case.
                If ddlSave.Text.ToUpper <> "NO" And txtReportName.Text = "" Then strError &= "No Report Name Specified"
                _ro.Format = ddlFormat.SelectedItem.DataValue.ToString
        End Select

        ' The error dialog appears only once, after all checks of the tab have run.
        If strError = "" Then Return True
        ShowError(strError)
        Return False
    End Function

#End Region

#Region "Data Fields"

    ''' <summary>
    ''' Sets the Structure field from Selected View (Name and Type)
    ''' </summary>
    Private Sub SetAvailableColumns()
        Dim intIndex As Integer
        Dim ctl As cslDropDownList = ddlDataViews
        Dim strFieldName As String

        ' Rebuilds the available list from the selected view on each call; GetViewColumns returns
        ' a two-row array whose first row holds field names and second row the value placed after
        ' the bar in each key.
        ulvAvailableColumns.ViewSettingsList.ImageSize = New Size(0, 0)
        ulvAvailableColumns.Items.Clear()
        Dim str(,) As String = TpApp.GetViewColumns(ctl.Value.ToString)
        If Not IsNothing(str) Then
            For i As Integer = 0 To str.GetUpperBound(1)
                strFieldName = str(0, i)
                ' Empty names and names starting with an underscore are left out; each key is
                ' name|type and the shown text is the name passed through General.MakeTitle.
                If strFieldName <> "" And Not strFieldName.StartsWith("_") Then ulvAvailableColumns.Items.Add(str(0, i) & "|" & str(1, i), General.MakeTitle(strFieldName))
            Next i
        End If

        ' Saved checks and filters from _ro are applied only on the first call while IsDesignMode
        ' is set; later calls leave the freshly cleared list unchecked.
        If Not SetAvailableColumns_Done AndAlso IsDesignMode Then
            With _ro
                For i As Integer = 0 To ulvAvailableColumns.Items.Count - 1
                    ' The field name is the key up to the bar, or the whole key when it has none.
                    intIndex = ulvAvailableColumns.Items(i).Key.IndexOf("|")
                    If intIndex < 0 Then
                        strFieldName = ulvAvailableColumns.Items(i).Key
                    Else
                        strFieldName = ulvAvailableColumns.Items(i).Key.Substring(0, intIndex)
                    End If
                    If Not IsNothing(.Columns) Then
                        For Each colTemp As ReportOptions.Column In .Columns
                            If colTemp.FieldName = strFieldName Then
                                ulvAvailableColumns.Items(i).CheckState = CheckState.Checked
                                Exit For
                            End If
                        Next
                    End If
                    If Not IsNothing(.Filters) Then
                        For Each filTemp As ReportOptions.Filter In .Filters
                            If filTemp.FieldName = strFieldName Then
                                ulvAvailableColumns.Items(i).Tag = filTemp.FilterItems
                                ' Red text marks a column that carries a restored filter.
                                ulvAvailableColumns.Items(i).Appearance.ForeColor = Color.Red
                                Exit For
                            End If
                        Next
                    End If
                Next
            End With
            SetAvailableColumns_Done = True
        End If
        ' Clearing this flag makes SetSelectedColumns follow the saved column order in _ro until
        ' the flag is set again.
        SelectedColumns_Changed = False
    End Sub

    Private Sub SetSelectedColumns()
        Dim intIndex As Integer
        Dim strFieldName As String = ""

        ' Reports refill ulvReportingColumns; graphs refill ulvGroupedColumns with every checked
        ' column and return at once, skipping the restore step below.
        Select Case _ro.Source
            Case "R"
                ulvReportingColumns.Items.Clear()
                ' After a selection change, checked columns are copied in list order; otherwise
                ' they are copied in the order of _ro.Columns, so a saved column order is kept,
                ' and a saved column that is no longer checked is skipped.
                If SelectedColumns_Changed Then
                    For i As Integer = 0 To ulvAvailableColumns.Items.Count - 1
                        If ulvAvailableColumns.Items(i).CheckState = CheckState.Checked Then
                            ulvReportingColumns.Items.Add(ulvAvailableColumns.Items(i).Key, ulvAvailableColumns.Items(i).Value)
                        End If
                    Next
                Else
                    For i As Integer = 0 To _ro.Columns.GetUpperBound(0)
                        For j As Integer = 0 To ulvAvailableColumns.Items.Count - 1
                            intIndex = ulvAvailableColumns.Items(j).Key.IndexOf("|")
                            If intIndex < 0 Then
                                strFieldName = ulvAvailableColumns.Items(j).Key
                            Else
                                strFieldName = ulvAvailableColumns.Items(j).Key.Substring(0, intIndex)
                            End If
                            If strFieldName = _ro.Columns(i).FieldName And ulvAvailableColumns.Items(j).CheckState = CheckState.Checked Then
                                ulvReportingColumns.Items.Add(ulvAvailableColumns.Items(j).Key, ulvAvailableColumns.Items(j).Value)
                            End If
                        Next
                    Next
                End If

            Case "G"
                ulvGroupedColumns.Items.Clear()
                For i As Integer = 0 To ulvAvailableColumns.Items.Count - 1
                    If ulvAvailableColumns.Items(i).CheckState = CheckState.Checked Then ulvGroupedColumns.Items.Add(ulvAvailableColumns.Items(i).Key, ulvAvailableColumns.Items(i).Value)
                Next
                Exit Sub
        End Select

        ' On the first call while IsDesignMode is set, saved grouped columns are moved from the
        ' reporting list to the end of the grouped list. Matching is by header text, and
        ' _ro.Columns lists grouped columns first in group order, so the saved grouping order is
        ' rebuilt.
        If Not SetSelectedColumns_Done AndAlso IsDesignMode Then
            ulvGroupedColumns.Items.Clear()
            With _ro
                If Not IsNothing(.Columns) Then
                    For Each colTemp As ReportOptions.Column In .Columns
                        For i As Integer = 0 To ulvReportingColumns.Items.Count - 1
                            If ulvReportingColumns.Items(i).Text = colTemp.Header AndAlso colTemp.Group > 0 Then
                                Dim lvi As Infragistics.Win.UltraWinListView.UltraListViewItem = ulvReportingColumns.Items(i)
                                If IsNothing(lvi) Then Exit Sub
                                ulvReportingColumns.Items.RemoveAt(lvi.Index)
                                ulvGroupedColumns.Focus()
                                ulvGroupedColumns.Items.Insert(ulvGroupedColumns.Items.Count, lvi)
                                lvi.Activate()
                                Exit For
                            End If
                        Next
                    Next
                End If
            End With
            SetSelectedColumns_Done = True
        End If
    End Sub

    Private Sub ulvGroupedColumns_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ulvGroupedColumns.Click
        ' Clicking the grouped list unselects the reporting list's active item, so a selection is
        ' not left behind in the other list.
        Dim lvi As Infragistics.Win.UltraWinListView.UltraListViewItem = ulvReportingColumns.ActiveItem
        If Not IsNothing(lvi) Then CType(ulvReportingColumns, Infragistics.Win.ISelectionManager).UnselectItem(lvi, True)
    End Sub

    Private Sub ulvReportingColumns_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ulvReportingColumns.Click
        Dim lvi As Infragistics.Win.UltraWinListView.UltraListViewItem = ulvGroupedColumns.ActiveItem
        If Not IsNothing(lvi) Then
            With CType(ulvGroupedColumns, Infragistics.Win.ISelectionManager)
                ' Clears the grouped list's initial selection as well as unselecting its active
                ' item.
                .ClearInitialSelection()
                .UnselectItem(lvi, True)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Sets Data Column Options
    ''' </summary>
    Private Sub rblDataType_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rblDataType.ValueChanged
        ' Nothing is done while _ro does not exist yet.
        If IsNothing(_ro) Then Exit Sub

        ' The first four branches only correct an index the source does not allow: graph P views
        ' need at least 1, graph W views at least 2, L views only 0, and W or X views never 1.
        ' E.g. a report on a W view set to 1 goes back to 0, while a graph on a W view set to 1
        ' goes to 2.
        If _ro.Source = "G" And _ro.DataSelection = "P" And rblDataType.CheckedIndex = 0 Then
            rblDataType.CheckedIndex = 1
        ElseIf _ro.Source = "G" And _ro.DataSelection = "W" And rblDataType.CheckedIndex < 2 Then
            rblDataType.CheckedIndex = 2
        ElseIf _ro.DataSelection = "L" Then     'Labour - Only W/Hrs (No $ or Qty)
            rblDataType.CheckedIndex = 0
        ElseIf (_ro.DataSelection = "W" Or _ro.DataSelection = "X") And rblDataType.CheckedIndex = 1 Then    'Quantity table (Year)
            rblDataType.CheckedIndex = 0
        Else
            ' Any non-zero data type shows the cost row panels that the Data tab reads; index 5
            ' also shows currency and escalation rate, which that tab then requires.
            If rblDataType.CheckedIndex > 0 Then
                tlpCosts1.Visible = True
                tlpCosts2.Visible = True
                If rblDataType.CheckedIndex = 5 Then
                    lblCosts11.Visible = True
                    lblCosts12.Visible = True
                    ddlCurrency.Visible = True
                    ddlEscalationRate.Visible = True
                Else
                    lblCosts11.Visible = False
                    lblCosts12.Visible = False
                    ddlCurrency.Visible = False
                    ddlEscalationRate.Visible = False
                End If
                SetOutputFields(True)
            Else
                tlpCosts1.Visible = False
                tlpCosts2.Visible = False
                SetOutputFields(False)
            End If
        End If
    End Sub

#End Region

#Region "Output"

    ''' <summary>
    ''' Sets the File Format Options
    ''' </summary>
    Private Sub ddlFormat_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ddlFormat.ValueChanged
        ' The format text is compared in upper case to decide which page, file and graphic
        ' controls apply.
        Select Case ddlFormat.Text.ToUpper
            Case "REPORT"
                lnkPageSetup.Enabled = True
                lblFileName.Visible = False
                txtFileName.Visible = False
                chkRotate.Visible = False
                chkRotateLabel.Visible = False
                ' This footer setting and the one the Data tab sets for graph sources overwrite
                ' each other, so whichever runs last decides.
                txtFooter.Enabled = False
                ddlGraphics.Enabled = False
            Case "PDF", "XPS"
                lnkPageSetup.Enabled = True
                ' Choosing PDF or XPS replaces any typed file name with Report plus the
                ' lower-cased format as extension in the user's Documents folder.
                txtFileName.Text = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\Report." & ddlFormat.Text.ToLower
                lblFileName.Visible = True
                txtFileName.Visible = True
                chkRotate.Visible = True
                chkRotateLabel.Visible = True
                txtFooter.Enabled = True
                ddlGraphics.Enabled = True
            ' Image formats disable page setup and graphics and leave the rotate controls as they
            ' were.
            Case "PNG", "BMP", "JPEG", "GIF"
                lnkPageSetup.Enabled = False
                txtFileName.Text = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\Graph." & ddlFormat.Text.ToLower
                lblFileName.Visible = True
                txtFileName.Visible = True
                txtFooter.Enabled = True
                ddlGraphics.Enabled = False
            ' Any other format hides the file name and rotate options and disables page setup,
            ' footer and graphics.
            Case Else
                lnkPageSetup.Enabled = False
                lblFileName.Visible = False
                txtFileName.Visible = False
                chkRotate.Visible = False
                chkRotateLabel.Visible = False
                txtFooter.Enabled = False
                ddlGraphics.Enabled = False
        End Select
    End Sub

#End Region

#End Region

End Class
End Namespace
