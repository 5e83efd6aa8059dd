' Shows a WIP and fee forecast for one year end in an editable grid and writes the user's forecast
' edits back. PopulateInputControls fills the period list and the lookup arrays that
' SetSelectionDropDown uses to offer a partner, manager, department, work type or category filter.
' GetForecast validates those choices, fetches a single-table data set and passes it to SetGrid,
' which reshapes it into a 28-column table, works out _lastActualPeriod and lays out the grid.
' _lastActualPeriod then decides which month columns are actuals or forecasts in the edit,
' colouring, dormant-check and upload handlers, so SetGrid must run first; _gridInd holds back the
' upload until it has. Edited cells are tagged 1 and set _hasChanged, and UploadForecast sends
' only tagged rows and clears _hasChanged once every row has gone.
Imports briteZo
Imports briteZo.cslUserControls
Imports briteZo.briteZoGeneral

Namespace WinForms
Public Class Forecast
    ''' <summary>
    ''' Makes Activated open the form assistant only on the first activation, not each time the form
    ''' regains focus.
    ''' </summary>
    Private _loadInd As Boolean = False
    ''' <summary>
    ''' Set by SetGrid; the upload toolbar action does nothing until a forecast has been loaded into
    ''' the grid.
    ''' </summary>
    Private _gridInd As Boolean = False

    ''' <summary>
    ''' Lookup tables for the selection drop-down: row 0 holds each item's data value and row 1 its
    ''' display text, with one column per item.
    ''' </summary>
    Private _employees(,) As String
    Private _departments(,) As String
    Private _worktypes(,) As String
    Private _categories(,) As String
    ''' <summary>
    ''' Number of leading months of the year that hold actuals, from 0 to 12, or 13 when the actuals
    ''' date reaches the year end. Month columns are 6 to 17, so 6 plus this value is the first
    ''' editable forecast column, and 13 leaves none.
    ''' </summary>
    Private _lastActualPeriod As Integer
    ''' <summary>
    ''' True from the first change to an editable cell until an upload gets through every row; it
    ''' drives the close prompt and the branch taken after an upload.
    ''' </summary>
    Private _hasChanged As Boolean = False
    ''' <summary>
    ''' Lets InitializePrint set orientation and margins only on the first print.
    ''' </summary>
    Private _firstPrint As Boolean = True

#Region "Form Overridden Events"
#End Region

#Region "Form Events"
    Private Sub Forecast_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If Not _loadInd Then
            Me.ShowFormAssistant()
            _loadInd = True
        End If
    End Sub

    ''' <summary>
    ''' Answering No to the discard question cancels the close; with no pending edits the form
    ''' closes without asking.
    ''' </summary>
    Private Sub Forecast_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If _hasChanged Then
            If cslMsg("Changes have been made - do you wish to lose these changes?", MessageBoxButtons.YesNo, MessageBoxIcon.Information, "", MessageBoxDefaultButton.Button1) = DialogResult.No Then
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub Forecast_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.grdForecast.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlGrid.Dock = System.Windows.Forms.DockStyle.Fill
        PopulateInputControls()

    End Sub
#End Region

