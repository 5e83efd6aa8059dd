' Drives the output stage of the report wizard: saving the definition, opening the report or chart
' form, filling its grid, and exporting to PDF or XPS. It also handles the column-filter editor,
' the chart type list and the visibility of the save and output controls. `ProduceReport` is the
' main path. It saves `_ro` as XML when a save option is chosen, opens the target form, and takes
' that form from `AppVars.GenObj`. It then builds and sizes the grid, exports it, and records the
' output type. Filter editing is shared between `ulvAvailableColumns_ItemSelectionChanged`,
' `btnOk_Click` and `btnClear_Click` through `_filter` and each list item's `Tag`.
Imports System.Drawing.Printing
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports Infragistics.Win.UltraWinGrid.DocumentExport
Imports Infragistics.Excel
Imports briteZo
Imports briteZo.cslUserControls
Imports briteZo.briteZoForms
Imports TallyProCommon
Imports TallyProWin.WinForms
Imports Infragistics.Win.UltraWinChart
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinToolbars
Imports TallyProWin.cslUserControls
Imports Tools.General
Imports System.IO
Imports Infragistics.Win.UltraWinListView

Namespace WinForms
Partial Public Class ReportWizard2
    Inherits cslPopup

    Private Sub ddlSave_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ddlSave.ValueChanged

        ' Every save-related control is hidden first, so switching between options never leaves
        ' fields from an earlier choice on screen; only the current option's fields are then shown
        ' again.
        lblReportName.Visible = False
        txtReportName.Visible = False
        lblReportAccess.Visible = False
        ddlAccessRoles.Visible = False
        lblReportData.Visible = False
        ddlDataFilters.Visible = False

        Select Case ddlSave.Text.ToUpper
            Case "ME ONLY", "EVERYONE", "OVERWRITE"
                lblReportName.Visible = True
                txtReportName.Visible = True
                ' Overwrite pre-fills the name with the report being edited. Everyone also exposes
                ' the access role and data filter lists, which `ProduceReport` reads when saving.
                If ddlSave.Text.ToUpper = "OVERWRITE" Then
                    txtReportName.Text = ReportName
                ElseIf ddlSave.Text.ToUpper = "EVERYONE" Then
                    lblReportAccess.Visible = True
                    ddlAccessRoles.Visible = True
                    lblReportData.Visible = True
                    ddlDataFilters.Visible = True
                End If
                txtReportName.Focus()
            Case Else
                'Nothing
        End Select

    End Sub


    Private Sub SetOutputFields(ByVal fVisible As Boolean)

        Dim ControlName As String

        lblDataOutput.Visible = fVisible

        ' Controls are looked up by name in `tlpProduction`, so `ddlDataOutput1`–`4`,
        ' `nipDataOutput1`–`4` and `chkTotalColumn1`–`4` must all exist there, or the `CType`
        ' result is Nothing and setting `Visible` throws.
        For lp As Integer = 1 To 4

            ControlName = "ddlDataOutput" & lp.ToString
            CType(tlpProduction.Controls(ControlName), cslDropDownList).Visible = fVisible

            ControlName = "nipDataOutput" & lp.ToString
            With CType(tlpProduction.Controls(ControlName), NumericUpDown)
                ' Hiding an output field also zeroes its number, so a hidden field cannot carry a
                ' stale value into the report definition.
                If fVisible = False Then .Value = 0
                .Visible = fVisible
            End With

            ' For chart sources this overwrites the parameter itself, so `fVisible` stays False
            ' for the rest of the method. From the second pass on, the drop-down and numeric
            ' controls are hidden too, as are the final-column label and check box below.
            If _ro.Source = "G" Then fVisible = False

            ControlName = "chkTotalColumn" & lp.ToString
            CType(tlpProduction.Controls(ControlName), cslCheckBox).Visible = fVisible

        Next

        lblFinalColumn.Visible = fVisible
        ckhTotalFinalColumn.Visible = fVisible

    End Sub
    Private Sub chkDR1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDR1.CheckedChanged

        ' The baseline list beside each comparison check box is shown only while that box is
        ' ticked.
        If chkDR1.Checked = True Then
            ddlBaseline1.Visible = True
        Else
            ddlBaseline1.Visible = False
        End If

    End Sub

    Private Sub chkDR2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDR2.CheckedChanged

        If chkDR2.Checked = True Then
            ddlBaseline2.Visible = True
        Else
            ddlBaseline2.Visible = False
        End If

    End Sub
    ''' <summary>
    ''' Runs the whole output step in order. It saves the definition unless "No" is chosen, opens
    ''' the report or chart form, and fills and sizes the grid for reports. Then it exports when PDF
    ''' or XPS is chosen, records the output type and closes the dialog with OK. Any failed save
    ''' check returns early and leaves the dialog open.
    ''' </summary>
    Private Sub ProduceReport()

        Dim ReportKey As Integer
        Dim rs As Reports

        'Save 
        If ddlSave.Text.ToUpper <> "NO" Then

            ' Any exception while reading `GlobalReportKey` is treated as "no existing report",
            ' with key 0.
            Try
                ReportKey = GlobalReportKey
            Catch ex As Exception
                ReportKey = 0
            End Try

            ' Overwrite needs an existing key; for the new-report options, a key of 0 is passed to
            ' `SaveReport`.
            If ddlSave.Text.ToUpper = "OVERWRITE" And ReportKey = 0 Then
                briteZoGeneral.ShowError("No Report To Overwrite")
                Exit Sub
            End If

            rs = New Reports
            ' The duplicate-name check applies to Me Only and Everyone, so a new report cannot
            ' reuse an existing name.
            If ddlSave.Text.ToUpper <> "OVERWRITE" And TpApp.CheckReportName(txtReportName.Text) = True Then
                briteZoGeneral.ShowError("A Report With This Name Already Exists")
                Exit Sub
            End If

            ' The access role is sent as a `Byte` and the data filter as an `Integer`; each falls
            ' back to 0 when its list is disabled or has no selection. The full `_ro` is
            ' serialised to XML as the stored definition.
            If rs.SaveReport(_ro.Source, ReportKey, ddlSave.Text, CType(If(ddlAccessRoles.Enabled AndAlso ddlAccessRoles.SelectedItem IsNot Nothing, ddlAccessRoles.SelectedItem.DataValue, 0), Byte), CType(If(ddlDataFilters.Enabled AndAlso ddlDataFilters.SelectedItem IsNot Nothing, ddlDataFilters.SelectedItem.DataValue, 0), Integer), txtReportName.Text, Tools.CslXml.SerialiseToXml(_ro)) = False Then
                rs = Nothing
                briteZoGeneral.ShowError("Error in saving report definition")
                Exit Sub
            End If
            rs = Nothing
        End If

        Select Case _ro.Source
            Case "R"
                ' Source "R" opens the ad hoc report form and "G" opens the charts form; the
                ' opened control is then expected in `AppVars.GenObj`.
                cslAppVars.ThisApp.OpenLinkTarget(fenmeVex.cslMenuItemBase.ItemTypes.CustomForm, "CFV_AdHocReports", "", "", "", "", Nothing)
            Case "G"
                cslAppVars.ThisApp.OpenLinkTarget(fenmeVex.cslMenuItemBase.ItemTypes.CustomForm, "csl_Charts", "", "", "", "", Nothing)
        End Select

        ' If no form control was produced, the dialog closes without setting `DialogResult` to OK.
        If IsNothing(AppVars.GenObj) = True Then
            Me.Close()
            Exit Sub
        End If

        ' The report options travel to the opened control through its `Tag`, and `_control` keeps
        ' a reference to it.
        AppVars.GenObj.Tag = _ro
        _control = AppVars.GenObj

        Select Case _ro.Source
            Case "R"
                Dim reportControl As cslDataGrid = _control
                ' Outside ad hoc mode the grid's data view is rebuilt from `_ro`. In ad hoc mode
                ' the grid already handed to the wizard is used as-is and is not rebuilt.
                If IsAdhocMode = False Then
                    With reportControl
                        .DataViewInst = Report.BuildReport(_ro)
                        .Rebuild()

                        Dim columnsEnumerator As ColumnEnumerator
                        columnsEnumerator = .grdData.DisplayLayout.Bands(0).Columns.GetEnumerator

                        ' Columns are auto-sized to their visible rows in band order, stopping at
                        ' the first column whose key starts with "Space". That column and every
                        ' one after it keep their widths.
                        Do While columnsEnumerator.MoveNext
                            If columnsEnumerator.Current.Key.StartsWith("Space") Then
                                Exit Do
                            End If
                            columnsEnumerator.Current.PerformAutoResize(PerformAutoSizeType.VisibleRows)
                        Loop

                        .Focus()
                    End With
                Else
                    reportControl = PassedGridControl
                End If

                ' Export happens only for report sources; chart sources ("G") skip both grid
                ' building and export.
                Select Case ddlFormat.Text.ToUpper
                    Case "PDF", "XPS"
                        Export_As_PDF_XPS(reportControl)
                End Select

            Case "G"

        End Select

        ' The chosen format maps to a report type: "REPORT" → Report, "PDF"/"XPS" → Export,
        ' "VIEW"/"PREVIEW"/"GRID" → View, and anything else → Other.
        Select Case ddlFormat.Text.ToUpper
            Case "REPORT"
                AppVars.PreviousReportType = AppVars.EReportType.Report
            Case "PDF", "XPS"
                AppVars.PreviousReportType = AppVars.EReportType.Export
            Case "VIEW", "PREVIEW", "GRID"
                AppVars.PreviousReportType = AppVars.EReportType.View
            Case Else
                AppVars.PreviousReportType = AppVars.EReportType.Other
        End Select

        Me.DialogResult = System.Windows.Forms.DialogResult.OK

        Me.Close()

    End Sub
    ''' <summary>
    ''' Applies the publish options to the `ugde` document exporter, writes the grid to
    ''' `txtFileName`, and opens the file with the program Windows associates with it.
    ''' </summary>
    Private Sub Export_As_PDF_XPS(ByRef grd As cslDataGrid)

        'initialize grid exporter
        'set printing and layout defaults

        If IsNothing(_ro.PublishOptions) = True Then _ro.PublishOptions = New PublishOptions

        ' Each page setting is applied only when present, so any missing value keeps the
        ' exporter's current setting.
        If (IsNothing(_ro.PublishOptions.PaperSize) = False) Then ugde.TargetPaperSize = Infragistics.Documents.Reports.Report.PageSizes.GetPageSize(_ro.PublishOptions.PaperSize)
        If (IsNothing(_ro.PublishOptions.Landscape) = False) Then
            If (_ro.PublishOptions.Landscape = True) Then
                ugde.TargetPaperOrientation = Infragistics.Documents.Reports.Report.PageOrientation.Landscape
            Else
                ugde.TargetPaperOrientation = Infragistics.Documents.Reports.Report.PageOrientation.Portrait
            End If
        End If
        ' Margins are set only when all four are present; the constructor takes them in left, top,
        ' right, bottom order.
        If (IsNothing(_ro.PublishOptions.MarginTop) = False _
            And IsNothing(_ro.PublishOptions.MarginBottom) = False _
            And IsNothing(_ro.PublishOptions.MarginLeft) = False _
            And IsNothing(_ro.PublishOptions.MarginRight) = False) Then

            ugde.Margins = New Infragistics.Documents.Reports.Report.PageMargins(CType(_ro.PublishOptions.MarginLeft, Single), CType(_ro.PublishOptions.MarginTop, Single), CType(_ro.PublishOptions.MarginRight, Single), CType(_ro.PublishOptions.MarginBottom, Single))
        End If

        'export and launch exported file
        Select Case ddlFormat.Text

            ' The format text is compared case-sensitively here; any text other than exactly "PDF"
            ' or "XPS" exports nothing.
            Case "PDF"
                ugde.Export(grd.grdData, txtFileName.Text, GridExportFileFormat.PDF)
                System.Diagnostics.Process.Start(txtFileName.Text)
            Case "XPS"
                ugde.Export(grd.grdData, txtFileName.Text, GridExportFileFormat.XPS)
                System.Diagnostics.Process.Start(txtFileName.Text)
            Case Else
                'nothing
        End Select

    End Sub
    ''' <summary>
    ''' Swaps the rows and columns of a table. The first column of each source row becomes a column
    ''' name, and each other source column becomes a row. For example, rows (A,1,2) and (B,3,4)
    ''' under columns Name,X,Y become columns " ",A,B with rows (X,1,3) and (Y,2,4).
    ''' </summary>
    Private Function Transpose(ByVal dt As System.Data.DataTable) As DataTable

        Dim dtNew As New DataTable

        'add columns to DataTable    
        For i As Integer = 0 To dt.Rows.Count
            ' One column per source row plus a leading label column: 3 source rows give 4 columns.
            dtNew.Columns.Add(i.ToString)
        Next

        'transpose    
        dtNew.Columns(0).ColumnName = " "
        For r As Integer = 0 To dt.Rows.Count - 1
            'label    
            dtNew.Columns(r + 1).ColumnName = dt.Rows(r).ItemArray(0).ToString
            ' Value columns are typed `Decimal`, so every transposed cell must convert to
            ' `Decimal`. Two rows with the same label would give two columns the same name, which
            ' `DataColumnCollection` rejects.
            dtNew.Columns(r + 1).DataType = GetType(Decimal)
        Next

        ' Source column 0 holds the labels already used as column names, so transposed rows start
        ' from column 1.
        For c As Integer = 1 To dt.Columns.Count - 1
            Dim rowNew As DataRow = dtNew.NewRow()
            rowNew(0) = dt.Columns(c).ToString

            For rIndex As Integer = 1 To dt.Rows.Count
                ' Target column `rIndex` holds source row `rIndex - 1`, because target column 0 is
                ' the label column.
                rowNew(rIndex) = dt.Rows(rIndex - 1)(c)

            Next
            dtNew.Rows.Add(rowNew)

        Next c

        Return dtNew

    End Function
    ''' <summary>
    ''' For chart sources, only one column may be checked: checking a second one is cancelled.
    ''' Unchecking, and any change for report sources, marks the column selection as changed.
    ''' </summary>
    Private Sub ulvAvailableColumns_ItemCheckStateChanging(sender As Object, e As ItemCheckStateChangingEventArgs) Handles ulvAvailableColumns.ItemCheckStateChanging

        If _ro.Source = "G" And e.NewValue = CheckState.Checked And _
                ulvAvailableColumns.CheckedItems.Count > 0 Then

            e.Cancel = True
            Exit Sub
        End If

        SelectedColumns_Changed = True

    End Sub

    ''' <summary>
    ''' Loads the filter editor for the clicked column. The item key must hold display text and data
    ''' type separated by "|", and the item's `Tag` holds any filter saved earlier by `btnOk_Click`.
    ''' `_filter` records the editor kind for `btnOk_Click`: 0 none, 1 value list, 2 date range, 3
    ''' true/false.
    ''' </summary>
    Private Sub ulvAvailableColumns_ItemSelectionChanged(sender As Object, e As ItemSelectionChangedEventArgs) Handles ulvAvailableColumns.ItemSelectionChanged

        Dim newItem As UltraListViewItem

        newItem = ulvAvailableColumns.ActiveItem

        If IsNothing(newItem) = True Then
            Exit Sub
        End If

        Dim Vals() As String = newItem.Key.Split(CChar("|"))
        Dim DisplayText As String = Vals(0)
        Dim selectedValues() As String = Nothing
        Dim ds As DataSet = Nothing

        'has a filter been selected for this column ?
        If IsNothing(newItem.Tag) = False Then
            selectedValues = newItem.Tag.ToString.Split(CChar("|"))
        End If

        ' The data type names are matched in upper case, so "nvarchar" and "NVARCHAR" both give
        ' the value-list editor.
        Select Case Vals(1).ToUpper
            Case "NVARCHAR", "CHAR"
                _filter = 1
            Case "DATETIME", "SMALLDATETIME"
                _filter = 2
            Case "BIT"
                _filter = 3
            Case Else
                _filter = 0
        End Select

        Select Case _filter
            Case 0
                lblData.Text = "No Filter Available"
                ' Row 1 of `tplFilter` holds the date pickers; height 0 hides it and 165 shows it,
                ' while `ulvFields2` carries the value lists.
                tplFilter.RowStyles(1).Height = 0
                ulvFields2.Items.Clear()
                ulvFields2.Visible = True
            Case 1
                ' Display text in braces is a translation key and is shown translated. The
                ' untranslated text is still what gets sent to `GetFilterData`.
                If DisplayText.StartsWith("{") Then
                    lblData.Text = cslAppVars.ThisApp.TranslateText(DisplayText)
                Else
                    lblData.Text = DisplayText
                End If

                ds = TpApp.GetFilterData(DisplayText, _ro.DataSelection)

                ulvFields2.Items.Clear()

                If DisplayText = "" Or IsNothing(ds) = True Then
                Else
                    For Each r As DataRow In ds.Tables(0).Rows

                        ' Each lookup row gives an item keyed by column 0 with value column 1. It
                        ' is pre-checked when its value appears among the saved pipe-separated
                        ' values.
                        ulvFields2.Items.Add(r(0).ToString, r(1).ToString)

                        If IsNothing(selectedValues) = False Then
                            For cnt As Integer = 0 To selectedValues.GetUpperBound(0)
                                If selectedValues(cnt) = r(1).ToString Then
                                    ulvFields2.Items(r(0).ToString).CheckState = CheckState.Checked
                                End If
                            Next
                        End If
                    Next
                End If

                tplFilter.RowStyles(1).Height = 0
                ulvFields2.Visible = True
            Case 2
                lblData.Text = "Date Range"
                dtpStart.Value = Nothing
                dtpEnd.Value = Nothing
                ' A saved range is restored only when it splits into exactly two parts. An empty
                ' side, such as the start in "|" followed by a date, is not a date, so that picker
                ' stays empty.
                If IsNothing(selectedValues) = False Then
                    If selectedValues.GetUpperBound(0) = 1 Then
                        If IsDate(selectedValues(0)) = True Then
                            dtpStart.Value = CDate(selectedValues(0))
                        End If
                        If IsDate(selectedValues(1)) = True Then
                            dtpEnd.Value = CDate(selectedValues(1))
                        End If
                    End If
                End If

                tplFilter.RowStyles(1).Height = 165
                ulvFields2.Visible = False
            Case 3

                Dim segs() As String

                lblData.Text = "True or False"
                ulvFields2.Items.Clear()

                ' Boolean columns offer the fixed values True and False, checked against the saved
                ' filter the same way as value lists.
                segs = Split("True|False", "|")

                If DisplayText <> "" Then
                    For Each s As String In segs
                        ulvFields2.Items.Add(s, s)

                        If IsNothing(selectedValues) = False Then
                            For cnt As Integer = 0 To selectedValues.GetUpperBound(0)
                                If selectedValues(cnt) = s Then
                                    ulvFields2.Items(s).CheckState = CheckState.Checked
                                End If
                            Next
                        End If
                    Next
                End If

                tplFilter.RowStyles(1).Height = 0
                ulvFields2.Visible = True
        End Select

        ulvAvailableColumns.Focus()

    End Sub

    ''' <summary>
    ''' Turns the editor state into a pipe-separated filter on the active column. It then resets the
    ''' editor and moves to the first column, so the list must hold at least one item. With
    ''' `_filter` 0, or an invalid choice, it returns without saving anything.
    ''' </summary>
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click


        'Button code
        Dim filter As String = ""
        Dim valid As Boolean = False
        Dim newItem As UltraListViewItem

        Select Case _filter
            Case 1  'String 
                For cnt As Integer = 0 To ulvFields2.Items.Count - 1
                    If ulvFields2.Items(cnt).CheckState = CheckState.Checked Then
                        filter += ulvFields2.Items(cnt).Value & "|"
                        valid = True
                    End If
                Next

                If valid = True Then
                    ' The trailing pipe is removed, so checking North and South gives
                    ' "North|South".
                    filter = filter.Substring(0, filter.Length - 1)
                Else
                    briteZoGeneral.ShowError("No Filter Items Selected")
                End If
            Case 2  'Date
                ' With no dates the filter is an empty string and still counts as valid. One date
                ' gives "date|" or "|date", in long date format, which the selection handler reads
                ' back as the start or end.
                If IsNothing(dtpStart.Value) = True And _
                        IsNothing(dtpEnd.Value) = True Then
                    'Nothing selected 
                    valid = True
                ElseIf IsNothing(dtpStart.Value) = True Then
                    filter = "|" & Format(dtpEnd.Value, "D")
                    valid = True
                ElseIf IsNothing(dtpEnd.Value) = True Then
                    filter = Format(dtpStart.Value, "D") & "|"
                    valid = True
                Else
                    ' A range whose start is after its end is refused and the editor stays open.
                    If dtpStart.Value > dtpEnd.Value Then
                        briteZoGeneral.ShowError("Start Date Is After End Date")
                    Else
                        filter = Format(dtpStart.Value, "D") & "|" & Format(dtpEnd.Value, "D")
                        valid = True
                    End If
                End If
            Case 3  'Boolean 
                For cnt As Integer = 0 To ulvFields2.Items.Count - 1
                    If ulvFields2.Items(cnt).CheckState = CheckState.Checked Then
                        filter += ulvFields2.Items(cnt).Value & "|"
                        valid = True
                    End If
                Next

                If valid = True Then
                    filter = filter.Substring(0, filter.Length - 1)
                Else
                    briteZoGeneral.ShowError("No Filter Items Selected")
                End If

        End Select

        If valid = False Then Exit Sub

        _filter = 0  ' set filter to 0, can be 1(String includes lookup sets), 2(Date), 3(Boolean)
        ulvFields2.Items.Clear()
        tplFilter.RowStyles(1).Height = 0
        ulvFields2.Visible = True

        newItem = ulvAvailableColumns.ActiveItem

        If IsNothing(newItem) = False Then
            ' Columns that carry a filter are shown in red; `btnClear_Click` turns them back to
            ' black.
            newItem.Tag = filter
            newItem.Appearance.ForeColor = Color.Red
        End If

        CType(ulvAvailableColumns, ISelectionManager).SelectItem(ulvAvailableColumns.Items(0), True)

        ulvAvailableColumns.Items(0).Activate()
        ulvAvailableColumns.Focus()

    End Sub

    ''' <summary>
    ''' Removes the active column's filter by setting its `Tag` to Nothing, so the selection handler
    ''' finds no saved values. It also resets the editor and returns to the first column, which must
    ''' exist.
    ''' </summary>
    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click

        _filter = 0  ' set filter to 0, can be 1(String includes lookup sets), 2(Date), 3(Boolean)
        ulvFields2.Items.Clear()
        tplFilter.RowStyles(1).Height = 0
        ulvFields2.Visible = True

        Dim newItem As UltraListViewItem

        newItem = ulvAvailableColumns.ActiveItem

        If IsNothing(newItem) = False Then
            newItem.Tag = Nothing
            newItem.Appearance.ForeColor = Color.Black
        End If

        CType(ulvAvailableColumns, ISelectionManager).SelectItem(ulvAvailableColumns.Items(0), True)

        ulvAvailableColumns.Items(0).Activate()
        ulvAvailableColumns.Focus()

    End Sub

    Private Sub SetGraphTypes()

        ' The array has 51 slots, one for each constant 0–50, and each constant is used as an
        ' index into it.
        Dim ChartTypes(50) As String
        Const COLUMN_CHART As Integer = 0
        Const BARCHART As Integer = 1
        Const AREACHART As Integer = 2
        Const LINECHART As Integer = 3
        Const PIECHART As Integer = 4
        Const BUBBLECHART As Integer = 5
        Const XYCHART As Integer = 6
        Const SURFACEMAPCHART As Integer = 7
        Const BAR3DCHART As Integer = 8
        Const Column3DCHart As Integer = 9
        Const AREA3DCHART As Integer = 10
        Const LINE3DCHART As Integer = 11
        Const SURFACEMAP3DCHART As Integer = 12
        Const PIE3DCHART As Integer = 13
        Const FINANCIALCHART As Integer = 14
        Const STACKEDBAR2D As Integer = 15
        Const STACKEDCOLUMN2D As Integer = 16
        Const STACKEDCOLUMN3D As Integer = 17
        Const STACKEDBAR3D As Integer = 18
        Const RADARCHART As Integer = 19
        Const DOUGHNUT2D As Integer = 20
        Const SPLINECHART As Integer = 21
        Const SPLINEAREA2D As Integer = 22
        Const COMBINATION As Integer = 23
        Const COLUMNLINE2D As Integer = 24
        Const TREND2D As Integer = 25
        Const STEPLINE As Integer = 26
        Const STEPAREA As Integer = 27
        Const GANTT As Integer = 28
        Const POLAR As Integer = 29
        Const PARETO As Integer = 30
        Const STACKEDAREA2D As Integer = 31
        Const STACKEDLINE2D As Integer = 32
        Const STACKEDSPLINE2D As Integer = 33
        Const STACKEDSPLINEAREA2D As Integer = 34
        Const BYWINTER As Integer = 35
        Const CS3D As Integer = 36
        Const BS3D As Integer = 37
        Const CYLINDERCOL As Integer = 38
        Const CYLINDERBAR As Integer = 39
        Const BOX As Integer = 40
        Const PROBABILITY As Integer = 41
        Const POINT3D As Integer = 42
        Const BUBBLE3D As Integer = 43
        Const FUNNEL2D As Integer = 44
        Const FUNNEL3D As Integer = 45
        Const PYRAMID2D As Integer = 46
        Const PYRAMID3D As Integer = 47
        Const CONE3D As Integer = 48
        Const SPLINE3D As Integer = 49
        Const SPLINEAREA3D As Integer = 50

        ChartTypes(COLUMN_CHART) = "Column Chart"
        ChartTypes(BARCHART) = "Bar Chart"
        ChartTypes(AREACHART) = "Area Chart"
        ChartTypes(LINECHART) = "Line Chart"
        ChartTypes(PIECHART) = "Pie Chart"
        ChartTypes(BUBBLECHART) = "Bubble Chart"
        ChartTypes(XYCHART) = "Scatter (X-Y) Chart"
        ChartTypes(SURFACEMAPCHART) = "Heat (or Surface) Map Chart"
        ChartTypes(BAR3DCHART) = "Bar 3D Chart"
        ChartTypes(Column3DCHart) = "Column 3D Chart"
        ChartTypes(AREA3DCHART) = "Area 3D Chart"
        ChartTypes(LINE3DCHART) = "Line 3D Chart"
        ChartTypes(SURFACEMAP3DCHART) = "Heat Map 3D Chart"
        ChartTypes(PIE3DCHART) = "Pie 3D Chart"
        ChartTypes(FINANCIALCHART) = "Financial Chart"
        ChartTypes(STACKEDBAR2D) = "Stacked Bar Chart"
        ChartTypes(STACKEDCOLUMN2D) = "Stacked Column Chart"
        ChartTypes(STACKEDCOLUMN3D) = "Stacked 3D Column Chart"
        ChartTypes(STACKEDBAR3D) = "Stacked 3D Bar Chart"
        ChartTypes(RADARCHART) = "Radar Chart"
        ChartTypes(DOUGHNUT2D) = "Doughnut Chart"
        ChartTypes(SPLINECHART) = "Spline Chart"
        ChartTypes(SPLINEAREA2D) = "Spline-Area hybrid Chart"
        ChartTypes(COMBINATION) = "Column-Line hybrid Chart"
        ChartTypes(COLUMNLINE2D) = "Scatter-Line hybrid Chart"
        ChartTypes(TREND2D) = "Step-Line Chart"
        ChartTypes(STEPLINE) = "Step-Line Area Chart"
        ChartTypes(STEPAREA) = "Gantt Chart"
        ChartTypes(GANTT) = "Polar Chart"
        ChartTypes(POLAR) = "Pareto Chart"
        ChartTypes(PARETO) = "Stacked Area Chart"
        ChartTypes(STACKEDAREA2D) = "Stacked Line Chart"
        ChartTypes(STACKEDLINE2D) = "Stacked Spline Chart"
        ChartTypes(STACKEDSPLINE2D) = "Stacked Spline Area Chart"
        ChartTypes(STACKEDSPLINEAREA2D) = "Composite Chart"
        ChartTypes(BYWINTER) = "Doughnut Chart 3D"
        ChartTypes(CS3D) = "Cylinder Stack Column Chart 3D"
        ChartTypes(BS3D) = "Cylinder Stack Bar Chart 3D"
        ChartTypes(CYLINDERCOL) = "Cylinder Column Chart 3D"
        ChartTypes(CYLINDERBAR) = "Cylinder Bar Chart 3D"
        ChartTypes(BOX) = "Box Chart"
        ChartTypes(PROBABILITY) = "Probability Chart"
        ChartTypes(POINT3D) = "Point Chart 3D"
        ChartTypes(BUBBLE3D) = "Bubble Chart 3D"
        ChartTypes(FUNNEL2D) = "Funnel Chart"
        ChartTypes(FUNNEL3D) = "Funnel Chart 3D"
        ChartTypes(PYRAMID2D) = "Pyramid Chart"
        ChartTypes(PYRAMID3D) = "Pyramid Chart 3D"
        ChartTypes(CONE3D) = "Cone Chart 3D"
        ChartTypes(SPLINE3D) = "Spline Chart 3D"
        ChartTypes(SPLINEAREA3D) = "Spline Area Chart 3D"

        ' Only indexes 0, 3 and 16 are added, giving "Column Chart", "Line Chart" and "Stacked
        ' Column Chart". Each item's data value is its array index.
        For cnt As Integer = 0 To ChartTypes.GetUpperBound(0)
            Select Case cnt
                Case COLUMN_CHART
                    ddlGraphTypes.Items.Add(cnt, ChartTypes(cnt))
                Case LINECHART
                    ddlGraphTypes.Items.Add(cnt, ChartTypes(cnt))
                Case STACKEDCOLUMN2D
                    ddlGraphTypes.Items.Add(cnt, ChartTypes(cnt))

            End Select

        Next

        ' The first added type, the column chart, is the default.
        ddlGraphTypes.SelectedIndex = 0

    End Sub


End Class
End Namespace
