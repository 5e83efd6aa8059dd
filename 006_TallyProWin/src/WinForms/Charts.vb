' Charts form that lets the user pick a report view, a grouping, a person or group and a chart
' style, then builds a DataTable of hours and binds it to the chart control. On load the input
' lists are filled and the scheduler info object uci is loaded, and the first activation opens the
' form assistant where the choices are made. btnOk_Click validates the choices. GetData then
' builds the table columns (one per day or per period) and adds one row per selected view through
' the GetEmployee and GetCompany helpers. SetChart binds the result. _dt is shared state: GetData
' replaces it and SetChart reads it, so they must run in that order.
Imports briteZo.talvilixAppVars

Namespace WinForms
Public Class Charts
    Inherits briteZo.briteZoForms.talvilixCustomForm

    ''' <summary>
    ''' Filled by GetSchedulerData during Load and read by GetEmployeePlanned, so it must be loaded
    ''' before any Planned row is built.
    ''' </summary>
    Private uci As Infragistics.Win.UltraWinSchedule.UltraCalendarInfo                          'scheduler info object
    ''' <summary>
    ''' Table bound to the chart and rebuilt by each GetData call; column 0 holds the row label and
    ''' the remaining columns hold one decimal value per day or period.
    ''' </summary>
    Private _dt As DataTable
    ''' <summary>
    ''' Stays False until the first activation, so the assistant opens automatically only once.
    ''' </summary>
    Private _loadInd As Boolean = False
    ''' <summary>
    ''' Two-dimensional table indexed (field, employee): field 0 is the code, field 1 the display
    ''' name, and fields 3 and 4 are numeric hours read by the Planned and Available helpers.
    ''' </summary>
    Private _employees(,) As String
    ''' <summary>
    ''' Same layout as _employees: field 0 is the department code and field 1 the name shown in
    ''' ddlEmployee.
    ''' </summary>
    Private _departments(,) As String

    Private Sub Charts_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Later activations, such as returning from another window, do not reopen the assistant.
        If Not _loadInd Then ShowFormAssistant()
        _loadInd = True
    End Sub

    Private Sub Charts_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        '### This is the form's unload code. Release uci object ###########
        uci = Nothing
    End Sub

    Private Sub Charts_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        chtMain.Dock = DockStyle.Fill
        pnlChart.Dock = DockStyle.Fill
        PopulateInputControls()
        GetSchedulerData()
    End Sub

    Public Overrides Sub SetToolbars()
        MyBase.SetToolbars()
        'sets the toolbar visibility for this form
        ThisApp.SetToolbarVisibility("talvilix_Charts", True)
    End Sub

    Public Overrides Sub ProcessToolbarClick(ByVal Target As String, ByVal Parameter As String)
        'handles clicks on toolbars - in here is each form's specific logic
        Select Case Target
            Case "Print"
                ' Only the printer name is copied from the dialog; a fresh PageSettings is created
                ' and forced to landscape.
                Dim PrinterSettings1 As New System.Drawing.Printing.PrinterSettings()
                Dim PageSettings1 As System.Drawing.Printing.PageSettings
                With Me.PrintDialog1
                    If .ShowDialog() = DialogResult.Cancel Then Exit Sub
                    PrinterSettings1.PrinterName = .PrinterSettings.PrinterName
                End With
                ' Stops when the dialog returns without a printer name.
                If PrinterSettings1.PrinterName = "" Then
                    Exit Sub
                End If
                PageSettings1 = New System.Drawing.Printing.PageSettings
                PageSettings1.Landscape = True
                Try
                    chtMain.PrintChart(PrinterSettings1, PageSettings1)
                Catch ex As Exception
                    ' Print failures are reported to the user instead of propagating out of the
                    ' toolbar handler.
                    MsgBox("Error in printing chart - " & ex.Message)
                End Try
            Case "Options"
                ' Options reopens the same assistant that the first activation shows.
                ShowFormAssistant()
        End Select
    End Sub

    Private Sub PopulateInputControls()
    'this procedure populates the input controls

        '### Load the combo boxes ####################################################
        Dim blnSorted As Boolean = False
        ' Both arrays are kept for the life of the form; rblSelect_ValueChanged and the Planned
        ' and Available helpers search them by code.
        _employees = TallyProCommon.TpApp.GetEmployees(blnSorted)
        _departments = TallyProCommon.TpApp.GetDepartments(blnSorted)

        SetReportTypes()

        '### Set defauylt values ########################################################
        dtpEDate.Value = Now
        ' Setting CheckedIndex raises rblSelect_ValueChanged, which reads _employees, so the
        ' arrays must be loaded before this line.
        rblSelect.CheckedIndex = 0
        ' SetChartTypes also chooses the default chart type.
        SetChartTypes()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        HideFormAssistant()
    End Sub

    Private Sub ddlViewType_AfterCloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddlViewType.AfterCloseUp
        Dim blnViewEnabled As Boolean = True
        ' Keeps the grouping consistent with the report. Work type analysis ignores dView in
        ' GetData, so its view checkboxes are disabled; index 3 switches the grouping to the third
        ' option.
        Select Case ddlViewType.SelectedIndex
            Case 0, 1
                rblSelect.CheckedIndex = 0
            Case 2
                rblSelect.CheckedIndex = 0
                blnViewEnabled = False
            Case 3
                rblSelect.CheckedIndex = 2
        End Select
        uceActual.Enabled = blnViewEnabled
        uceAvailable.Enabled = blnViewEnabled
        uceInvoiced.Enabled = blnViewEnabled
        ucePlanned.Enabled = blnViewEnabled
    End Sub

    Private Sub SetReportTypes()
        ' The index of each name becomes its DataValue and reaches GetData as dType: 0 weekly, 1
        ' monthly, 2 work type analysis.
        Dim arrTypes(2) As String
        arrTypes(0) = "Daily Hours For Week"
        arrTypes(1) = "Daily Hours For Month"
        arrTypes(2) = "Work Type Analysis"

        '### Load the array into the cboStyle combo box ################
        Dim intCount As Integer

        For intCount = 0 To arrTypes.GetUpperBound(0)
            ddlViewType.Items.Add(intCount, arrTypes(intCount))
        Next intCount
    End Sub

    Private Sub SetChartTypes()
        ' Each name's position is used as the chart type number that SetChart casts to the chart
        ' control's ChartType enumeration, so entries must keep their positions.
        Dim hTypes(50) As String
        hTypes(0) = "Column Chart"
        hTypes(1) = "Bar Chart"
        hTypes(2) = "Area Chart"
        hTypes(3) = "Line Chart"
        hTypes(4) = "Pie Chart"
        hTypes(5) = "Bubble Chart"
        hTypes(6) = "Scatter (X-Y) Chart"
        hTypes(7) = "Heat (or Surface) Map Chart"
        hTypes(8) = "Bar 3D Chart"
        hTypes(9) = "Column 3D Chart"
        hTypes(10) = "Area 3D Chart"
        hTypes(11) = "Line 3D Chart"
        hTypes(12) = "Heat Map 3D Chart"
        hTypes(13) = "Pie 3D Chart"
        hTypes(14) = "Financial Chart"
        hTypes(15) = "Stacked Bar Chart"
        hTypes(16) = "Stacked Column Chart"
        hTypes(17) = "Stacked 3D Column Chart"
        hTypes(18) = "Stacked 3D Bar Chart"
        hTypes(19) = "Radar Chart"
        hTypes(20) = "Doughnut Chart"
        hTypes(21) = "Spline Chart"
        hTypes(22) = "Spline-Area hybrid Chart"
        hTypes(23) = "Column-Line hybrid Chart"
        hTypes(24) = "Scatter-Line hybrid Chart"
        hTypes(25) = "Step-Line Chart"
        hTypes(26) = "Step-Line Area Chart"
        hTypes(27) = "Gantt Chart"
        hTypes(28) = "Polar Chart"
        hTypes(29) = "Pareto Chart"
        hTypes(30) = "Stacked Area Chart"
        hTypes(31) = "Stacked Line Chart"
        hTypes(32) = "Stacked Spline Chart"
        hTypes(33) = "Stacked Spline Area Chart"
        hTypes(34) = "Composite Chart"
        hTypes(35) = "Doughnut Chart 3D"
        hTypes(36) = "Cylinder Stack Column Chart 3D"
        hTypes(37) = "Cylinder Stack Bar Chart 3D"
        hTypes(38) = "Cylinder Column Chart 3D"
        hTypes(39) = "Cylinder Bar Chart 3D"
        hTypes(40) = "Box Chart"
        hTypes(41) = "Probability Chart"
        hTypes(42) = "Point Chart 3D"
        hTypes(43) = "Bubble Chart 3D"
        hTypes(44) = "Funnel Chart"
        hTypes(45) = "Funnel Chart 3D"
        hTypes(46) = "Pyramid Chart"
        hTypes(47) = "Pyramid Chart 3D"
        hTypes(48) = "Cone Chart 3D"
        hTypes(49) = "Spline Chart 3D"
        hTypes(50) = "Spline Area Chart 3D"

        '### Load the array into the cboStyle combo box ################
        Dim intCount As Integer

        For intCount = 0 To hTypes.GetUpperBound(0)
            Select Case intCount
                ' Only these eight entries are offered; each keeps its hTypes index as DataValue
                ' while its list position runs 0 to 7.
                Case 0, 3, 4, 9, 11, 13, 16, 17
                    ddlChartTypes.Items.Add(intCount, hTypes(intCount))
                Case Else
                    'Not for us...
            End Select
        Next intCount
        ' This index refers to list position, not to hTypes: position 4 is the fifth item added,
        ' hTypes(13), so Pie 3D Chart is the default.
        ddlChartTypes.SelectedIndex = 4
    End Sub

    Private Sub SetChart(ByVal ChartType As Integer, ByVal ChartHeader As String)
        'this procedure populates the chart controls
        With chtMain
            ' ChartType is the hTypes index taken from the selected list item's DataValue.
            .ChartType = CType(ChartType, Infragistics.UltraChart.Shared.Styles.ChartType)
            .TitleTop.HorizontalAlign = System.Drawing.StringAlignment.Center
            .TitleTop.Text = ChartHeader
            ' GetData must have rebuilt _dt before this call; DataBind runs after DataSource is
            ' set so the chart reads the new table.
            .Data.DataSource = _dt
            .Data.DataBind()
            ' Legend visibility follows the checkbox state at the moment OK is pressed.
            .Legend.Visible = chkLegend.Checked
        End With
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

        '### validation ####################################################################
        Dim intSelection As Integer = 0
        Dim strChartHeader As String = ""  'based on view
        ' Checks run in a fixed order and stop at the first failure; HideFormAssistant is reached
        ' only after every check passes.
        If ddlViewType.Text = "" Then
            MsgBox("No View Type Selected")
            Exit Sub
        End If

        intSelection = CInt(ddlViewType.SelectedItem.DataValue)
        strChartHeader = ddlViewType.SelectedItem.DisplayText

        ' Each ticked view adds a digit: 1 Planned, 2 Actual, 3 Invoiced, 4 Available. GetData
        ' tests the string with Contains; for example, Planned plus Available gives "14".
        Dim strView As String = ""
        If ucePlanned.Checked Then strView += "1"
        If uceActual.Checked Then strView += "2"
        If uceInvoiced.Checked Then strView += "3"
        If uceAvailable.Checked Then strView += "4"
        ' Work type analysis (selection 2) builds its table without views, so an empty view string
        ' is allowed only there.
        If strView = "" And intSelection <> 2 Then
            MsgBox("No View Items Selected")
            Exit Sub
        End If

        ' For weekly or monthly reports grouped by department or company (CheckedIndex above 0),
        ' only one view digit is accepted.
        If rblSelect.CheckedIndex > 0 And intSelection < 2 And strView.Length > 1 Then
            MsgBox("Only One View Can Be Selected By Department Or Company")
            Exit Sub
        End If

        ' When ddlEmployee is disabled, as for company grouping, no selection is required.
        If ddlEmployee.Enabled Then
            If ddlEmployee.Text = "" Then
                ' Strips the trailing colon from the label, so "Employee:" gives "No Employee
                ' Selected".
                MsgBox("No " & lblSelection.Text.Substring(0, lblSelection.Text.Length - 1) & " Selected")
                Exit Sub
            End If
        End If

        If ddlChartTypes.Text = "" Then
            MsgBox("No Chart Type Selected")
            Exit Sub
        End If
        Dim intChartType As Integer = CInt(ddlChartTypes.SelectedItem.DataValue)

        HideFormAssistant()
        Dim strCode As String = ""
        ' With no selected item the code stays empty.
        If Not (IsNothing(ddlEmployee.SelectedItem)) Then strCode = CStr(ddlEmployee.SelectedItem.DataValue)
        ' CheckedIndex is passed as dSel: 0 employee, 1 department, 2 company, matching the Select
        ' Case in GetData.
        GetData(intSelection, CDate(dtpEDate.Value), CByte(rblSelect.CheckedIndex), strCode, strView)
        SetChart(CInt(ddlChartTypes.SelectedItem.DataValue), strChartHeader)
        ' The chart panel is shown only after the table is built and bound.
        pnlChart.Visible = True
    End Sub

    Private Sub GetData(ByVal dType As Integer, ByVal dDate As Date, ByVal dSel As Byte, _
                            ByVal dCode As String, ByVal dView As String)

        Dim wds As DataSet = Nothing
        Dim dtDate, topDate As Date
        Dim y As Integer

        ' A new table on every call, so columns from the previous report never carry over.
        _dt = New DataTable
        If dType <> 2 Then
            ' Label column for the weekly, monthly and annual tables; work type analysis skips it
            ' because its table is replaced below.
            _dt.Columns.Add(CStr(IIf(dSel = 0, "Name", "Type")), Type.GetType("System.String"))
        End If

        Select Case dType
            Case 0  'Weekly
                ' Steps back to Monday. DayOfWeek counts Sunday as 0, so (d+6) Mod 7 gives the
                ' days since Monday: 6 for a Sunday and 2 for a Wednesday.
                topDate = dDate.AddDays(-((CInt(dDate.DayOfWeek) + 6) Mod 7))
                For y = 0 To 6
                    dtDate = topDate.AddDays(y)
                    ' The header is the date formatted in the current culture; helper rows supply
                    ' values in the same day order.
                    _dt.Columns.Add(Format(dtDate, "ddd d MMM"), Type.GetType("System.Decimal"))
                Next

            Case 1  'Monthly
                ' One column per calendar day; the year is passed so February gains its 29th day
                ' in leap years.
                Dim mDays As Integer = GetNumberOfDays(dDate.Month, dDate.Year)
                For y = 1 To mDays
                    dtDate = DateSerial(dDate.Year, dDate.Month, y)
                    _dt.Columns.Add(Format(dtDate, "ddd d MMM"), Type.GetType("System.Decimal"))
                Next

            Case 2  'Work Type Analysis
                ' The query result becomes the chart table unchanged, and the row-building code
                ' below is skipped.
                _dt = TallyProCommon.TpApp.GetWorkTypeAnalysis(dDate, dSel, dCode)
                Exit Sub

            Case 3  'Annual
                ' Periods of the current company year; each Description becomes a column, and the
                ' same table later feeds the company Budget and Actual rows.
                wds = TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.GetPeriodsForYear(TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.YearNumber, False)
                If wds.Tables.Count = 1 Then
                    Dim dtRow As DataRow
                    For Each dtRow In wds.Tables(0).Rows
                        _dt.Columns.Add(dtRow.Item("Description").ToString, Type.GetType("System.Decimal"))
                    Next
                Else
                    ' With any table count other than one, the table keeps only its label column
                    ' and gets no rows.
                    Exit Sub
                End If

        End Select

        '### Now we have the dt structure - populate it ##################################################
        Select Case dSel
            Case 0  'Employee
                ' Each helper returns a string array whose element 0 is the row label and whose
                ' remaining elements follow the day columns in order; the table converts the
                ' strings into its decimal columns.
                If dView.Contains("1") Then _dt.Rows.Add(GetEmployeePlanned(dCode, dType, dDate))
                If dView.Contains("2") Then _dt.Rows.Add(GetEmployeeActual(dCode, dType, dDate, False))
                If dView.Contains("3") Then _dt.Rows.Add(GetEmployeeActual(dCode, dType, dDate, True))
                If dView.Contains("4") Then _dt.Rows.Add(GetEmployeeAvailable(dCode, dType, dDate))
            ' Department grouping adds no rows, so the chart is bound to columns only.
            Case 1  'Department - not implemented yet

            Case 2  'Company
                ' wds is set only in the annual case, so company grouping produces rows only for
                ' the annual report.
                If Not IsNothing(wds) Then
                    If dView.Contains("1") Then _dt.Rows.Add(GetCompanyBudget(wds.Tables(0)))
                    If dView.Contains("2") Then _dt.Rows.Add(GetCompanyActual(wds.Tables(0)))
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Builds the Planned row from the scheduler. For each day it sums the employee's appointments
    ''' in uci, counting an all-day event as a fixed daily amount and a timed one by its length. It
    ''' returns Nothing for report types other than weekly and monthly.
    ''' </summary>
    Private Function GetEmployeePlanned(ByVal eCode As String, ByVal eType As Integer, _
                ByVal eDate As Date) As String()

        Dim empSch As Infragistics.Win.UltraWinSchedule.Appointment
        Dim dtDate As Date
        Dim eHours1, eHours2 As Decimal
        Dim x, y As Integer
        Dim eRows() As String = Nothing

        '### get the FTE value ########################################
        eHours1 = 0
        eHours2 = 0
        ' The daily amount for all-day events is field 3 divided by five, so 37.5 gives 7.5; a
        ' non-numeric value or an unknown code leaves it at 0.
        For x = 0 To _employees.GetUpperBound(1)
            If _employees(0, x) = eCode Then
                If IsNumeric(_employees(3, x)) Then
                    eHours2 = CDec(Val((_employees(3, x))) / 5)
                End If
                Exit For
            End If
        Next

        '### Now the main job ########################################
        Select Case eType
            Case 0  'Weekly
                ' Eight slots, label plus Monday to Sunday, matching the weekly table's eight
                ' columns.
                ReDim eRows(7)
                eRows(0) = "Planned"
                Dim topDate As Date = eDate.AddDays(-((CInt(eDate.DayOfWeek) + 6) Mod 7))
                For y = 0 To 6
                    eHours1 = 0
                    dtDate = topDate.AddDays(y)
                    For Each empSch In Me.uci.GetDay(dtDate, True).Appointments
                        ' Only appointments whose owner key equals the employee code are counted.
                        If empSch.Owner.Key = eCode Then
                            '### add the planned component ####################
                            If empSch.AllDayEvent Then
                                eHours1 = eHours1 + eHours2
                            Else
                                ' Timed appointments count whole minutes converted to hours; 09:00
                                ' to 12:30 is 210 minutes, which gives 3.5.
                                eHours1 = CDec(eHours1 + DateDiff(Microsoft.VisualBasic.DateInterval.Minute, empSch.StartDateTime, empSch.EndDateTime) / 60)
                            End If
                        End If
                    Next
                    ' Two decimals; the DataTable converts the text back to Decimal when the row
                    ' is added.
                    eRows(y + 1) = Format(eHours1, "0.00")
                Next
            Case 1  'Monthly
                Dim mDays As Integer = GetNumberOfDays(eDate.Month, eDate.Year)
                ' Upper bound mDays gives the label plus one slot per day, so a 30-day month
                ' yields 31 slots.
                ReDim eRows(mDays)
                eRows(0) = "Planned"
                For y = 1 To mDays
                    eHours1 = 0
                    dtDate = DateSerial(eDate.Year, eDate.Month, y)
                    For Each empSch In Me.uci.GetDay(dtDate, True).Appointments
                        If empSch.Owner.Key = eCode Then
                            '### add the planned component ####################
                            If empSch.AllDayEvent Then
                                eHours1 = eHours1 + eHours2
                            Else
                                eHours1 = CDec(eHours1 + DateDiff(Microsoft.VisualBasic.DateInterval.Minute, empSch.StartDateTime, empSch.EndDateTime) / 60)
                            End If
                        End If
                    Next
                    eRows(y) = Format(eHours1, "0.00")
                Next
        End Select

        Return eRows

    End Function

    ''' <summary>
    ''' Builds the Actual or Invoiced row from GetDailyHours, which is asked for nDays days starting
    ''' at the week's Monday or the month's first day; the Invoiced flag is passed through and also
    ''' picks the label.
    ''' </summary>
    Private Function GetEmployeeActual(ByVal eCode As String, ByVal eType As Integer, _
                ByVal eDate As Date, ByVal Invoiced As Boolean) As String()

        Dim topDate As Date
        Dim nDays As Byte
        Dim eRows() As String = Nothing

        Select Case eType
            Case 0  'Weekly
                topDate = eDate.AddDays(-((CInt(eDate.DayOfWeek) + 6) Mod 7))
                nDays = 7
            Case 1  'Monthly
                topDate = DateSerial(eDate.Year, eDate.Month, 1)
                nDays = CByte(GetNumberOfDays(eDate.Month, eDate.Year))
        End Select

        Dim eDs As DataSet = TallyProCommon.TpApp.GetDailyHours(topDate, nDays, Invoiced, eCode)

        If Not (IsNothing(eDs)) Then
            If eDs.Tables.Count = 1 Then
                ' One slot per returned column plus the label; only the first row of the result is
                ' read.
                ReDim eRows(eDs.Tables(0).Columns.Count)
                eRows(0) = CStr(IIf(Invoiced, "Invoiced", "Actual"))
                Dim x As Integer
                For x = 0 To eDs.Tables(0).Columns.Count - 1
                    If x < eRows.GetUpperBound(0) Then
                        ' A null cell becomes "" through SNull, and Val("") is 0, so missing days
                        ' chart as 0.
                        eRows(x + 1) = Val(SNull(eDs.Tables(0).Rows(0).Item(x))).ToString
                    End If
                Next
            End If
        End If

        Return eRows
    End Function

    ''' <summary>
    ''' Builds the Available row: field 4 of the employee divided by five on every weekday and 0 on
    ''' Saturday and Sunday, so 40 gives 8.00 for Monday to Friday.
    ''' </summary>
    Private Function GetEmployeeAvailable(ByVal eCode As String, ByVal eType As Integer, _
                 ByVal eDate As Date) As String()

        Dim dtDate As Date
        Dim eHours2 As Decimal
        Dim x, y As Integer
        Dim eRows() As String = Nothing

        eHours2 = 0
        '### get the FTE value ########################################
        For x = 0 To _employees.GetUpperBound(1)
            If _employees(0, x) = eCode Then
                If IsNumeric(_employees(4, x)) Then
                    eHours2 = CDec(Val((_employees(4, x))) / 5)
                End If
                Exit For
            End If
        Next

        Select Case eType
            Case 0  'Weekly
                ReDim eRows(7)
                eRows(0) = "Available"
                Dim eHours1 As Decimal

                Dim topDate As Date = eDate.AddDays(-((CInt(eDate.DayOfWeek) + 6) Mod 7))
                For y = 0 To 6
                    eHours1 = 0
                    dtDate = topDate.AddDays(y)
                    If dtDate.DayOfWeek <> DayOfWeek.Saturday And dtDate.DayOfWeek <> DayOfWeek.Sunday Then
                        eHours1 = eHours2
                    End If
                    eRows(y + 1) = Format(eHours1, "0.00")
                Next

            Case 1  'Monthly
                Dim mDays As Integer = GetNumberOfDays(eDate.Month, eDate.Year)
                ReDim eRows(mDays)
                eRows(0) = "Available"
                Dim eHours1 As Decimal
                For y = 1 To mDays
                    eHours1 = 0
                    dtDate = DateSerial(eDate.Year, eDate.Month, y)
                    If dtDate.DayOfWeek <> DayOfWeek.Saturday And dtDate.DayOfWeek <> DayOfWeek.Sunday Then
                        eHours1 = eHours2
                    End If
                    eRows(y) = Format(eHours1, "0.00")
                Next
        End Select

        Return eRows

    End Function

    ''' <summary>
    ''' Budget row: the Billing value of each period row in order, so entries line up with the
    ''' period columns GetData created from the same table.
    ''' </summary>
    Private Function GetCompanyBudget(ByVal dt As DataTable) As String()

        Dim x As Integer

        Dim eRows() As String = Nothing
        ReDim eRows(dt.Rows.Count)
        eRows(0) = "Budget"

        For x = 0 To dt.Rows.Count - 1
            eRows(x + 1) = dt.Rows(x).Item("Billing").ToString
        Next

        Return eRows

    End Function

    ''' <summary>
    ''' Company Actual row: takes the first column of each GetMonthlyActuals row and negates it, so
    ''' a stored -1200 plots as 1200. The array is sized from the period table, and rows beyond the
    ''' number of periods are dropped by the bound check.
    ''' </summary>
    Private Function GetCompanyActual(ByVal dt As DataTable) As String()

        Dim x As Integer

        Dim eRows() As String = Nothing
        Dim fAct As DataSet = TallyProCommon.TpApp.GetMonthlyActuals(1, "BL")
        If Not (IsNothing(fAct)) Then
            If fAct.Tables.Count = 1 Then
                ReDim eRows(dt.Rows.Count)
                eRows(0) = "Actual"
                For x = 0 To fAct.Tables(0).Rows.Count - 1
                    If x < eRows.GetUpperBound(0) Then
                        eRows(x + 1) = (Val(SNull(fAct.Tables(0).Rows(x).Item(0))) * -1).ToString
                    End If
                Next
            End If
        End If

        Return eRows

    End Function

    ''' <summary>
    ''' Creates a new calendar info object and has Resource.GetData fill it; GetEmployeePlanned
    ''' later reads appointments from it.
    ''' </summary>
    Private Sub GetSchedulerData()
        Dim rsc As New TallyProCommon.Resource
        uci = New Infragistics.Win.UltraWinSchedule.UltraCalendarInfo()
        rsc.GetData(uci)
    End Sub

    ''' <summary>
    ''' Builds a fixed three-employee weekly sample; each split yields eight values, a name plus Mon
    ''' to Sun, matching the eight columns.
    ''' </summary>
    Private Sub GetDataTemp()
        _dt = New DataTable
        _dt.Columns.Add("Name", Type.GetType("System.String"))
        _dt.Columns.Add("Mon", Type.GetType("System.Decimal"))
        _dt.Columns.Add("Tue", Type.GetType("System.Decimal"))
        _dt.Columns.Add("Wed", Type.GetType("System.Decimal"))
        _dt.Columns.Add("Thu", Type.GetType("System.Decimal"))
        _dt.Columns.Add("Fri", Type.GetType("System.Decimal"))
        _dt.Columns.Add("Sat", Type.GetType("System.Decimal"))
        _dt.Columns.Add("Sun", Type.GetType("System.Decimal"))

        Dim s1() As String = Split("Fred|0|2.5|3.5|1.25|7.5|4.25|0", "|")
        Dim s2() As String = Split("Mary|7|6|7.5|7.5|2.5|0|0", "|")
        Dim s3() As String = Split("John|7.5|7.5|7.5|7.5|7.5|0|4", "|")

        _dt.Rows.Add(s1)
        _dt.Rows.Add(s2)
        _dt.Rows.Add(s3)

    End Sub

    ''' <summary>
    ''' Days in a month. The default yearNumber of 0 makes February 28 days, while a leap year gives
    ''' 29; a month outside 1 to 12 returns 0.
    ''' </summary>
    Private Function GetNumberOfDays(ByVal monthNumber As Integer, Optional ByVal yearNumber As Integer = 0) As Integer
        Dim ndays As Integer
        Select Case monthNumber
            Case 1, 3, 5, 7, 8, 10, 12  '31 days
                ndays = 31
            Case 2 '28 or 29 days
                If yearNumber > 0 AndAlso Date.IsLeapYear(yearNumber) Then
                    ndays = 29
                Else
                    ndays = 28
                End If
            Case 4, 6, 9, 11 '30 days
                ndays = 30
        End Select
        Return ndays
    End Function

    Private Function SNull(ByVal o As Object) As String
        'just returns zero length string from null 
        Dim S As String = ""
        Try
            ' o.ToString throws on Nothing; the exception is swallowed and the result stays "".
            S = o.ToString
        Catch ex As Exception
        End Try
        Return S
    End Function

    Private Sub rblSelect_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rblSelect.ValueChanged
        ' Branches on the item value, 1 to 3, whereas btnOk_Click sends the zero-based
        ' CheckedIndex to GetData.
        Select Case rblSelect.Value
            Case 1
                lblSelection.Text = "Employee:"
                ddlEmployee.Enabled = True
                ' Cleared before refilling so that switching grouping does not mix employees and
                ' departments.
                ddlEmployee.Items.Clear()
                Dim x As Integer
                For x = 0 To _employees.GetUpperBound(1)
                    ' The item value is the code passed to GetData, and the text is the display
                    ' name.
                    ddlEmployee.Items.Add(_employees(0, x), _employees(1, x))
                Next
                Try
                    ' Preselects the current user when their number matches an employee code; any
                    ' failure in the assignment is ignored.
                    ddlEmployee.Value = ThisUser.UserNumber
                Catch ex As Exception

                End Try

            Case 2
                lblSelection.Text = "Department:"
                ddlEmployee.Enabled = True
                ddlEmployee.Items.Clear()
                Dim x As Integer
                For x = 0 To _departments.GetUpperBound(1)
                    ddlEmployee.Items.Add(_departments(0, x), _departments(1, x))
                Next

            Case 3
                lblSelection.Text = "Company:"
                ' Disabled so that btnOk_Click skips its selection check.
                ddlEmployee.Enabled = False
        End Select

    End Sub

End Class
End Namespace