#Region "Methods"
#Region "Form Methods"
    Public Overrides Sub SetToolbars()
        MyBase.SetToolbars()

        ThisApp.SetToolbarVisibility("Forecast", True)
    End Sub

    Public Overrides Sub ProcessToolbarClick(ByVal Target As String, ByVal Parameter As String)
        Select Case Target
            Case "csl_Print"
                ' Printing is offered only once a forecast is showing, since the grid panel stays
                ' hidden until GetForecast succeeds.
                If pnlGrid.Visible Then ugpDialog.ShowDialog()

            Case "csl_ExportExcel"
                If Me.fleSaveExport.ShowDialog() <> System.Windows.Forms.DialogResult.Cancel Then
                    Try
                        ' A failure in the export shows a general system error instead of raising.
                        expExcelExport.Export(grdForecast, fleSaveExport.FileName)

                    Catch e As Exception
                        ShowSystemError()
                    End Try
                End If

            Case "LoadForecast"
                ShowFormAssistant()

            Case "UploadForecast"
                ' Upload needs a loaded grid and any answer other than No to the confirmation.
                If _gridInd Then
                    If briteZo.briteZoGeneral.cslMsg("Upload Changes?", MessageBoxButtons.YesNo, MessageBoxIcon.Information, "", MessageBoxDefaultButton.Button1) <> Windows.Forms.DialogResult.No Then
                        ' Reopens the form assistant before uploading; UploadForecast then
                        ' disables OK and Cancel and shows its progress label and bar.
                        ShowFormAssistant()
                        UploadForecast()
                        ' _hasChanged still True means UploadForecast stopped on a failed row, so
                        ' the controls are restored and the grid is left as is for another try.
                        If _hasChanged Then
                            btnOk.Enabled = True
                            btnCancel.Enabled = True
                            lblUpload.Visible = False
                            prgUpload.Visible = False
                        ElseIf briteZo.briteZoGeneral.cslMsg("Changes Uploaded - Reload Forecast?", MessageBoxButtons.YesNo, MessageBoxIcon.Information, "", MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then
                            Me.Close()
                        Else
                            btnOk.Enabled = True
                            btnCancel.Enabled = True
                            lblUpload.Visible = False
                            prgUpload.Visible = False
                            GetForecast()
                        End If
                    End If
                End If
        End Select
    End Sub
#End Region

#Region "Other Methods"
    ''' <summary>
    ''' Fills the inputs once on load: the period list, the default actuals date, the four selection
    ''' lookups and the grid's Enter key handling.
    ''' </summary>
    Private Sub PopulateInputControls()
        Dim dt As DataTable = TallyProCommon.TpApp.GetYearEnds
        For Each dr As DataRow In dt.Rows
            Dim item As New Infragistics.Win.ValueListItem
            ' Each period item keeps the year-end date as its value, the description as its text
            ' and the PYear value in Tag, which GetForecast and UploadForecast pass on as a Byte.
            item.DataValue = dr("ToDate")
            item.DisplayText = CStr(dr("Description"))
            item.Tag = dr("PYear")
            ddlPeriods.Items.Add(item)
        Next

        ' Defaults the actuals date to the day before the period beginning that GetPeriodBeginning
        ' returns for today with offset 0.
        dtpMonthEnd.Value = DateAdd(DateInterval.Day, -1, General.GetPeriodBeginning(DateTime.Today, 0))

        _employees = TallyProCommon.TpApp.GetEmployees
        _departments = TallyProCommon.TpApp.GetDepartments
        _worktypes = TallyProCommon.TpApp.GetWorkTypes
        _categories = TallyProCommon.TpApp.GetCategories("C")
        ' Starts at the company-wide level, so the selection drop-down begins empty and disabled.
        SetSelectionDropDown("0")

        ' Disposes the grid's existing mappings for Enter (Keys.Return is the same key value)
        ' before the new ones are added below.
        For Each key As Infragistics.Win.UltraWinGrid.GridKeyActionMapping In Me.grdForecast.KeyActionMappings
            If key.KeyCode = Keys.Enter OrElse key.KeyCode = Global.System.Windows.Forms.Keys.Return Then
                key.Dispose()
            End If
        Next

        ' Maps Enter to the next cell with Row as the required state and all special keys
        ' disallowed, so Enter with Shift, Ctrl or Alt is not matched; grdForecast_KeyDown also
        ' turns Enter into NextCellByTab.
        Me.grdForecast.KeyActionMappings.Add(New Infragistics.Win.UltraWinGrid.GridKeyActionMapping(System.Windows.Forms.Keys.Enter, Infragistics.Win.UltraWinGrid.UltraGridAction.NextCell, 0, Infragistics.Win.UltraWinGrid.UltraGridState.Row, Infragistics.Win.SpecialKeys.All, 0))
        Me.grdForecast.KeyActionMappings.Add(New Infragistics.Win.UltraWinGrid.GridKeyActionMapping(System.Windows.Forms.Keys.Enter, Infragistics.Win.UltraWinGrid.UltraGridAction.NextCell, 0, Infragistics.Win.UltraWinGrid.UltraGridState.Row, Infragistics.Win.SpecialKeys.All, 0))
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.HideFormAssistant()
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        GetForecast()
    End Sub

    ''' <summary>
    ''' Rebuilds the filter drop-down for the key from rblSelect: "0" is the whole company and
    ''' disables it; "1" and "2" both list employees, labelled Partner or Manager; "3", "4" and "5"
    ''' list departments, work types and categories. Any other key enables an empty list.
    ''' </summary>
    Private Sub SetSelectionDropDown(SelectionKey As String)
        ddlSelection.Items.Clear()

        Dim SelArray As String(,)
        If SelectionKey = "0" Then
            ' This label has no trailing colon while the others do, because GetForecast trims the
            ' last character to build its "No ... Selected" message, and that only runs for keys
            ' above 0.
            lblSelection.Text = "Company"
            lblSelection.Enabled = False
            Me.ddlSelection.Enabled = False
        Else
            lblSelection.Enabled = True
            Me.ddlSelection.Enabled = True
            Select Case SelectionKey
                Case "1", "2"
                    lblSelection.Text = CStr(IIf(SelectionKey = "1", "Partner:", "Manager:"))
                    SelArray = _employees
                Case "3"
                    lblSelection.Text = "Department:"
                    SelArray = _departments
                Case "4"
                    lblSelection.Text = "Work Type:"
                    SelArray = _worktypes
                Case "5"
                    lblSelection.Text = "Category:"
                    SelArray = _categories
            End Select
            If Not IsNothing(SelArray) Then
                ' One item per column of the lookup array: column i gives value (0, i) and text
                ' (1, i).
                For intCount As Integer = 0 To SelArray.GetUpperBound(1)
                    Me.ddlSelection.Items.Add(New Infragistics.Win.ValueListItem(SelArray(0, intCount), SelArray(1, intCount)))
                Next
            End If
            SelArray = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Validates the period and selection, fetches the forecast, then hands it to SetGrid and
    ''' closes the assistant. Errors are collected one per line and shown together, and no fetch
    ''' happens while any exist.
    ''' </summary>
    Private Sub GetForecast()
        Dim strError As String = ""
        Dim strReportHeader = "WIP Forecaster"
        Dim blnError As Boolean = False

        If Me.ddlPeriods.Text = "" Then
            strError &= "No Period Selected" & vbNewLine
        ElseIf Not IsDate(Me.ddlPeriods.SelectedItem.DataValue) Then
            strError &= "Invalid Period Selected" & vbNewLine
        Else
            ' Gives e.g. "WIP Forecaster For <period text> With Actuals To" plus the actuals date
            ' as day, short month name and four-digit year; a chosen selection later appends "
            ' <option text> [<chosen text>]".
            strReportHeader &= " For " & Me.ddlPeriods.Text & " With Actuals To " & Format(Me.dtpMonthEnd.Value, "dd MMM yyyy")
        End If

        Dim strSelectionKey As String = ""
        ' A selection value above 0 means a filter level was chosen, so a drop-down entry is
        ' required; rblSelect must have a checked item here.
        If Val(Me.rblSelect.CheckedItem.DataValue.ToString) > 0 Then
            If Me.ddlSelection.Text = "" Then
                ' Drops the label's trailing colon, so "Manager:" gives "No Manager Selected".
                strError &= "No " & lblSelection.Text.Substring(0, lblSelection.Text.Length - 1) & " Selected" & vbNewLine
            Else
                strSelectionKey = Me.ddlSelection.SelectedItem.DataValue.ToString()
                strReportHeader &= " " & Me.rblSelect.CheckedItem.DisplayText & " [" & Me.ddlSelection.Text & "]"
            End If
        End If

        If strError <> "" Then
            briteZoGeneral.ShowError(strError)
        Else
            Me.Cursor = Cursors.WaitCursor
            ' Lets the wait cursor paint before the blocking data call.
            Application.DoEvents()

            ' Passes the PYear tag as a Byte, the year-end date as a string, the actuals date, the
            ' selection level as an integer, the selected key (empty for company-wide) and the
            ' dormant check box.
            Dim ds As DataSet = TallyProCommon.TpApp.GetWipForecast2(CByte(ddlPeriods.SelectedItem.Tag), CStr(ddlPeriods.SelectedItem.DataValue), CDate(dtpMonthEnd.Value), CInt(rblSelect.CheckedItem.DataValue.ToString), strSelectionKey, ckhDormant.Checked, blnError)
            ' A Nothing result, blnError set after the call, or anything other than exactly one
            ' table all end with the same message and the cursor restored.
            If IsNothing(ds) Or blnError Then
                Me.Cursor = Cursors.Default
                Application.DoEvents()

                briteZo.briteZoGeneral.ShowError("Error in retrieving fee flow forecast data")
                Exit Sub
            ElseIf ds.Tables.Count <> 1 Then
                Me.Cursor = Cursors.Default
                Application.DoEvents()

                briteZo.briteZoGeneral.ShowError("Error in retrieving fee flow forecast data")
                Exit Sub
            End If

            ' Header also heads the printed pages in grdForecast_InitializePrint.
            Me.Header = strReportHeader

            ' SetGrid takes the year end as a Date, while the fetch above took it as a string.
            SetGrid(ds, CDate(ddlPeriods.SelectedItem.DataValue), CDate(dtpMonthEnd.Value))
            pnlGrid.Visible = True
            Me.Cursor = Cursors.Default
            Application.DoEvents()

            Me.HideFormAssistant()
        End If
    End Sub

    ''' <summary>
    ''' Copies the fetched rows into a fixed 28-column table, derives _lastActualPeriod from the two
    ''' dates, binds the table and lays out headers, widths, formulas and summaries, then sets
    ''' _gridInd. The edit, upload and print handlers address columns by index, so the column order
    ''' here must stay in step with them.
    ''' </summary>
    Private Sub SetGrid(ds As DataSet, YearEnd As Date, ActualsTo As Date)
        Dim intCount As Integer

        Dim CostingType As TallyProCommon.TpCompany.CostingTypes = TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany().CostingType
        Dim strMonths() As String = {"Jan", "Feb", "Mar", "Apr", "May", "Jun", "Jul", "Aug", "Sep", "Oct", "Nov", "Dec"}
        ' The first month column is the month after the year-end month, wrapping December to
        ' January; a March year end starts at Apr.
        Dim bytMonth As Byte = CByte(Month(CDate(Me.ddlPeriods.SelectedItem.DataValue)))
        bytMonth = CByte(IIf(bytMonth = 12, 1, bytMonth + 1))

        Dim dsForecast As New DataSet
        Dim datTable As New DataTable("Table")
        Dim datColumn As DataColumn

        ' Columns 0-5 are text, 6-17 are Prd1-Prd12, then Total 18, NYear 19, WIPBF 20, Charge 21,
        ' Billing 22, WriteOffs 23, Provision 24, WIPCF 25, WOThisPeriod 26 and Status 27.
        datColumn = New DataColumn("JobCode", GetType(String))
        datTable.Columns.Add(datColumn)
        datColumn = New DataColumn("JobDescription", GetType(String))
        datTable.Columns.Add(datColumn)
        datColumn = New DataColumn("ClientCode", GetType(String))
        datTable.Columns.Add(datColumn)
        datColumn = New DataColumn("ClientName", GetType(String))
        datTable.Columns.Add(datColumn)
        datColumn = New DataColumn("Partner", GetType(String))
        datTable.Columns.Add(datColumn)
        datColumn = New DataColumn("Manager", GetType(String))
        datTable.Columns.Add(datColumn)
        datColumn = New DataColumn("Prd1", GetType(Integer))
        datTable.Columns.Add(datColumn)
        datColumn = New DataColumn("Prd2", GetType(Integer))
        datTable.Columns.Add(datColumn)
        datColumn = New DataColumn("Prd3", GetType(Integer))
        datTable.Columns.Add(datColumn)
        datColumn = New DataColumn("Prd4", GetType(Integer))
        datTable.Columns.Add(datColumn)
        datColumn = New DataColumn("Prd5", GetType(Integer))
        datTable.Columns.Add(datColumn)
        datColumn = New DataColumn("Prd6", GetType(Integer))
        datTable.Columns.Add(datColumn)
        datColumn = New DataColumn("Prd7", GetType(Integer))
        datTable.Columns.Add(datColumn)
        datColumn = New DataColumn("Prd8", GetType(Integer))
        datTable.Columns.Add(datColumn)
        datColumn = New DataColumn("Prd9", GetType(Integer))
        datTable.Columns.Add(datColumn)
        datColumn = New DataColumn("Prd10", GetType(Integer))
        datTable.Columns.Add(datColumn)
        datColumn = New DataColumn("Prd11", GetType(Integer))
        datTable.Columns.Add(datColumn)
        datColumn = New DataColumn("Prd12", GetType(Integer))
        datTable.Columns.Add(datColumn)
        datColumn = New DataColumn("Total", GetType(Integer))
        datTable.Columns.Add(datColumn)
        datColumn = New DataColumn("NYear", GetType(Integer))
        datTable.Columns.Add(datColumn)
        datColumn = New DataColumn("WIPBF", GetType(Integer))
        datTable.Columns.Add(datColumn)
        datColumn = New DataColumn("Charge", GetType(Integer))
        datTable.Columns.Add(datColumn)
        datColumn = New DataColumn("Billing", GetType(Integer))
        datTable.Columns.Add(datColumn)
        datColumn = New DataColumn("WriteOffs", GetType(Integer))
        datTable.Columns.Add(datColumn)
        datColumn = New DataColumn("Provision", GetType(Integer))
        datTable.Columns.Add(datColumn)
        datColumn = New DataColumn("WIPCF", GetType(Integer))
        datTable.Columns.Add(datColumn)
        datColumn = New DataColumn("WOThisPeriod", GetType(Integer))
        datTable.Columns.Add(datColumn)
        datColumn = New DataColumn("Status", GetType(Boolean))
        datTable.Columns.Add(datColumn)
        dsForecast.Tables.Add(datTable)

        ' One string per column; DataRowCollection.Add converts each to its column's type.
        Dim NewRow(27) As String
        Dim dr As DataRow
        Dim strValue As String = ""
        Dim strFormula As String = ""

        ' An actuals date on or after the year end means every month is actual, shown as 13; the
        ' loop below replaces this only when some month end falls after the actuals date.
        If DateTime.Compare(ActualsTo, YearEnd) >= 0 Then
            _lastActualPeriod = 13
        Else
            _lastActualPeriod = 0
        End If
        For intCount = 1 To 12
            ' Offset intCount - 12 from the year end gives the end of month intCount of the year,
            ' and the first month end after ActualsTo fixes the count. Example: actuals to the end
            ' of month 3 passes months 1-3 and stops at 4, giving 3; a date before the end of
            ' month 1 gives 0.
            If DateTime.Compare(DateAdd(DateInterval.Month, intCount - 12, YearEnd), ActualsTo) > 0 Then
                _lastActualPeriod = intCount - 1
                Exit For
            End If
        Next

        For Each dr In ds.Tables(0).Rows
            ' Source column Code fills JobCode; the other text columns keep their source names.
            NewRow(0) = dr("Code").ToString

            NewRow(1) = dr("JobDescription").ToString
            NewRow(2) = dr("ClientCode").ToString
            NewRow(3) = dr("ClientName").ToString
            NewRow(4) = dr("Partner").ToString
            NewRow(5) = dr("Manager").ToString

            For intCount = 1 To 12
                strValue = CStr(dr("Val" + intCount.ToString))

                ' Month values, next year and billing are sign-flipped and rounded to whole
                ' numbers by the "0" format, so a source of -1234.6 shows as 1235.
                NewRow(5 + intCount) = Format((Val(strValue)) * -1, "0")
            Next

            ' Total and WIP c/f start at 0 and are given column formulas below; write-off this
            ' period starts at 0 for the user to enter.
            NewRow(18) = "0"

            NewRow(19) = Format((Val(dr("NextYear").ToString)) * -1, "0")

            NewRow(20) = Format(Val(dr("WIPBF").ToString), "0")
            NewRow(21) = Format(Val(dr("ActCharge").ToString), "0")
            NewRow(22) = Format((Val(dr("ActBilling").ToString)) * -1, "0")
            NewRow(23) = Format(Val(dr("ActWO").ToString), "0")

            NewRow(24) = Format(Val(dr("Provision").ToString), "0")

            NewRow(25) = "0"
            NewRow(26) = "0"
            ' Any Status above 0 becomes True, which ticks the Dormant column.
            NewRow(27) = CStr(IIf(dr("Status") > 0, True, False))
            dsForecast.Tables(0).Rows.Add(NewRow)
        Next

        With Me.grdForecast
            ' Binding the data set shows its single table in band 0.
            .DataSource = dsForecast

            .DisplayLayout.Bands(0).Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
            .DisplayLayout.Bands(0).Override.RowSizing = Infragistics.Win.UltraWinGrid.RowSizing.AutoFree
            .DisplayLayout.UseFixedHeaders = True
            .DisplayLayout.Bands(0).Override.FixedHeaderIndicator = Infragistics.Win.UltraWinGrid.FixedHeaderIndicator.Button
            .DisplayLayout.Bands(0).ColHeaderLines = 4

            .DisplayLayout.Bands(0).Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.True
            .DisplayLayout.Bands(0).Override.FilterUIType = Infragistics.Win.UltraWinGrid.FilterUIType.HeaderIcons

            ' group and summary aspects of the bands
            .DisplayLayout.Override.WrapHeaderText = Infragistics.Win.DefaultableBoolean.True


            .DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortSingle

            ' groups
            .DisplayLayout.Bands(0).Columns(0).Header.Caption = CStr(IIf(CostingType = TallyProCommon.TpCompany.CostingTypes.Commercial, "Job Code", "Client Code"))
            ' The six descriptive columns are fixed so they stay in view while the month columns
            ' scroll.
            .DisplayLayout.Bands(0).Columns(0).Header.Fixed = True
            .DisplayLayout.Bands(0).Columns(0).Width = 44

            .DisplayLayout.Bands(0).Columns(1).Header.Caption = "Job Description"
            .DisplayLayout.Bands(0).Columns(1).Header.Fixed = True
            .DisplayLayout.Bands(0).Columns(1).Width = 110
            ' Job Description is hidden for professional costing, where column 0 is captioned
            ' Client Code instead of Job Code.
            .DisplayLayout.Bands(0).Columns(1).Hidden = CBool(IIf(CostingType = TallyProCommon.TpCompany.CostingTypes.Professional, True, False))
            .DisplayLayout.Bands(0).Columns(1).CellMultiLine = Infragistics.Win.DefaultableBoolean.True

            .DisplayLayout.Bands(0).Columns(2).Header.Caption = "Client Code"
            .DisplayLayout.Bands(0).Columns(2).Header.Fixed = True
            .DisplayLayout.Bands(0).Columns(2).Width = 60
            .DisplayLayout.Bands(0).Columns(2).CellMultiLine = Infragistics.Win.DefaultableBoolean.True

            .DisplayLayout.Bands(0).Columns(3).Header.Caption = "Client Name"
            .DisplayLayout.Bands(0).Columns(3).Header.Fixed = True
            .DisplayLayout.Bands(0).Columns(3).Width = 110
            .DisplayLayout.Bands(0).Columns(3).CellMultiLine = Infragistics.Win.DefaultableBoolean.True

            .DisplayLayout.Bands(0).Columns(4).Header.Caption = "Partner"
            .DisplayLayout.Bands(0).Columns(4).Header.Fixed = True
            .DisplayLayout.Bands(0).Columns(4).Width = 65
            .DisplayLayout.Bands(0).Columns(4).CellMultiLine = Infragistics.Win.DefaultableBoolean.True

            .DisplayLayout.Bands(0).Columns(5).Header.Caption = "Manager"
            .DisplayLayout.Bands(0).Columns(5).Header.Fixed = True
            .DisplayLayout.Bands(0).Columns(5).Width = 70
            .DisplayLayout.Bands(0).Columns(5).CellMultiLine = Infragistics.Win.DefaultableBoolean.True

            ' Clears every summary on the band left from an earlier load before they are added
            ' again below; intCount here is whatever the previous loops left, and only selects a
            ' column of that same band.
            Do Until .DisplayLayout.Bands(0).Columns(intCount + 5).Band.Summaries.Count <= 0
                .DisplayLayout.Bands(0).Columns(intCount + 5).Band.Summaries.RemoveAt(0)
            Loop

            ' Covers columns 6 to 27: counts 1-12 are months, 13 Total, 14 Next Year, 15-18 WIP
            ' b/f, Charge, Billing and Write Offs, 19 Provision, 20 WIP c/f, 21 write-off this
            ' period and 22 Dormant.
            For intCount = 1 To 22
                .DisplayLayout.Bands(0).Columns(intCount + 5).AllowRowFiltering = Infragistics.Win.DefaultableBoolean.False
                Select Case intCount
                    ' Months up to _lastActualPeriod (capped at 12) get black "Act" headers and
                    ' the rest fall to the next case as red "For" headers. Each month case
                    ' advances bytMonth, so headers run in calendar order from the first month.
                    Case Is <= IIf(_lastActualPeriod > 12, 12, _lastActualPeriod)
                        .DisplayLayout.Bands(0).Columns(intCount + 5).Header.Caption = strMonths(bytMonth - 1) & vbNewLine & "Act"
                        .DisplayLayout.Bands(0).Columns(intCount + 5).Header.Appearance.ForeColor = System.Drawing.Color.Black
                        .DisplayLayout.Bands(0).Columns(intCount + 5).Width = 44
                        bytMonth = CByte(IIf(bytMonth = 12, 1, bytMonth + 1))
                    ' With _lastActualPeriod 13 this range is empty, and earlier months were
                    ' caught above, so counts of 13 and over always reach their own cases.
                    Case _lastActualPeriod To 12
                        .DisplayLayout.Bands(0).Columns(intCount + 5).Header.Caption = strMonths(bytMonth - 1) & vbNewLine & "For"
                        .DisplayLayout.Bands(0).Columns(intCount + 5).Header.Appearance.ForeColor = System.Drawing.Color.Red
                        .DisplayLayout.Bands(0).Columns(intCount + 5).Width = 44
                        bytMonth = CByte(IIf(bytMonth = 12, 1, bytMonth + 1))
                    Case 13
                        ' The Total column sums the twelve month columns for each row.
                        .DisplayLayout.Bands(0).Columns(intCount + 5).Formula = "[Prd1] + [Prd2] + [Prd3] + [Prd4] + [Prd5] + [Prd6] + [Prd7] + [Prd8] + [Prd9] + [Prd10] + [Prd11] + [Prd12]"
                        .DisplayLayout.Bands(0).Columns(intCount + 5).Header.Caption = "Total"
                        .DisplayLayout.Bands(0).Columns(intCount + 5).Header.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
                        .DisplayLayout.Bands(0).Columns(intCount + 5).Format = "#,##0"
                        .DisplayLayout.Bands(0).Columns(intCount + 5).Width = 47
                    Case 14
                        .DisplayLayout.Bands(0).Columns(intCount + 5).Header.Caption = "Next Year"
                        .DisplayLayout.Bands(0).Columns(intCount + 5).Width = 47
                    Case 15
                        .DisplayLayout.Bands(0).Columns(intCount + 5).Header.Caption = "WIP b/f"
                        .DisplayLayout.Bands(0).Columns(intCount + 5).Width = 47
                    Case 16
                        .DisplayLayout.Bands(0).Columns(intCount + 5).Header.Caption = "Charge"
                        .DisplayLayout.Bands(0).Columns(intCount + 5).Width = 47
                    Case 17
                        .DisplayLayout.Bands(0).Columns(intCount + 5).Header.Caption = "Billing"
                        .DisplayLayout.Bands(0).Columns(intCount + 5).Width = 47
                    Case 18
                        .DisplayLayout.Bands(0).Columns(intCount + 5).Header.Caption = "Write Offs"
                        .DisplayLayout.Bands(0).Columns(intCount + 5).Width = 47
                    Case 19
                        .DisplayLayout.Bands(0).Columns(intCount + 5).Header.Caption = "Provision"
                        ' A red header marks a column the user can still edit; once all months are
                        ' actual (13) it keeps the default colour and
                        ' grdForecast_BeforeEnterEditMode locks it.
                        If _lastActualPeriod < 13 Then
                            .DisplayLayout.Bands(0).Columns(intCount + 5).Header.Appearance.ForeColor = System.Drawing.Color.Red
                        End If
                        .DisplayLayout.Bands(0).Columns(intCount + 5).Width = 47
                    Case 20
                        ' Example: WIP b/f 1000 + charge 200 - billing 300 - write-offs 50 -
                        ' provision 100 gives WIP c/f 750.
                        .DisplayLayout.Bands(0).Columns(intCount + 5).Formula = "[WIPBF] + [Charge] - [Billing] - [WriteOffs] - [Provision]"
                        .DisplayLayout.Bands(0).Columns(intCount + 5).Header.Caption = "WIP c/f"
                        .DisplayLayout.Bands(0).Columns(intCount + 5).Header.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
                        .DisplayLayout.Bands(0).Columns(intCount + 5).Format = "#,##0"
                        .DisplayLayout.Bands(0).Columns(intCount + 5).Width = 47
                    Case 21
                        .DisplayLayout.Bands(0).Columns(intCount + 5).Header.Caption = "Write Off This Period"
                        If _lastActualPeriod < 13 Then
                            .DisplayLayout.Bands(0).Columns(intCount + 5).Header.Appearance.ForeColor = System.Drawing.Color.Red
                        End If
                        .DisplayLayout.Bands(0).Columns(intCount + 5).Width = 47
                    Case 22
                        .DisplayLayout.Bands(0).Columns(intCount + 5).Header.Caption = "Dormant"
                        If _lastActualPeriod < 13 Then
                            .DisplayLayout.Bands(0).Columns(intCount + 5).Header.Appearance.ForeColor = System.Drawing.Color.Red
                        End If
                        .DisplayLayout.Bands(0).Columns(intCount + 5).Width = 24
                End Select

                .DisplayLayout.Bands(0).Columns(intCount + 5).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Right
                .DisplayLayout.Bands(0).Columns(intCount + 5).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
                Dim oColumn As Infragistics.Win.UltraWinGrid.UltraGridColumn
                oColumn = .DisplayLayout.Bands(0).Columns(intCount + 5)
                ' Each of the 22 columns gets a column-total Sum summary shown at both top and
                ' bottom, keyed Smry_Prd plus the column count.
                With .DisplayLayout.Bands(0).Columns(intCount + 5).Band.Summaries.Add("Smry_Prd" + intCount.ToString, Infragistics.Win.UltraWinGrid.SummaryType.Sum, oColumn)
                    .SummaryDisplayArea = Infragistics.Win.UltraWinGrid.SummaryDisplayAreas.BottomFixed Or Infragistics.Win.UltraWinGrid.SummaryDisplayAreas.TopFixed
                    .DisplayFormat = "{0:0}"
                    .Appearance.TextHAlign = Infragistics.Win.HAlign.Right
                End With

                With .DisplayLayout.Bands(0).Columns(intCount + 5).Band
                    .Override.SummaryFooterCaptionVisible = Infragistics.Win.DefaultableBoolean.False
                End With

                ' Month columns also get a running total: strFormula grows by one term each pass,
                ' so month 3's summary is sum([Prd1]) + sum([Prd2]) + sum([Prd3]) and month 12's
                ' is the whole-year total.
                If intCount > 0 And intCount < 13 Then
                    Select Case intCount
                        Case 1
                            strFormula = "sum([Prd1])"
                        Case 2
                            strFormula &= " + sum([Prd2])"
                        Case 3
                            strFormula &= " + sum([Prd3])"
                        Case 4
                            strFormula &= " + sum([Prd4])"
                        Case 5
                            strFormula &= " + sum([Prd5])"
                        Case 6
                            strFormula &= " + sum([Prd6])"
                        Case 7
                            strFormula &= " + sum([Prd7])"
                        Case 8
                            strFormula &= " + sum([Prd8])"
                        Case 9
                            strFormula &= " + sum([Prd9])"
                        Case 10
                            strFormula &= " + sum([Prd10])"
                        Case 11
                            strFormula &= " + sum([Prd11])"
                        Case 12
                            strFormula &= " + sum([Prd12])"
                    End Select

                    oColumn = .DisplayLayout.Bands(0).Columns(intCount + 5)
                    With .DisplayLayout.Bands(0).Columns(intCount + 5).Band.Summaries.Add("CTot_Prd" + intCount.ToString, Infragistics.Win.UltraWinGrid.SummaryType.Formula, oColumn)
                        .SummaryDisplayArea = Infragistics.Win.UltraWinGrid.SummaryDisplayAreas.BottomFixed Or Infragistics.Win.UltraWinGrid.SummaryDisplayAreas.TopFixed
                        .Formula = strFormula
                        .DisplayFormat = "{0:0}"
                        .Appearance.TextHAlign = Infragistics.Win.HAlign.Right
                    End With
                End If
            Next

            .Refresh()
        End With

        ' Enables the upload toolbar action.
        _gridInd = True

    End Sub

    ''' <summary>
    ''' Walks every grid row and sends only rows with tagged cells to UpdateWipForecast, along with
    ''' _lastActualPeriod and a string of codes naming what changed. A failure shows the zero-based
    ''' row index and returns early with _hasChanged still True, which ProcessToolbarClick reads as
    ''' failure.
    ''' </summary>
    Private Sub UploadForecast()
        ' Slots 1-12 hold forecast months by month number, 13 write-off this period, 14 provision
        ' and 15 the dormant value; slot 0 is not written.
        Dim datRow() As Integer = New Integer(15) {}
        Dim strKey As String
        Dim strUpdated As String
        Dim intLastRowIndex As Integer = 0

        btnOk.Enabled = False
        btnCancel.Enabled = False
        Me.lblUpload.Visible = True
        Me.prgUpload.Visible = True
        Application.DoEvents()

        With Me.grdForecast
            ' The bar value is the zero-based row index, so it stops one step short of Maximum.
            Me.prgUpload.Maximum = .Rows.Count
            For intRowCount As Integer = 0 To .Rows.Count - 1
                Me.prgUpload.Value = intRowCount
                Application.DoEvents()

                strKey = .Rows(intRowCount).Cells(0).Value.ToString

                ' Clears the month, write-off and provision slots for each row, so actual months
                ' and untagged extras are sent as 0.
                For intCount As Integer = 1 To 14
                    datRow(intCount) = 0
                Next

                strUpdated = ""

                ' Only forecast months are copied, column c into slot c - 5; e.g. with
                ' _lastActualPeriod 3, columns 9-17 fill slots 4-12. Any tagged month cell sets
                ' code "1".
                For intCount As Integer = 6 + _lastActualPeriod To 17
                    datRow(intCount - 5) = CInt(Val(.Rows(intRowCount).Cells(intCount).Value))
                    If .Rows(intRowCount).Cells(intCount).Tag = 1 Then strUpdated = "1"
                Next
                ' Codes are added in the order checked: "3" provision, "2" write-off, "4" dormant;
                ' edited months plus a write-off give "12".
                If .Rows(intRowCount).Cells(24).Tag = 1 Then datRow(14) = CInt(Val(.Rows(intRowCount).Cells(24).Value)) : strUpdated &= "3"
                If .Rows(intRowCount).Cells(26).Tag = 1 Then datRow(13) = CInt(Val(.Rows(intRowCount).Cells(26).Value)) : strUpdated &= "2"
                If .Rows(intRowCount).Cells(27).Tag = 1 Then datRow(15) = CInt(Val(.Rows(intRowCount).Cells(27).Value)) : strUpdated &= "4"

                ' Rows with no tagged cell are skipped.
                If strUpdated <> "" Then
                    If Not TallyProCommon.TpApp.UpdateWipForecast(CByte(ddlPeriods.SelectedItem.Tag), _lastActualPeriod, strKey, strUpdated, datRow, intLastRowIndex) Then
                        briteZoGeneral.cslMsg("Error In Updating Row " & intRowCount.ToString, MessageBoxButtons.OK, MessageBoxIcon.Information, "", MessageBoxDefaultButton.Button1)
                        Exit Sub
                    End If
                End If

            Next
        End With
        ' Reached only when every row got through.
        _hasChanged = False

    End Sub

    ''' <summary>
    ''' Changing the selection level refills the drop-down for that level.
    ''' </summary>
    Private Sub rblSelect_ValueChanged(sender As Object, e As EventArgs) Handles rblSelect.ValueChanged
        SetSelectionDropDown(Me.rblSelect.CheckedItem.DataValue.ToString)
    End Sub

    ''' <summary>
    ''' Flags edits to month, provision, write-off-this-period and dormant cells: red text and Tag 1
    ''' mark the cell for UploadForecast, and _hasChanged arms the close prompt.
    ''' </summary>
    Private Sub grdForecast_AfterCellUpdate(sender As Object, e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles grdForecast.AfterCellUpdate
        Dim IndexNbr As Integer

        IndexNbr = e.Cell.Column.Index
        ' The range covers all twelve month columns; which of them can actually be edited is
        ' decided in grdForecast_BeforeEnterEditMode.
        If IndexNbr >= 6 AndAlso IndexNbr <= 17 Then
            e.Cell.Appearance.ForeColor = System.Drawing.Color.Red
            e.Cell.Tag = 1
            _hasChanged = True
        Else
            Select Case IndexNbr
                Case 24, 26, 27
                    e.Cell.Appearance.ForeColor = System.Drawing.Color.Red
                    e.Cell.Tag = 1
                    _hasChanged = True
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Rejects an empty entry or one containing a comma, leaving the old value in place.
    ''' </summary>
    Private Sub grdForecast_BeforeCellUpdate(sender As Object, e As Infragistics.Win.UltraWinGrid.BeforeCellUpdateEventArgs) Handles grdForecast.BeforeCellUpdate
        Dim strValue As String = e.NewValue.ToString
        If strValue = "" Then
            e.Cancel = True
        ElseIf InStr(strValue, ",") > 0 Then
            e.Cancel = True
        End If

    End Sub

    ''' <summary>
    ''' Allows editing only forecast month columns (6 + _lastActualPeriod to 17) and, while the year
    ''' is not fully actual, provision, write-off this period and dormant. Example:
    ''' _lastActualPeriod 3 opens columns 9-17; at 13 no column can be edited. Relies on the grid
    ''' having an active cell.
    ''' </summary>
    Private Sub grdForecast_BeforeEnterEditMode(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles grdForecast.BeforeEnterEditMode
        Dim IndexNbr As Integer

        IndexNbr = Me.grdForecast.ActiveCell.Column.Index
        If IndexNbr >= 6 + _lastActualPeriod AndAlso IndexNbr <= 17 Then
            e.Cancel = False
        Else
            Select Case IndexNbr
                Case 24, 26, 27
                    If _lastActualPeriod < 13 Then
                        e.Cancel = False
                    Else
                        e.Cancel = True
                    End If
                Case Else
                    e.Cancel = True
            End Select
        End If

    End Sub

    ''' <summary>
    ''' When Dormant is ticked, refuses the flag if the row still has WIP (checked only under the
    ''' company's dormant deletion settings), forecast billings or a provision, resetting the cell
    ''' to False and showing why.
    ''' </summary>
    Private Sub grdForecast_CellChange(sender As Object, e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles grdForecast.CellChange
        Dim Idx As Integer
        Dim intTotal As Integer

        With Me.grdForecast
            Idx = e.Cell.Column.Index
            Select Case Idx
                Case 27 'Dormant
                    If CType(e.Cell.Text, Boolean) = True Then     'Marked as dormant
                        If (TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.AllowDeleteUnbilledTime = TallyProCommon.TpCompany.DeleteUnbilledEnum.DormantOnly Or TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.AllowDeleteUnbilledTime = TallyProCommon.TpCompany.DeleteUnbilledEnum.DormantOrDeletion) Then
                            ' Remaining WIP is WIP c/f less this period's write-off, and anything
                            ' within plus or minus 1 counts as none: 750 - 749.5 = 0.5 passes, 750
                            ' - 748 = 2 is refused.
                            Dim dblWip As Double = Val(.ActiveRow.Cells(25).Value.ToString) - Val(.ActiveRow.Cells(26).Value.ToString)
                            If dblWip < -1 Or dblWip > 1 Then
                                cslMsg("Cannot mark as dormant - WIP exists", MessageBoxButtons.OK, MessageBoxIcon.Information, "", MessageBoxDefaultButton.Button1)
                                e.Cell.SetValue(False, False)
                                Exit Sub
                            End If
                        End If

                        intTotal = 0
                        ' Sums the forecast months only; actual months are not checked.
                        For intCount As Integer = 6 + _lastActualPeriod To 17
                            intTotal = CInt(intTotal + Val(.ActiveRow.Cells(intCount).Value.ToString))
                        Next
                        If intTotal <> 0 Then
                            cslMsg("Cannot mark as dormant - forecast billings exist", MessageBoxButtons.OK, MessageBoxIcon.Information, "", MessageBoxDefaultButton.Button1)
                            e.Cell.SetValue(False, False)
                            Exit Sub
                        End If

                        If Val(.ActiveRow.Cells(24).Value.ToString) <> 0 Then
                            cslMsg("Cannot mark as dormant - provisions exist", MessageBoxButtons.OK, MessageBoxIcon.Information, "", MessageBoxDefaultButton.Button1)
                            e.Cell.SetValue(False, False)
                        End If
                    End If
            End Select

        End With

    End Sub

    ''' <summary>
    ''' Opens the transactions view filtered on tCode equal to the row's column 0 code, unless that
    ''' code is empty.
    ''' </summary>
    Private Sub grdForecast_DoubleClickRow(sender As Object, e As Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs) Handles grdForecast.DoubleClickRow
        Dim strWhere As String = e.Row.Cells(0).Value.ToString
        If strWhere <> "" Then
            ThisApp.LoadFilteredDataViewForm("CFV_Transactions", "tCode", strWhere)
        End If
    End Sub

    ''' <summary>
    ''' Sets page header, footer and fit-to-one-page-width on every print; orientation and margins
    ''' are set only on the first.
    ''' </summary>
    Private Sub grdForecast_InitializePrint(sender As Object, e As Infragistics.Win.UltraWinGrid.CancelablePrintEventArgs) Handles grdForecast.InitializePrint
        Dim DisplayText As String = fenmeVex.cslAppVars.ThisApp.Name
        Dim strLogoFileName As String = ""

        If Not String.IsNullOrEmpty(strLogoFileName) Then
            DisplayText = fenmeVex.cslAppVars.ThisApp.TranslateText(strLogoFileName)
        End If

        With e.DefaultLogicalPageLayoutInfo
            .FitWidthToPages = 1
            ' Header is the report title set by GetForecast; the tabs split the line into
            ' sections, putting the current date and time ("g" format) in the third.
            .PageHeader = Header & vbTab & vbTab & DateTime.Now.ToString("g")
            ' Footer sections: the user's full name, the application name and the "<#>" page
            ' number placeholder.
            .PageFooter = fenmeVex.cslAppVars.ThisApp.CurrentUser.FullName & vbTab & DisplayText & vbTab & "Page <#>"
            If _firstPrint Then
                ' Landscape with 40 on each margin, which PageSettings measures in hundredths of
                ' an inch; applied once, so later prints keep the settings then held by the print
                ' document.
                e.PrintDocument.DefaultPageSettings.Landscape = True
                e.PrintDocument.DefaultPageSettings.Margins.Top = 40
                e.PrintDocument.DefaultPageSettings.Margins.Bottom = 40
                e.PrintDocument.DefaultPageSettings.Margins.Left = 40
                e.PrintDocument.DefaultPageSettings.Margins.Right = 40
                _firstPrint = False
            End If
        End With
    End Sub

    ''' <summary>
    ''' Colours actual month cells blue and bolds Total, WIP b/f and WIP c/f on each row. Example:
    ''' _lastActualPeriod 3 colours columns 6-8, while 13 is capped to 12 and colours all twelve;
    ''' the loop runs to 30 but the cases reach only column 25.
    ''' </summary>
    Private Sub grdForecast_InitializeRow(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles grdForecast.InitializeRow
        For intdefault As Integer = 0 To 30
            Select Case intdefault
                Case 6 To 5 + Math.Min(_lastActualPeriod, 12)
                    e.Row.Cells(intdefault).Appearance.ForeColor = System.Drawing.Color.Blue
                Case 18, 20, 25
                    e.Row.Cells(intdefault).Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Enter moves to the next cell as Tab would and is marked handled; other keys pass through to
    ''' the grid.
    ''' </summary>
    Private Sub grdForecast_KeyDown(sender As Object, e As KeyEventArgs) Handles grdForecast.KeyDown

        If e.KeyCode = Keys.Enter OrElse e.KeyCode = Keys.Enter Then

            grdForecast.PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.NextCellByTab)
            e.Handled = True

        Else

            e.Handled = False

        End If
    End Sub

#End Region

#End Region

End Class
End Namespace
