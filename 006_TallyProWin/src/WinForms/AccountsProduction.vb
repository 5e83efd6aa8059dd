' Builds an accounts production report into a grid from nominal ledger balances and per-period
' values: a profit and loss account with balance sheet for one period and year to date, or a
' profit and loss account across every period of a year. PopulateInputControls and the year
' handlers fill the option lists. OK runs ProduceAccounts, whose GetData loads the chart layout
' into Chart, builds and runs one SQL query, and passes its rows to DoAccounts0 or DoAccounts1.
' Both walk Chart in order while advancing a cursor through rows sorted by chart code, writing
' headings, accounts and totals. Toolbar buttons print or export the grid.
Imports C1.Win.C1FlexGrid
Imports Infragistics.Win
Imports briteZo
Imports fenmeVex
Imports Tools
Imports Tools.General
Imports System.IO
Imports System.Globalization
Imports System.Data.SqlClient
Imports TallyProCommon
Imports TallyProCommon.TpApp
Imports TallyProCommon.TpCommon
Imports TallyProCommon.Classes
Imports TallyProCommon.Classes.AppVars
Imports TallyProCommon.Models
Imports TallyProWin.WinForms

Namespace WinForms
''' <summary>
''' The report builders read the option controls directly rather than taking parameters, so every
''' control they consult must hold a usable selection before GetData runs.
''' </summary>
Public Class AccountsProduction
    Inherits briteZoForms.cslCustomForm

    ''' <summary>
    ''' One layout line of the chart. Code ties query rows to this line through their Chart column.
    ''' Level picks what the builders print after the description: 0 lists the accounts under it, 1
    ''' and 2 print running and sub totals, 3 and 4 print net and grand totals, and 5 prints a
    ''' carried figure in period mode. SignChange makes the builders multiply this line's figures by
    ''' -1.
    ''' </summary>
    Public Structure ChartType
        Public Code As Integer
        Public Description As String
        Public Level As Byte
        Public SignChange As Boolean
        Public BlankLines As Byte
    End Structure

    ''' <summary>
    ''' Chart lines in the order returned by the chart query, rebuilt by GetData on every run and
    ''' read in that order by both builders.
    ''' </summary>
    Dim Chart() As ChartType
    ''' <summary>
    ''' Stays False until the form is first activated, so the assistant opens only once and the
    ''' option change handlers do nothing while the form is still being set up.
    ''' </summary>
    Dim _loadInd As Boolean = False
    ''' <summary>
    ''' Set once the balance sheet heading has been written in DoAccounts0, so the heading appears a
    ''' single time per run; it is reset at the start of each run.
    ''' </summary>
    Dim _bsInd As Boolean
    ''' <summary>
    ''' Chart code boundary between profit and loss and balance sheet. DoAccounts0 adds
    ''' brought-forward balances only for codes at or above it and opens the balance sheet heading
    ''' at the first code above it. DoAccounts1 stops at the first code at or above it.
    ''' </summary>
    Dim _firstBSCode As Integer = 50
    Dim acc As Accounting = Nothing

    ''' <summary>
    ''' The company's current year and period, captured once at construction and used as the default
    ''' selections in the year and period lists.
    ''' </summary>
    Dim _yearNumber As Integer
    Dim _periodNumber As Integer

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _yearNumber = ThisTpApp.CurrentTpCompany.YearNumber
        _periodNumber = ThisTpApp.CurrentTpCompany.PeriodNumber
    End Sub

    ''' <summary>
    ''' Opens the options assistant on the first activation only; later activations leave the grid
    ''' as it is.
    ''' </summary>
    Private Sub Forecast_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If Not _loadInd Then
            ShowFormAssistant()
            _loadInd = True
        End If
    End Sub

    ''' <summary>
    ''' Both the grid and its panel fill the form. Printing works only once ProduceAccounts has made
    ''' the panel visible.
    ''' </summary>
    Private Sub Forecast_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        flg.Dock = DockStyle.Fill
        pnlGrid.Dock = DockStyle.Fill

        PopulateInputControls()
    End Sub

    ''' <summary>
    ''' Turns on the toolbar group registered under this form's name, after the base class has set
    ''' up its own toolbars.
    ''' </summary>
    Public Overrides Sub SetToolbars()
        MyBase.SetToolbars()

        briteZo.cslAppVars.ThisApp.SetToolbarVisibility("AccountsProduction", True)
    End Sub

    ''' <summary>
    ''' Dispatches toolbar clicks by target name; targets not listed here are ignored.
    ''' </summary>
    Public Overrides Sub ProcessToolbarClick(Target As String, Parameter As String)
        Dim S As String

        Select Case Target
            Case "AccountsProductionOptions"
                ShowFormAssistant()

            Case "csl_Print"
                ' Printing is skipped until a report has been built, since the panel becomes
                ' visible only in ProduceAccounts.
                If pnlGrid.Visible Then
                    flg.PrintGrid("AccountsProduction", PrintGridFlags.ExtendLastCol Or PrintGridFlags.ShowPreviewDialog, fenmeVex.cslAppVars.ThisApp.CurrentUser.Company.Name, "")
                End If

            Case "csl_ExportExcel"
                ' S stays empty when the save dialog is cancelled, which skips the export below.
                S = ""
                With fleSaveExport
                    .InitialDirectory = CurDir()
                    .Filter = "Excel files (*.xls)|*.xls|All files (*.*)|*.*"
                    .FilterIndex = 1
                    .RestoreDirectory = True
                    .OverwritePrompt = True
                    If .ShowDialog = DialogResult.OK Then S = .FileName
                End With

                If S <> "" Then
                    ' An existing file is deleted before saving. If the delete fails, for example
                    ' because the file is open elsewhere, the user is told and nothing is
                    ' exported.
                    If Dir(S, FileAttribute.Normal) <> "" Then
                        Try
                            Kill(S)
                        Catch oExc As Exception
                            cslMsg("Cannot overwrite existing file - " & oExc.Message, MessageBoxButtons.OK, MessageBoxIcon.Information, "", MessageBoxDefaultButton.Button1)
                            Exit Sub
                        End Try
                    End If
                    flg.SaveExcel(S)
                End If

        End Select
    End Sub

    ''' <summary>
    ''' Fills the option controls: the year lists for both report modes, the nominal code range
    ''' lists and the number formats. The year items are added before the year values are set,
    ''' because a value change fills the matching period list through its ValueChanged handler.
    ''' </summary>
    Private Sub PopulateInputControls()
        Dim _blnError As Boolean = False

        Dim dt As DataTable = GetYearEnds()
        Dim EvItem As ValueListItem

        For Each dr As DataRow In dt.Rows

            ' The all-periods year item carries the year's period count in Tag. GetData and
            ' DoAccounts1 read it back to size the query and the grid columns.
            EvItem = New ValueListItem
            EvItem.DataValue = dr("PYear")
            EvItem.DisplayText = CStr(dr("Description"))
            EvItem.Tag = dr("MaxPeriods")

            ' The period-mode year list gets its own item, without the period count; only
            ' ddlYearAll's items carry it.
            Me.ddlYear1.Items.Add(New ValueListItem(dr("PYear"), CStr(dr("Description"))))
            Me.ddlYearAll.Items.Add(EvItem)
        Next

        ' If the current year is not among the listed year ends, the assignment throws and the
        ' lists are left without a selection.
        Try
            Me.ddlYear1.Value = _yearNumber
            Me.ddlYearAll.Value = _yearNumber
        Catch ex As Exception
        End Try

        dt = Nothing

        'Populate Nominal Selection controls
        Dim DS As DataSet = Accounting.GetNominalAccounts(_blnError)
        ' The nominal lists and number formats are filled only when the account query succeeds
        ' with exactly one table; otherwise the format list stays empty.
        If Not _blnError AndAlso DS.Tables.Count = 1 Then
            For Each dr As DataRow In DS.Tables(0).Rows
                ddlFromNominal.Items.Add(New ValueListItem(dr("Code"), CStr(dr("Code") & "-" & dr("Title"))))
                ddlToNominal.Items.Add(New ValueListItem(dr("Code"), CStr(dr("Code") & "-" & dr("Title"))))
            Next

            Try
                ' Defaults the range to the first and last returned codes, so the whole list is
                ' covered. An empty table throws here and leaves both lists unselected.
                ddlFromNominal.Value = DS.Tables(0).Rows(0)("Code")
                ddlToNominal.Value = DS.Tables(0).Rows(DS.Tables(0).Rows.Count - 1)("Code")
            Catch oExc As Exception
            End Try

            DS = Nothing

            ' The builders apply the chosen format to every value column through
            ' ddlNumberFormat.Text. The first format, whole numbers with thousand separators, is
            ' the default.
            ddlNumberFormat.Items.Add("#,##0")
            ddlNumberFormat.Items.Add("#,##0.00")

            ddlNumberFormat.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Closes the options assistant without producing a report.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        HideFormAssistant()
    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' Period/Year to Date mode needs a period, because GetData converts that selection into
        ' the number of period columns to query.
        If rblSelect.Text = "Period/Year to Date" AndAlso ddlPeriod2.SelectedItem Is Nothing Then
            cslMsg("Please select period to continue.", MessageBoxButtons.OK, MessageBoxIcon.Error, "", MessageBoxDefaultButton.Button1)
            Exit Sub
        End If

        ProduceAccounts()
    End Sub

    ''' <summary>
    ''' Sets the form header and builds the report, then shows the grid panel and hides the
    ''' assistant after GetData returns, whether or not a report was written.
    ''' </summary>
    Private Sub ProduceAccounts()
        Dim Header As String = "Accounts Production"

        Me.Header = Header
        GetData()
        pnlGrid.Visible = True
        HideFormAssistant()
    End Sub

    ''' <summary>
    ''' Loads the chart layout into Chart, then builds one SQL statement whose rows are nominal
    ''' accounts or code groups. Each row has a brought-forward balance and one actual column per
    ''' period, plus an optional budget column per period. The statement is run, the result is
    ''' checked and passed to the builder for the selected mode. Each failure shows an error and
    ''' returns before the grid is touched.
    ''' </summary>
    Sub GetData()
        Dim _blnError As Boolean = False
        Dim I As Integer
        Dim SubQuery As String
        Dim pCount As Integer = -1
        Dim DS As DataSet = Accounting.GetNominalChart()
        Dim dt As DataTable

        ' A Nothing data set means the chart query itself failed. An empty first table means no
        ' chart lines exist, and the builders cannot run without them.
        If DS Is Nothing Then
            ShowError("Failed to get the Nominal Ledger Accounts from Database.")
            Exit Sub
        ElseIf DS.Tables(0) Is Nothing OrElse DS.Tables(0).Rows.Count <= 0 Then
            ShowError("Report cannot be generated. No Chart of Accounts are defined.")
            Exit Sub
        End If

        dt = DS.Tables(0)
        ' Chart is resized to exactly one entry per chart row, replacing any layout from a
        ' previous run.
        ReDim Chart(0 To dt.Rows.Count - 1)
        Dim S As String
        ' Number of periods to fetch, held as a Byte; it decides how many AValue and BValue
        ' columns the query produces.
        Dim _periodNumber As Byte
        For Each dr As DataRow In dt.Rows
            pCount += 1
            Chart(pCount).Code = NullI(dr("Code"))
            Chart(pCount).Description = NullS(dr("Description"))
            Chart(pCount).Level = NullByte(dr("Level"))
            Chart(pCount).SignChange = NullBool(dr("SignChange"))
            Chart(pCount).BlankLines = NullBool(dr("BlankLines"))
        Next
        dt = Nothing

        S = ""
        ' In All Periods mode the all-periods year is copied into ddlYear1, so the year filter
        ' below reads one control in both modes.
        If rblSelect.Text = "All Periods" Then ddlYear1.Value = ddlYearAll.Value

        ' Period mode fetches periods 1 up to the chosen period, which is enough for that period
        ' and its year to date; for example, period 3 gives AValue1 to AValue3. All-periods mode
        ' fetches every period of the year, read from the Tag set in PopulateInputControls.
        Select Case rblSelect.Value
            Case 0
                _periodNumber = CByte(ddlPeriod2.Value)
            Case 1
                _periodNumber = CByte(ddlYearAll.SelectedItem.Tag.ToString)
        End Select

        Dim pYear As Integer
        ' The year is parsed with the invariant culture and written back as plain digits, so only
        ' an integer reaches the SQL text.
        If Not Integer.TryParse(Convert.ToString(ddlYear1.Value), NumberStyles.Integer, CultureInfo.InvariantCulture, pYear) Then
            ShowError("Please select a valid year.")
            Exit Sub
        End If
        Dim yearText As String = pYear.ToString(CultureInfo.InvariantCulture)

        ' Inner query, one row per nominal account of the company. The chart line an account
        ' reports under is ChartCredit when its balance is negative and ChartDebit otherwise, so
        ' an account moves between chart lines with the sign of its balance. A missing
        ' brought-forward balance becomes 0.
        SubQuery = "(SELECT n.csl_Company, n.Code, n.Title, CASE WHEN n.Balance < 0 THEN n.ChartCredit ELSE n.ChartDebit END AS [Chart], ISNULL(n.BalanceBF, 0) AS [BalanceBF]"
        For I = 1 To _periodNumber
            ' One correlated subquery per period reads that period's actual (Value2) for the year;
            ' with two periods the row gains AValue1 and AValue2. A missing PeriodValues row
            ' yields NULL, which the outer ISNULL(SUM()) turns into 0.
            SubQuery = SubQuery & ", (SELECT ISNULL(Value2, 0) FROM PeriodValues WHERE csl_Company = n.csl_Company AND AppObject = 'N' AND Code = n.Code AND PYear = " & yearText & " AND Period = " & I.ToString & ") AS [AValue" & I.ToString & "]"

            ' Budget columns (Value4) are fetched only when a mode will read them: period mode
            ' with the budget box ticked, or all-periods mode with option 1 or 2. The builders
            ' read BValue under the same conditions, so the two tests must stay in step or a read
            ' will hit a missing column.
            If (rblSelect.Value = 0 And chkBudget.Checked) Or (rblSelect.Value = 1 And rblOption.Value > 0) Then
                SubQuery = SubQuery & ", (SELECT ISNULL(Value4, 0) FROM PeriodValues WHERE csl_Company = n.csl_Company AND AppObject = 'N' AND Code = n.Code AND PYear = " & yearText & " AND Period = " & I.ToString & ") AS [BValue" & I.ToString & "]"
            End If
        Next
        ' Restricts accounts to the signed-in user's company.
        SubQuery = SubQuery & " FROM NominalLedger n WHERE n.csl_Company = " & fenmeVex.cslAppVars.ThisApp.CurrentUser.Company.Number
        ' The code range filter applies only while chkNominalRange is unticked, matching the
        ' handler that enables the range lists only in that state.
        If Not chkNominalRange.Checked Then
            Dim fromNominal As Decimal
            Dim toNominal As Decimal
            If Not Decimal.TryParse(Convert.ToString(ddlFromNominal.Value), NumberStyles.Number, CultureInfo.InvariantCulture, fromNominal) OrElse
               Not Decimal.TryParse(Convert.ToString(ddlToNominal.Value), NumberStyles.Number, CultureInfo.InvariantCulture, toNominal) Then
                ShowError("Please select a valid nominal range.")
                Exit Sub
            End If
            ' Codes are compared as decimal numbers, so a range of 100 to 200 includes code
            ' 150.25. Both bounds were parsed with the invariant culture before being written into
            ' the text.
            SubQuery = SubQuery & " AND CAST(n.Code AS decimal(18,2)) BETWEEN " & fromNominal.ToString(CultureInfo.InvariantCulture) & " AND " & toNominal.ToString(CultureInfo.InvariantCulture)
        End If
        ' Alias A names the inner rows for both outer queries below.
        SubQuery &= ") A"

        ' Level 1 rolls accounts up to header codes; level 2 keeps one row per account. Either
        ' way, rows are ordered by chart code first, which the builders rely on when matching rows
        ' to Chart.
        Select Case rblLevel.Value
            Case 1
                ' The group code keeps the three characters before the last three and appends
                ' '.00'. For code 100.25, RIGHT(…, 6) gives '100.25' and LEFT(…, 3) gives '100',
                ' so the account is summed into 100.00; the group's title comes from the joined
                ' ledger row with that code.
                S = "SELECT A.Chart, LEFT(RIGHT(A.Code, 6), 3) + '.00' AS [Code], n2.Title AS [Title], ISNULL(SUM(A.BalanceBF), 0) AS [BalanceBF]"
                For I = 1 To _periodNumber
                    S = S & ", ISNULL(SUM(A.AValue" & I.ToString & "), 0) AS [AValue" & I.ToString & "]"
                    If (rblSelect.Value = 0 And chkBudget.Checked) Or (rblSelect.Value = 1 And rblOption.Value > 0) Then
                        S = S & ", ISNULL(SUM(A.BValue" & I.ToString & "), 0) AS [BValue" & I.ToString & "]"
                    End If
                Next
                ' The outer join keeps groups that have no ledger row of their own, giving them a
                ' NULL title.
                S = S & " FROM " & SubQuery & " LEFT OUTER JOIN NominalLedger n2 ON n2.csl_Company = A.csl_Company AND n2.Code = LEFT(RIGHT(A.Code, 6), 3) + '.00' GROUP BY A.Chart, LEFT(RIGHT(A.Code, 6), 3), n2.Title ORDER BY A.Chart, LEFT(RIGHT(A.Code, 6), 3)"
            Case 2
                ' Grouping on chart, code and title still gives one row per account here. The
                ' values pass through SUM and ISNULL so NULL periods read as 0.
                S = "SELECT A.Chart, A.Code AS [Code], A.Title, ISNULL(SUM(A.BalanceBF), 0) AS [BalanceBF]"
                For I = 1 To _periodNumber
                    S = S & ", ISNULL(SUM(A.AValue" & I.ToString & "), 0) AS [AValue" & I.ToString & "]"
                    If (rblSelect.Value = 0 And chkBudget.Checked) Or (rblSelect.Value = 1 And rblOption.Value > 0) Then
                        S = S & ", ISNULL(SUM(A.BValue" & I.ToString & "), 0) AS [BValue" & I.ToString & "]"
                    End If
                Next
                S = S & " FROM " & SubQuery & " GROUP BY A.Chart, A.Code, A.Title ORDER BY A.Chart, A.Code"
        End Select

        ' Processing continues only when no error is flagged and a table comes back.
        dt = Accounting.GetAccountsData(S, _blnError)
        If Not _blnError AndAlso Not IsNothing(dt) Then
            If dt.Rows.Count <= 0 Then
                ShowError("Report cannot be generated. No Nominal Ledger Accounts are defined.")
                Exit Sub
            End If

            ' Rows are ordered by Chart ascending and SQL Server sorts NULL first, so an account
            ' with no chart entry for its balance side appears as an empty Chart in the first row.
            ' Without this check, the builders would never match that account to any chart line.
            If String.IsNullOrEmpty(dt.Rows(0)("Chart").ToString) Then
                ShowError("Nominal Ledger(s) exist with unassigned 'Chart Debit' or 'Chart Credit' entries." & vbCrLf &
                          "Accounts Production cannot run until affected Nominal Ledger(s) are updated.")
                Exit Sub
            End If

            ' Value 0 is Period/Year to Date and 1 is All Periods, the same mapping used when
            ' choosing the period count above.
            Select Case rblSelect.Value
                Case 0
                    DoAccounts0(dt)

                Case 1
                    DoAccounts1(dt)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Writes the period report: company and title rows, column headings, then for each chart line
    ''' its heading, any total it calls for and the accounts under it, with a balance sheet section.
    ''' Each account row shows the chosen period and the year to date, optionally beside budget and
    ''' variance columns. Totals use three accumulator sets: grp for the accounts under the current
    ''' line, a for running and sub totals, and l for net and grand totals.
    ''' </summary>
    Private Sub DoAccounts0(ByVal dt As DataTable)
        Dim I As Integer, Row As Integer = -1, R As Integer = -1, Level As Integer, J As Integer
        Dim Code As String = ""
        Dim Title As String = ""
        Dim Factor As Integer = 1
        Dim amaxcol As Integer = 0
        Dim spercol As Integer = 0
        Dim smaxcol As Integer = 0
        Dim stotcol As Integer = 0
        Dim avarcol As Integer = 0
        Dim svarcol As Integer = 0
        Dim atotcol As Integer = 0
        Dim apercol As Integer = 0
        Dim sper As Decimal = 0
        Dim stot As Decimal = 0
        Dim sperB As Decimal = 0
        Dim stotB As Decimal = 0
        Dim avar As Decimal = 0
        Dim svar As Decimal = 0
        Dim grpPer As Decimal = 0
        Dim grpTot As Decimal = 0
        Dim grpPerB As Decimal = 0
        Dim grpTotB As Decimal = 0
        Dim aper As Decimal = 0
        Dim atot As Decimal = 0
        Dim aperB As Decimal = 0
        Dim atotB As Decimal = 0
        Dim lper As Decimal = 0
        Dim ltot As Decimal = 0
        Dim lperB As Decimal = 0
        Dim ltotB As Decimal = 0
        Dim PerParam As Decimal = 0
        Dim TotParam As Decimal = 0
        Dim ParamBud As Decimal = 0
        Dim ParamBudTot As Decimal = 0
        ' The chosen period. The query fetched AValue and BValue columns only up to this number,
        ' so it is also the last column read.
        Dim ReportPeriod As Byte = CByte(ddlPeriod2.Value)

        _bsInd = False
        With flg
            ' Drawing is suspended while the grid is filled and restored at the end.
            .Redraw = False

            ' Cell styles for the report: bold totals with a heavier horizontal border, red text
            ' for negatives when chkNegativeRed is ticked, and blue headers.
            Dim sBottomBorder As CellStyle = .Styles.Add("BottomBorder")

            sBottomBorder.Border.Color = Color.Black
            sBottomBorder.Border.Direction = BorderDirEnum.Horizontal
            sBottomBorder.Border.Width = 1

            Dim sFontBold As CellStyle = .Styles.Add("FontBold")

            sFontBold.Font = New Font(sFontBold.Font.Name, sFontBold.Font.Size, FontStyle.Bold)

            Dim sFontBoldBottomBorder As CellStyle = .Styles.Add("FontBoldBottomBorder")

            sFontBoldBottomBorder.Font = New Font(sFontBoldBottomBorder.Font.Name, sFontBoldBottomBorder.Font.Size, FontStyle.Bold)
            sFontBoldBottomBorder.Border.Color = Color.Black
            sFontBoldBottomBorder.Border.Direction = BorderDirEnum.Horizontal
            sFontBoldBottomBorder.Border.Width = 2

            Dim sFontItalic As CellStyle = .Styles.Add("FontItalic")

            sFontItalic.Font = New Font(sFontItalic.Font.Name, sFontItalic.Font.Size, FontStyle.Italic)

            Dim sFontNormal As CellStyle = .Styles.Add("FontNormal")

            sFontNormal.Font = New Font(sFontNormal.Font.Name, sFontNormal.Font.Size, FontStyle.Regular)

            Dim sHeader1 As CellStyle = .Styles.Add("Header1")

            sHeader1.Font = New Font(sHeader1.Font.Name, 12, FontStyle.Bold)
            sHeader1.ForeColor = Color.Blue

            Dim sHeader2 As CellStyle = .Styles.Add("Header2")

            sHeader2.Font = New Font(sHeader2.Font.Name, sHeader2.Font.Size, FontStyle.Bold)
            sHeader2.ForeColor = Color.Blue

            Dim sNegative As CellStyle = .Styles.Add("Negative")

            sNegative.Font = New Font(sNegative.Font.Name, sNegative.Font.Size, sNegative.Font.Style)
            sNegative.ForeColor = Color.Red

            Dim sNegativeFontBold As CellStyle = .Styles.Add("NegativeFontBold")

            sNegativeFontBold.Font = New Font(sNegativeFontBold.Font.Name, sNegativeFontBold.Font.Size, FontStyle.Bold)
            sNegativeFontBold.ForeColor = Color.Red

            Dim sNegativeFontBoldBottomBorder As CellStyle = .Styles.Add("NegativeFontBoldBottomBorder")

            sNegativeFontBoldBottomBorder.Font = New Font(sNegativeFontBoldBottomBorder.Font.Name, sNegativeFontBoldBottomBorder.Font.Size, FontStyle.Bold)
            sNegativeFontBoldBottomBorder.ForeColor = Color.Red
            sNegativeFontBoldBottomBorder.Border.Color = Color.Black
            sNegativeFontBoldBottomBorder.Border.Direction = BorderDirEnum.Horizontal
            sNegativeFontBoldBottomBorder.Border.Width = 2

            Dim sFontBoldTextRight As CellStyle = .Styles.Add("FontBoldTextRight")

            sFontBoldTextRight.Font = New Font(sFontBoldTextRight.Font.Name, sFontBoldTextRight.Font.Size, FontStyle.Bold)
            sFontBoldTextRight.TextAlign = TextAlignEnum.RightCenter

            Dim sFontBoldWrapText As CellStyle = .Styles.Add("FontBoldWrapText")

            sFontBoldWrapText.Font = New Font(sFontBoldWrapText.Font.Name, sFontBoldWrapText.Font.Size, FontStyle.Bold)
            sFontBoldWrapText.TextAlign = TextAlignEnum.RightCenter
            sFontBoldWrapText.WordWrap = True

            ' Clearing the rows drops the previous report before the grid is resized.
            .Rows.Count = 0
            .AllowMerging = AllowMergingEnum.Spill

            .Cols.Count = 40
            ' Rows are allocated generously, at least 1000 or room for every data row plus three
            ' per chart line, and trimmed to the rows used at the end. With 40 data rows and 30
            ' chart lines that is max(1000, 135) = 1000.
            .Rows.Count = Math.Max(1000, dt.Rows.Count + 3 * Chart.Length + 5)

            ' Columns 0 to 5 hold text: titles spill from 0, the code goes in 1, chart
            ' descriptions in 2, header account titles in 3 and other titles in 4. Values start at
            ' column 6.
            .Cols(0).Width = 30
            .Cols(1).Width = 60 'Code
            .Cols(2).Width = 25
            .Cols(3).Width = 25
            .Cols(4).Width = 200 'Particulars
            .Cols(5).Width = 25

            ' Value columns are placed from 6 onward according to the options. With budget and
            ' variance: 6 period actual, 7 period budget, 8 period variance, 9 gap, 10
            ' year-to-date actual, 11 budget, 12 variance. Without budget: 6 period values, 7
            ' period totals (atotcol), 8 gap, 9 year-to-date values, 10 year-to-date totals
            ' (apercol). Columns left at 0 count as absent in the > 0 tests below.
            Dim col As Integer = 6
            'First Column Set: Cols >= 6
            .Cols(col).Width = 75
            .Cols(col).Format = ddlNumberFormat.Text
            amaxcol = col
            If chkBudget.Checked Then
                col += 1
                .Cols(col).Width = 75
                .Cols(col).Format = ddlNumberFormat.Text
                smaxcol = col

                If chkVariance.Checked Then
                    col += 1
                    .Cols(col).Width = 75
                    .Cols(col).Format = ddlNumberFormat.Text
                    avarcol = col
                End If
            Else
                col += 1
                .Cols(col).Width = 75
                .Cols(col).Format = ddlNumberFormat.Text
                atotcol = col
            End If

            col += 1
            .Cols(col).Width = 25

            col += 1
            .Cols(col).Width = 75
            .Cols(col).Format = ddlNumberFormat.Text
            spercol = col
            If chkBudget.Checked Then
                col += 1
                .Cols(col).Width = 75
                .Cols(col).Format = ddlNumberFormat.Text
                stotcol = col

                If chkVariance.Checked Then
                    col += 1
                    .Cols(col).Width = 75
                    .Cols(col).Format = ddlNumberFormat.Text
                    svarcol = col
                End If
            Else
                col += 1
                .Cols(col).Width = 75
                .Cols(col).Format = ddlNumberFormat.Text
                apercol = col
            End If

            ' Drops the spare columns beyond the last one used.
            .Cols.Count = col + 1

            'Report Title
            Level = -1

            ' Row 0 carries the company name in a larger font; row 1 carries the report title with
            ' the period's description.
            .Item(0, 0) = fenmeVex.cslAppVars.ThisApp.CurrentUser.Company.Name
            .SetCellStyle(0, 0, sHeader1)
            .Rows(0).Height = CInt(.Rows.DefaultSize * 1.25)

            .Item(1, 0) = "PROFIT AND LOSS ACCOUNT - " & ddlPeriod2.Text
            .SetCellStyle(1, 0, sHeader2)

            ' Row is the last row written; each step below moves it forward before writing.
            Row = 1

            ' When budget is shown, the Actual/Budget/Variance labels need their own row, so the
            ' caption row moves down by one.
            If chkBudget.Checked Then
                Row += 1
                .Item(Row, amaxcol) = "Actual"
                .SetCellStyle(Row, amaxcol, sFontBoldTextRight)

                .Item(Row, smaxcol) = "Budget"
                .SetCellStyle(Row, smaxcol, sFontBoldTextRight)

                .Item(Row, spercol) = "Actual"
                .SetCellStyle(Row, spercol, sFontBoldTextRight)

                .Item(Row, stotcol) = "Budget"
                .SetCellStyle(Row, stotcol, sFontBoldTextRight)

                If chkVariance.Checked Then
                    .Item(Row, avarcol) = "Variance"
                    .SetCellStyle(Row, avarcol, sFontBoldTextRight)

                    .Item(Row, svarcol) = "Variance"
                    .SetCellStyle(Row, svarcol, sFontBoldTextRight)
                End If
            End If

            ' The Period and Year to Date captions sit above the first column of each set, wrapped
            ' into the taller row.
            .Item(Row + 1, amaxcol) = "Period"
            .SetCellStyle(Row + 1, amaxcol, sFontBoldWrapText)

            .Item(Row + 1, spercol) = "Year to Date"
            .SetCellStyle(Row + 1, spercol, sFontBoldWrapText)

            .Rows(Row + 1).Height = 36

            'Report Body
            For I = 0 To Chart.GetUpperBound(0)
                ' Level still holds the previous chart line's level here, or -1 before the first
                ' line. After a level 0 line and its accounts, a row totalling those accounts is
                ' written and the last account row is underlined. The grp values already carry
                ' that line's sign.
                If Level = 0 Then
                    Row += 1

                    If chkBudget.Checked Then
                        .SetCellStyle(Row - 1, amaxcol, sBottomBorder)
                        .Item(Row, amaxcol) = grpPer
                        If chkNegativeRed.Checked And grpPer < 0 Then
                            .SetCellStyle(Row, amaxcol, sNegativeFontBoldBottomBorder)
                        Else
                            .SetCellStyle(Row, amaxcol, sFontBoldBottomBorder)
                        End If

                        If smaxcol > 0 Then .SetCellStyle(Row - 1, smaxcol, sBottomBorder)
                        If smaxcol > 0 Then
                            .Item(Row, smaxcol) = grpPerB
                            If chkNegativeRed.Checked And grpPerB < 0 Then
                                .SetCellStyle(Row, smaxcol, sNegativeFontBoldBottomBorder)
                            Else
                                .SetCellStyle(Row, smaxcol, sFontBoldBottomBorder)
                            End If
                        End If

                        If avarcol > 0 Then .SetCellStyle(Row - 1, avarcol, sBottomBorder)
                        If avarcol > 0 Then
                            .Item(Row, avarcol) = grpPer - grpPerB
                            If chkNegativeRed.Checked And grpPer - grpPerB < 0 Then
                                .SetCellStyle(Row, avarcol, sNegativeFontBoldBottomBorder)
                            Else
                                .SetCellStyle(Row, avarcol, sFontBoldBottomBorder)
                            End If
                        End If

                        .SetCellStyle(Row - 1, spercol, sBottomBorder)
                        .Item(Row, spercol) = grpTot
                        If chkNegativeRed.Checked And grpTot < 0 Then
                            .SetCellStyle(Row, spercol, sNegativeFontBoldBottomBorder)
                        Else
                            .SetCellStyle(Row, spercol, sFontBoldBottomBorder)
                        End If

                        If stotcol > 0 Then .SetCellStyle(Row - 1, stotcol, sBottomBorder)
                        If stotcol > 0 Then
                            .Item(Row, stotcol) = grpTotB
                            If chkNegativeRed.Checked And grpTotB < 0 Then
                                .SetCellStyle(Row, stotcol, sNegativeFontBoldBottomBorder)
                            Else
                                .SetCellStyle(Row, stotcol, sFontBoldBottomBorder)
                            End If
                        End If

                        If svarcol > 0 Then .SetCellStyle(Row - 1, svarcol, sBottomBorder)
                        If svarcol > 0 Then
                            .Item(Row, svarcol) = grpTot - grpTotB
                            If chkNegativeRed.Checked And grpTot - grpTotB < 0 Then
                                .SetCellStyle(Row, svarcol, sNegativeFontBoldBottomBorder)
                            Else
                                .SetCellStyle(Row, svarcol, sFontBoldBottomBorder)
                            End If
                        End If
                    Else
                        ' Without budget, the line's totals go into the separate total columns
                        ' beside the account values, and the cell above each is underlined.
                        .SetCellStyle(Row - 1, amaxcol, sBottomBorder)
                        .Item(Row, atotcol) = grpPer
                        If chkNegativeRed.Checked And grpPer < 0 Then
                            .SetCellStyle(Row, atotcol, sNegativeFontBold)
                        Else
                            .SetCellStyle(Row, atotcol, sFontBold)
                        End If

                        .SetCellStyle(Row - 1, spercol, sBottomBorder)
                        .Item(Row, apercol) = grpTot
                        If chkNegativeRed.Checked And grpTot < 0 Then
                            .SetCellStyle(Row, apercol, sNegativeFontBold)
                        Else
                            .SetCellStyle(Row, apercol, sFontBold)
                        End If
                    End If
                End If

                ' The first chart code above _firstBSCode opens the balance sheet section with its
                ' own title two rows down; _bsInd stops later lines from repeating it.
                If Chart(I).Code > _firstBSCode And Not _bsInd Then
                    'Start of Balance Sheet, print Title
                    Row += 2

                    .Item(Row, 0) = "BALANCE SHEET - " & ddlPeriod2.Text
                    .SetCellStyle(Row, 0, sHeader2)

                    _bsInd = True
                End If

                ' A blank row separates each chart line from what went before; its code and bold
                ' description follow.
                Row += 2
                .Item(Row, 1) = Chart(I).Code
                .Item(Row, 2) = Chart(I).Description
                .SetCellStyle(Row, 2, sFontBold)

                Level = NullI(Chart(I).Level)
                ' Factor is -1 for lines marked SignChange. It applies to the line's printed
                ' totals and to the accounts listed under it.
                Factor = IIf(Chart(I).SignChange, -1, 1)
                Select Case Level
                    ' Levels 1 and 2 print the a accumulators, the raw sums of all accounts since
                    ' they were last cleared, times this line's Factor. Level 1 keeps the sums, so
                    ' it acts as a running total; level 2 clears them after printing. Example:
                    ' accounts 100 and 200 followed by a level 2 line print 300; account -80
                    ' followed by another level 2 line with SignChange prints 80.
                    Case 1, 2 'Chart, Subtotal
                        If chkBudget.Checked Then
                            .Item(Row, amaxcol) = aper * Factor
                            If chkNegativeRed.Checked And aper * Factor < 0 Then
                                .SetCellStyle(Row, amaxcol, sNegativeFontBoldBottomBorder)
                            Else
                                .SetCellStyle(Row, amaxcol, sFontBoldBottomBorder)
                            End If

                            If smaxcol > 0 Then
                                .Item(Row, smaxcol) = aperB * Factor
                                If chkNegativeRed.Checked And aperB * Factor < 0 Then
                                    .SetCellStyle(Row, smaxcol, sNegativeFontBoldBottomBorder)
                                Else
                                    .SetCellStyle(Row, smaxcol, sFontBoldBottomBorder)
                                End If
                            End If

                            If avarcol > 0 Then
                                .Item(Row, avarcol) = (aper - aperB) * Factor
                                If chkNegativeRed.Checked And (aper - aperB) * Factor < 0 Then
                                    .SetCellStyle(Row, avarcol, sNegativeFontBoldBottomBorder)
                                Else
                                    .SetCellStyle(Row, avarcol, sFontBoldBottomBorder)
                                End If
                            End If

                            .Item(Row, spercol) = atot * Factor
                            If chkNegativeRed.Checked And atot * Factor < 0 Then
                                .SetCellStyle(Row, spercol, sNegativeFontBoldBottomBorder)
                            Else
                                .SetCellStyle(Row, spercol, sFontBoldBottomBorder)
                            End If

                            If stotcol > 0 Then
                                .Item(Row, stotcol) = atotB * Factor
                                If chkNegativeRed.Checked And atotB * Factor < 0 Then
                                    .SetCellStyle(Row, stotcol, sNegativeFontBoldBottomBorder)
                                Else
                                    .SetCellStyle(Row, stotcol, sFontBoldBottomBorder)
                                End If
                            End If

                            If svarcol > 0 Then
                                .Item(Row, svarcol) = (atot - atotB) * Factor
                                If chkNegativeRed.Checked And (atot - atotB) * Factor < 0 Then
                                    .SetCellStyle(Row, svarcol, sNegativeFontBoldBottomBorder)
                                Else
                                    .SetCellStyle(Row, svarcol, sFontBoldBottomBorder)
                                End If
                            End If
                        Else
                            ' Without budget, the totals sit in the total columns, and the cell
                            ' above each is underlined.
                            .SetCellStyle(Row - 1, atotcol, sBottomBorder)
                            .Item(Row, atotcol) = aper * Factor
                            If chkNegativeRed.Checked And aper * Factor < 0 Then
                                .SetCellStyle(Row, atotcol, sNegativeFontBold)
                            Else
                                .SetCellStyle(Row, atotcol, sFontBold)
                            End If

                            .SetCellStyle(Row - 1, apercol, sBottomBorder)
                            .Item(Row, apercol) = atot * Factor
                            If chkNegativeRed.Checked And atot * Factor < 0 Then
                                .SetCellStyle(Row, apercol, sNegativeFontBold)
                            Else
                                .SetCellStyle(Row, apercol, sFontBold)
                            End If
                        End If

                        If Level = 2 Then
                            aper = 0
                            atot = 0
                            aperB = 0
                            atotB = 0
                        End If
                    ' Levels 3 and 4 print the l accumulators, which are cleared only here, so
                    ' they span every account since the previous net or grand total, across
                    ' subtotals. After the 300 and -80 above, a level 3 line prints 220. Both the
                    ' a and l sets are then cleared.
                    Case 3, 4 'NetValue, GrandTotal
                        If chkBudget.Checked Then
                            .Item(Row, amaxcol) = lper * Factor
                            If chkNegativeRed.Checked And lper * Factor < 0 Then
                                .SetCellStyle(Row, amaxcol, sNegativeFontBoldBottomBorder)
                            Else
                                .SetCellStyle(Row, amaxcol, sFontBoldBottomBorder)
                            End If

                            If smaxcol > 0 Then
                                .Item(Row, smaxcol) = lperB * Factor
                                If chkNegativeRed.Checked And lperB * Factor < 0 Then
                                    .SetCellStyle(Row, smaxcol, sNegativeFontBoldBottomBorder)
                                Else
                                    .SetCellStyle(Row, smaxcol, sFontBoldBottomBorder)
                                End If
                            End If

                            If avarcol > 0 Then
                                .Item(Row, avarcol) = (lper - lperB) * Factor
                                If chkNegativeRed.Checked And (lper - lperB) * Factor < 0 Then
                                    .SetCellStyle(Row, avarcol, sNegativeFontBoldBottomBorder)
                                Else
                                    .SetCellStyle(Row, avarcol, sFontBoldBottomBorder)
                                End If
                            End If

                            .Item(Row, spercol) = ltot * Factor
                            If chkNegativeRed.Checked And ltot * Factor < 0 Then
                                .SetCellStyle(Row, spercol, sNegativeFontBoldBottomBorder)
                            Else
                                .SetCellStyle(Row, spercol, sFontBoldBottomBorder)
                            End If

                            If stotcol > 0 Then
                                .Item(Row, stotcol) = ltotB * Factor
                                If chkNegativeRed.Checked And ltotB * Factor < 0 Then
                                    .SetCellStyle(Row, stotcol, sNegativeFontBoldBottomBorder)
                                Else
                                    .SetCellStyle(Row, stotcol, sFontBoldBottomBorder)
                                End If
                            End If

                            If svarcol > 0 Then
                                .Item(Row, svarcol) = (ltot - ltotB) * Factor
                                If chkNegativeRed.Checked And (ltot - ltotB) * Factor < 0 Then
                                    .SetCellStyle(Row, svarcol, sNegativeFontBoldBottomBorder)
                                Else
                                    .SetCellStyle(Row, svarcol, sFontBoldBottomBorder)
                                End If
                            End If
                        Else
                            .SetCellStyle(Row - 1, atotcol, sBottomBorder)
                            .Item(Row, atotcol) = lper * Factor
                            If chkNegativeRed.Checked And lper * Factor < 0 Then
                                .SetCellStyle(Row, atotcol, sNegativeFontBoldBottomBorder)
                            Else
                                .SetCellStyle(Row, atotcol, sFontBoldBottomBorder)
                            End If

                            .SetCellStyle(Row - 1, apercol, sBottomBorder)
                            .Item(Row, apercol) = ltot * Factor
                            If chkNegativeRed.Checked And ltot * Factor < 0 Then
                                .SetCellStyle(Row, apercol, sNegativeFontBoldBottomBorder)
                            Else
                                .SetCellStyle(Row, apercol, sFontBoldBottomBorder)
                            End If
                        End If

                        aper = 0
                        atot = 0
                        aperB = 0
                        atotB = 0
                        ' A grand total also saves its raw figures, so a later level 5 line can
                        ' show them again.
                        If Level = 4 Then
                            PerParam = lper
                            TotParam = ltot
                            ParamBud = lperB
                            ParamBudTot = ltotB
                        End If
                        lper = 0
                        ltot = 0
                        lperB = 0
                        ltotB = 0
                    ' Level 5 prints the figures saved at the last grand total and adds them into
                    ' the l accumulators, so the next net or grand total includes them. For
                    ' example, a grand total of 220, then level 5, then accounts summing 500 give
                    ' a later level 3 of 720.
                    Case 5 'CrossFooter
                        If chkBudget.Checked Then
                            .Item(Row, amaxcol) = PerParam * Factor
                            If chkNegativeRed.Checked And PerParam * Factor < 0 Then
                                .SetCellStyle(Row, amaxcol, sNegativeFontBold)
                            Else
                                .SetCellStyle(Row, amaxcol, sFontBold)
                            End If

                            If smaxcol > 0 Then
                                .Item(Row, smaxcol) = ParamBud * Factor
                                If chkNegativeRed.Checked And ParamBud * Factor < 0 Then
                                    .SetCellStyle(Row, smaxcol, sNegativeFontBold)
                                Else
                                    .SetCellStyle(Row, smaxcol, sFontBold)
                                End If
                            End If

                            If avarcol > 0 Then
                                .Item(Row, avarcol) = (PerParam - ParamBud) * Factor
                                If chkNegativeRed.Checked And (PerParam - ParamBud) * Factor < 0 Then
                                    .SetCellStyle(Row, avarcol, sNegativeFontBold)
                                Else
                                    .SetCellStyle(Row, avarcol, sFontBold)
                                End If
                            End If

                            .Item(Row, spercol) = TotParam * Factor
                            If chkNegativeRed.Checked And TotParam * Factor < 0 Then
                                .SetCellStyle(Row, spercol, sNegativeFontBold)
                            Else
                                .SetCellStyle(Row, spercol, sFontBold)
                            End If

                            If stotcol > 0 Then
                                .Item(Row, stotcol) = ParamBudTot * Factor
                                If chkNegativeRed.Checked And ParamBudTot * Factor < 0 Then
                                    .SetCellStyle(Row, stotcol, sNegativeFontBold)
                                Else
                                    .SetCellStyle(Row, stotcol, sFontBold)
                                End If
                            End If

                            If svarcol > 0 Then
                                .Item(Row, svarcol) = (TotParam - ParamBudTot) * Factor
                                If chkNegativeRed.Checked And (TotParam - ParamBudTot) * Factor < 0 Then
                                    .SetCellStyle(Row, svarcol, sNegativeFontBold)
                                Else
                                    .SetCellStyle(Row, svarcol, sFontBold)
                                End If
                            End If
                        Else
                            .Item(Row, atotcol) = PerParam * Factor
                            If chkNegativeRed.Checked And PerParam * Factor < 0 Then
                                .SetCellStyle(Row, atotcol, sNegativeFontBold)
                            Else
                                .SetCellStyle(Row, atotcol, sFontBold)
                            End If

                            .Item(Row, apercol) = TotParam * Factor
                            If chkNegativeRed.Checked And TotParam * Factor < 0 Then
                                .SetCellStyle(Row, apercol, sNegativeFontBold)
                            Else
                                .SetCellStyle(Row, apercol, sFontBold)
                            End If
                        End If
                        lper = lper + PerParam
                        ltot = ltot + TotParam
                        lperB = lperB + ParamBud
                        ltotB = ltotB + ParamBudTot
                    Case 0
                End Select

                ' The grp accumulators restart for each chart line, so the total row written at
                ' the next line holds only this line's own accounts.
                grpPer = 0
                grpTot = 0
                grpPerB = 0
                grpTotB = 0
                ' R indexes the query rows and only moves forward. Because rows are sorted by
                ' chart code, each chart line consumes the run of rows whose Chart equals its
                ' code. This relies on Chart listing codes in ascending order; rows with a lower
                ' chart code than the current line's, including codes absent from Chart, are
                ' skipped without printing.
                R += 1
                If R <= dt.Rows.Count - 1 Then
                    Do While dt.Rows(R)("Chart") < Chart(I).Code
                        R += 1
                        ' Running out of rows moves straight to the next chart line, whose
                        ' headings and totals are still written; R then stays past the end.
                        If R > dt.Rows.Count - 1 Then Continue For
                    Loop
                    Do While dt.Rows(R)("Chart") = Chart(I).Code
                        Code = NullS(dt.Rows(R)("Code"))
                        Title = NullS(dt.Rows(R)("Title"))
                        sper = NullD(dt.Rows(R)("AValue" & ReportPeriod.ToString))
                        If chkBudget.Checked Then
                            sperB = NullD(dt.Rows(R)("BValue" & ReportPeriod.ToString))
                        End If

                        ' Year to date starts from the brought-forward balance on balance sheet
                        ' lines and from 0 otherwise, then adds each period up to the report
                        ' period. Example: BalanceBF 1,000 with period values 200 and -50 at
                        ' report period 2 gives 1,150 on a balance sheet line and 150 on a profit
                        ' and loss line. The budget figure starts from the same balance.
                        stot = IIf(Chart(I).Code >= _firstBSCode, NullD(dt.Rows(R)("BalanceBF")), 0)
                        stotB = IIf(Chart(I).Code >= _firstBSCode, NullD(dt.Rows(R)("BalanceBF")), 0)
                        svar = 0

                        For J = 1 To ReportPeriod
                            stot = stot + NullD(dt.Rows(R)("AValue" & J.ToString))
                            If chkBudget.Checked Then stotB = stotB + NullD(dt.Rows(R)("BValue" & J.ToString))
                        Next

                        ' Totals accumulate the raw values before this line's Factor, and the
                        ' shown values are signed afterwards. Total lines apply their own Factor
                        ' when printed, so a sign change affects display only, never the sums.
                        aper = aper + sper
                        lper = lper + sper
                        sper = sper * Factor

                        atot = atot + stot
                        ltot = ltot + stot
                        stot = stot * Factor

                        aperB = aperB + sperB
                        lperB = lperB + sperB
                        sperB = sperB * Factor

                        atotB = atotB + stotB
                        ltotB = ltotB + stotB
                        stotB = stotB * Factor

                        ' Variance is the signed actual minus the signed budget, and 0 when
                        ' variance is not shown.
                        avar = IIf(chkBudget.Checked And chkVariance.Checked, sper - sperB, 0)
                        svar = IIf(chkBudget.Checked And chkVariance.Checked, stot - stotB, 0)

                        ' The grp sums use signed values, so the total row matches the figures
                        ' listed above it.
                        grpPer = grpPer + sper
                        grpTot = grpTot + stot
                        grpPerB = grpPerB + sperB
                        grpTotB = grpTotB + stotB

                        ' Accounts whose four figures are all zero are hidden unless chkNilValues
                        ' is ticked; they still count toward every total.
                        If chkNilValues.Checked Or sper <> 0 Or stot <> 0 Or sperB <> 0 Or stotB <> 0 Then
                            Row += 1
                            .Item(Row, 1) = Code

                            ' Codes ending .00, which covers every row under level 1 grouping, are
                            ' treated as headers and placed one column further left than other
                            ' accounts.
                            If Code.EndsWith(".00") Then
                                .Item(Row, 3) = Title
                            Else
                                .Item(Row, 4) = Title
                            End If

                            .Item(Row, amaxcol) = sper
                            If chkNegativeRed.Checked And sper < 0 Then .SetCellStyle(Row, amaxcol, sNegative)

                            If smaxcol > 0 Then
                                .Item(Row, smaxcol) = sperB
                                If chkNegativeRed.Checked And sperB < 0 Then .SetCellStyle(Row, smaxcol, sNegative)
                            End If

                            If avarcol > 0 Then
                                .Item(Row, avarcol) = avar
                                If chkNegativeRed.Checked And avar < 0 Then .SetCellStyle(Row, avarcol, sNegative)
                            End If

                            .Item(Row, spercol) = stot
                            If chkNegativeRed.Checked And stot < 0 Then .SetCellStyle(Row, spercol, sNegative)

                            If stotcol > 0 Then
                                .Item(Row, stotcol) = stotB
                                If chkNegativeRed.Checked And stotB < 0 Then .SetCellStyle(Row, stotcol, sNegative)
                            End If

                            If svarcol > 0 Then
                                .Item(Row, svarcol) = svar
                                If chkNegativeRed.Checked And svar < 0 Then .SetCellStyle(Row, svarcol, sNegative)
                            End If
                        End If

                        ' Moving past the last row ends this chart line's accounts and goes on to
                        ' the next line.
                        R += 1
                        If R > dt.Rows.Count - 1 Then Continue For
                    Loop
                    ' Steps back so the increment at the next chart line lands on the first row
                    ' not yet consumed.
                    R -= 1
                End If
            Next

            ' Trims the preallocated rows to those written and hides the code column unless codes
            ' were asked for.
            .Rows.Count = Row + 1
            .Cols(1).Visible = chkShowCodes.Checked
            .Redraw = True
        End With
    End Sub

    ''' <summary>
    ''' Writes the all-periods report: one value column per period plus a total column, profit and
    ''' loss lines only. Each period column shows actuals, budgets or, under option 2, actuals up to
    ''' ddlActualsTo and budgets after it. The arrays are indexed by period, with slot NumPeriods +
    ''' 1 holding the row total. PerTot feeds running and sub totals, TotTot feeds net and grand
    ''' totals, TotVal the total row after a heading's accounts, and PerVal holds the current
    ''' account.
    ''' </summary>
    Private Sub DoAccounts1(ByVal dt As DataTable)
        Dim I As Integer, Row As Integer = -1, R As Integer = -1, Level As Integer, J As Integer
        Dim Code As String = ""
        Dim Title As String = ""
        Dim Factor As Integer = 1
        Dim ActualsTo As Byte = CByte(ddlActualsTo.Value)
        ' Period count of the selected year. It is the same Tag value GetData used to decide how
        ' many AValue and BValue columns to fetch.
        Dim NumPeriods As Byte = CByte(ddlYearAll.SelectedItem.Tag.ToString)
        Dim PerVal(0 To NumPeriods + 1) As Decimal
        Dim TotVal(0 To NumPeriods + 1) As Decimal
        Dim PerTot(0 To NumPeriods + 1) As Decimal
        Dim TotTot(0 To NumPeriods + 1) As Decimal
        Dim ColTot As Decimal
        Dim HVal As Boolean

        For I = 0 To NumPeriods + 1
            PerVal(I) = 0
            TotVal(I) = 0
            PerTot(I) = 0
            TotTot(I) = 0
        Next

        With flg
            .Redraw = False

            Dim sBottomBorder As CellStyle = .Styles.Add("BottomBorder")

            sBottomBorder.Border.Color = Color.Black
            sBottomBorder.Border.Direction = BorderDirEnum.Horizontal
            sBottomBorder.Border.Width = 1

            Dim sFontBold As CellStyle = .Styles.Add("FontBold")

            sFontBold.Font = New Font(sFontBold.Font.Name, sFontBold.Font.Size, FontStyle.Bold)

            Dim sFontBoldBottomBorder As CellStyle = .Styles.Add("FontBoldBottomBorder")

            sFontBoldBottomBorder.Font = New Font(sFontBoldBottomBorder.Font.Name, sFontBoldBottomBorder.Font.Size, FontStyle.Bold)
            sFontBoldBottomBorder.Border.Color = Color.Black
            sFontBoldBottomBorder.Border.Direction = BorderDirEnum.Horizontal
            sFontBoldBottomBorder.Border.Width = 2

            Dim sFontItalic As CellStyle = .Styles.Add("FontItalic")

            sFontItalic.Font = New Font(sFontItalic.Font.Name, sFontItalic.Font.Size, FontStyle.Italic)

            Dim sFontNormal As CellStyle = .Styles.Add("FontNormal")

            sFontNormal.Font = New Font(sFontNormal.Font.Name, sFontNormal.Font.Size, FontStyle.Regular)

            Dim sHeader1 As CellStyle = .Styles.Add("Header1")

            sHeader1.Font = New Font(sHeader1.Font.Name, 12, FontStyle.Bold)
            sHeader1.ForeColor = Color.Blue

            Dim sHeader2 As CellStyle = .Styles.Add("Header2")

            sHeader2.Font = New Font(sHeader2.Font.Name, sHeader2.Font.Size, FontStyle.Bold)
            sHeader2.ForeColor = Color.Blue

            Dim sNegative As CellStyle = .Styles.Add("Negative")

            sNegative.Font = New Font(sNegative.Font.Name, sNegative.Font.Size, sNegative.Font.Style)
            sNegative.ForeColor = Color.Red

            Dim sNegativeFontBold As CellStyle = .Styles.Add("NegativeFontBold")

            sNegativeFontBold.Font = New Font(sNegativeFontBold.Font.Name, sNegativeFontBold.Font.Size, FontStyle.Bold)
            sNegativeFontBold.ForeColor = Color.Red

            Dim sNegativeFontBoldBottomBorder As CellStyle = .Styles.Add("NegativeFontBoldBottomBorder")

            sNegativeFontBoldBottomBorder.Font = New Font(sNegativeFontBoldBottomBorder.Font.Name, sNegativeFontBoldBottomBorder.Font.Size, FontStyle.Bold)
            sNegativeFontBoldBottomBorder.ForeColor = Color.Red
            sNegativeFontBoldBottomBorder.Border.Color = Color.Black
            sNegativeFontBoldBottomBorder.Border.Direction = BorderDirEnum.Horizontal
            sNegativeFontBoldBottomBorder.Border.Width = 2

            Dim sFontBoldTextRight As CellStyle = .Styles.Add("FontBoldTextRight")

            sFontBoldTextRight.Font = New Font(sFontBoldTextRight.Font.Name, sFontBoldTextRight.Font.Size, FontStyle.Bold)
            sFontBoldTextRight.TextAlign = TextAlignEnum.RightCenter

            Dim sFontBoldWrapText As CellStyle = .Styles.Add("FontBoldWrapText")

            sFontBoldWrapText.Font = New Font(sFontBoldWrapText.Font.Name, sFontBoldWrapText.Font.Size, FontStyle.Bold)
            sFontBoldWrapText.TextAlign = TextAlignEnum.RightCenter
            sFontBoldWrapText.WordWrap = True

            ' Columns and rows are both cleared, so nothing from a previous report layout carries
            ' over.
            .Cols.Count = 0
            .Rows.Count = 0
            .AllowMerging = AllowMergingEnum.Spill

            .Cols.Count = 40
            .Rows.Count = Math.Max(1000, dt.Rows.Count + 3 * Chart.Length + 5)

            .Cols(0).Width = 30
            .Cols(1).Width = 60 'Code
            .Cols(2).Width = 25
            .Cols(3).Width = 25
            .Cols(4).Width = 200 'Particulars
            .Cols(5).Width = 25

            ' Period J goes to column 5 + J. With 12 periods, columns 6 to 17 hold the periods and
            ' column 18 the total, giving 19 columns.
            For I = 1 To NumPeriods + 1
                .Cols(5 + I).Width = 75
                .Cols(5 + I).Format = ddlNumberFormat.Text
            Next

            .Cols.Count = 6 + NumPeriods + 1

            'Report Title
            Level = -1

            .Item(0, 0) = fenmeVex.cslAppVars.ThisApp.CurrentUser.Company.Name
            .SetCellStyle(0, 0, sHeader1)
            .Rows(0).Height = CInt(.Rows.DefaultSize * 1.25)

            .Item(1, 0) = "PROFIT AND LOSS ACCOUNT - " & ddlYearAll.Text
            .SetCellStyle(1, 0, sHeader2)

            Row = 1

            ' Row 2 labels each column Actual, Budget or TOTAL; row 3 shows the period
            ' description.
            Row += 1

            For I = 1 To NumPeriods + 1
                If I = NumPeriods + 1 Then
                    .Item(Row, 5 + I) = "TOTAL"
                Else
                    ' Labels follow the same rblOption rule the values are read with: 0 all
                    ' actual, 1 all budget, 2 actual up to ActualsTo then budget. With ActualsTo
                    ' 6, the columns for periods 1 to 6 read Actual and those from 7 onward read
                    ' Budget.
                    Select Case rblOption.Value
                        Case 0
                            .Item(Row, 5 + I) = "Actual"
                        Case 1
                            .Item(Row, 5 + I) = "Budget"
                        Case 2
                            If I > ActualsTo Then
                                .Item(Row, 5 + I) = "Budget"
                            Else
                                .Item(Row, 5 + I) = "Actual"
                            End If
                    End Select

                    ' Period captions come from ddlActualsTo, which holds this year's periods in
                    ' order. The count check skips captions for periods the list lacks.
                    If ddlActualsTo.Items.Count >= I Then .Item(Row + 1, 5 + I) = ddlActualsTo.Items(I - 1)
                End If

                .SetCellStyle(Row, 5 + I, sFontBoldTextRight)
                .SetCellStyle(Row + 1, 5 + I, sFontBoldWrapText)
                .Rows(Row + 1).Height = 36
            Next

            'Report Body
            For I = 0 To Chart.GetUpperBound(0)
                ' Same rule as the period report: after a level 0 line's accounts, a total row
                ' shows their signed sums per period and for the row total.
                If Level = 0 Then
                    Row += 1

                    For J = 1 To NumPeriods + 1
                        .SetCellStyle(Row - 1, 5 + J, sBottomBorder)
                        .Item(Row, 5 + J) = TotVal(J)
                        If chkNegativeRed.Checked And TotVal(J) < 0 Then
                            .SetCellStyle(Row, 5 + J, sNegativeFontBoldBottomBorder)
                        Else
                            .SetCellStyle(Row, 5 + J, sFontBoldBottomBorder)
                        End If
                    Next
                End If

                ' Only profit and loss is shown. The first chart line at or above _firstBSCode
                ' ends the report, so any lower codes placed after it in Chart are never reached.
                If Chart(I).Code >= _firstBSCode Then Exit For

                Row += 2
                .Item(Row, 1) = Chart(I).Code
                .Item(Row, 2) = Chart(I).Description
                .SetCellStyle(Row, 2, sFontBold)

                Level = NullI(Chart(I).Level)
                Factor = IIf(Chart(I).SignChange, -1, 1)
                ' Level 1 and 2 lines print PerTot times this line's Factor, and level 2 clears it
                ' afterwards. Level 3 and 4 lines print TotTot and clear both sets. Other levels
                ' print only their heading.
                Select Case Level
                    Case 1, 2 'Chart, Subtotal
                        For J = 1 To NumPeriods + 1
                            .SetCellStyle(Row - 1, 5 + J, sBottomBorder)
                            .Item(Row, 5 + J) = PerTot(J) * Factor

                            If chkNegativeRed.Checked And (PerTot(J) * Factor < 0) Then
                                .SetCellStyle(Row, 5 + J, sNegativeFontBoldBottomBorder)
                            Else
                                .SetCellStyle(Row, 5 + J, sFontBoldBottomBorder)
                            End If

                            If Level = 2 Then PerTot(J) = 0 ' Subtotal
                        Next

                    Case 3, 4 'NetValue, GrandTotal
                        For J = 1 To NumPeriods + 1
                            .SetCellStyle(Row - 1, 5 + J, sBottomBorder)
                            .Item(Row, 5 + J) = TotTot(J) * Factor

                            If chkNegativeRed.Checked And (TotTot(J) * Factor < 0) Then
                                .SetCellStyle(Row, 5 + J, sNegativeFontBoldBottomBorder)
                            Else
                                .SetCellStyle(Row, 5 + J, sFontBoldBottomBorder)
                            End If

                            PerTot(J) = 0
                            TotTot(J) = 0
                        Next

                    Case 0
                End Select

                ' TotVal restarts for each chart line, so the total row after a heading covers
                ' only its own accounts.
                For J = 1 To NumPeriods + 1
                    TotVal(J) = 0
                Next
                R += 1
                If R <= dt.Rows.Count - 1 Then
                    Do While dt.Rows(R)("Chart") < Chart(I).Code
                        R += 1
                        If R > dt.Rows.Count - 1 Then Continue For
                    Loop
                    Do While dt.Rows(R)("Chart") = Chart(I).Code
                        Code = NullS(dt.Rows(R)("Code"))
                        Title = NullS(dt.Rows(R)("Title"))

                        ColTot = 0
                        HVal = False

                        ' Reads each period's actual or budget according to the option and adds
                        ' the raw value into PerTot and TotTot. The value is then signed for
                        ' display; ColTot sums the signed values across the row, and HVal records
                        ' whether any is non-zero.
                        For J = 1 To NumPeriods
                            Select Case rblOption.Value
                                Case 0
                                    PerVal(J) = NullD(dt.Rows(R)("AValue" & J.ToString))
                                Case 1
                                    PerVal(J) = NullD(dt.Rows(R)("BValue" & J.ToString))
                                Case 2
                                    If J > ActualsTo Then
                                        PerVal(J) = NullD(dt.Rows(R)("BValue" & J.ToString))
                                    Else
                                        PerVal(J) = NullD(dt.Rows(R)("AValue" & J.ToString))
                                    End If
                            End Select
                            PerTot(J) += PerVal(J)
                            ' Slot NumPeriods + 1 gathers every period, so total lines show the
                            ' year's sum in the TOTAL column.
                            PerTot(NumPeriods + 1) += PerVal(J)
                            TotTot(J) += PerVal(J)
                            TotTot(NumPeriods + 1) += PerVal(J)
                            PerVal(J) = PerVal(J) * Factor
                            ColTot += PerVal(J)
                            If PerVal(J) <> 0 Then HVal = True
                        Next

                        ' Rows with every period zero are hidden unless chkNilValues is ticked.
                        ' PerTot and TotTot already include them; TotVal does not.
                        If chkNilValues.Checked Or HVal Then
                            Row += 1
                            .Item(Row, 1) = Code

                            If Code.EndsWith(".00") Then
                                .Item(Row, 3) = Title
                            Else
                                .Item(Row, 4) = Title
                            End If

                            For J = 1 To NumPeriods
                                .Item(Row, 5 + J) = PerVal(J)
                                If chkNegativeRed.Checked And PerVal(J) < 0 Then .SetCellStyle(Row, 5 + J, sNegative)
                                TotVal(J) += PerVal(J)
                            Next
                            ' The row total goes in the last column, 6 + NumPeriods, and also into
                            ' TotVal's total slot for the heading's total row.
                            .Item(Row, 6 + NumPeriods) = ColTot
                            If chkNegativeRed.Checked And ColTot < 0 Then .SetCellStyle(Row, 6 + NumPeriods, sNegative)
                            TotVal(NumPeriods + 1) += ColTot
                        End If

                        R += 1
                        If R > dt.Rows.Count - 1 Then Continue For
                    Loop
                    ' Same step back as in DoAccounts0, leaving R on the last row consumed.
                    R -= 1
                End If
            Next

            ' Trims the preallocated rows to those written and hides the code column unless codes
            ' were asked for.
            .Rows.Count = Row + 1
            .Cols(1).Visible = chkShowCodes.Checked
            .Redraw = True
        End With
    End Sub

    ''' <summary>
    ''' Shows only the tab holding the period controls for the chosen mode. Before first activation
    ''' the handler does nothing, so changes made during setup leave the tabs as they are.
    ''' </summary>
    Private Sub rblSelect_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rblSelect.ValueChanged
        If _loadInd Then
            Select Case rblSelect.Text
                Case "Period/Year to Date"
                    tabPeriods.Tabs(0).Visible = True
                    tabPeriods.Tabs(1).Visible = False

                    tabPeriods.SelectedTab = tabPeriods.Tabs(0)
                Case "All Periods"
                    tabPeriods.Tabs(0).Visible = False
                    tabPeriods.Tabs(1).Visible = True

                    tabPeriods.SelectedTab = tabPeriods.Tabs(1)
            End Select
        End If
    End Sub

    Private Sub ddlYear1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddlYear1.ValueChanged
        ' Reloads the period list for the period-mode year from GetPeriodEnds; CByte requires the
        ' year number to fit 0 to 255, or the conversion throws. Clearing first stops periods from
        ' different years from mixing.
        Dim dt As DataTable = GetPeriodEnds(CByte(ddlYear1.Value))

        ddlPeriod2.Items.Clear()
        For Each dr As DataRow In dt.Rows
            ddlPeriod2.Items.Add(New ValueListItem(dr("Period"), CStr(dr("Description"))))
        Next
        dt = Nothing

        ' For the company's current year, the current period is preselected; other years get no
        ' preselection here. btnOk_Click refuses to run period mode without a selected period.
        If ddlYear1.Value = _yearNumber Then
            Try
                ddlPeriod2.Value = _periodNumber
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub ddlYearAll_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddlYearAll.ValueChanged
        ' Reloads the ActualsTo periods for the all-periods year. The same list also supplies the
        ' period captions in DoAccounts1.
        Dim dt As DataTable = GetPeriodEnds(CByte(ddlYearAll.Value))

        ddlActualsTo.Items.Clear()
        For Each dr As DataRow In dt.Rows
            ddlActualsTo.Items.Add(New ValueListItem(dr("Period"), CStr(dr("Description"))))
        Next
        dt = Nothing

        ' For the current year, actuals run to the current period. For other years, the value is
        ' set to the number of periods, which selects the last period when periods are numbered 1
        ' to N; with 12 items, that is 12.
        If ddlYearAll.Value = _yearNumber Then
            Try
                ddlActualsTo.Value = _periodNumber
            Catch ex As Exception
            End Try
        Else
            Try
                ddlActualsTo.Value = ddlActualsTo.Items.Count
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub chkBudget_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkBudget.CheckedChanged
        ' Variance is offered only alongside budget figures, matching DoAccounts0, which lays out
        ' variance columns only when budget is ticked.
        lblVariance.Enabled = chkBudget.Checked
        chkVariance.Enabled = chkBudget.Checked
    End Sub

    Private Sub chkNominalRange_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkNominalRange.CheckedChanged
        ' The range lists are usable only while chkNominalRange is unticked, the same state in
        ' which GetData applies the range filter.
        lblFromNominal.Enabled = Not chkNominalRange.Checked
        lblToNominal.Enabled = Not chkNominalRange.Checked
        ddlFromNominal.Enabled = Not chkNominalRange.Checked
        ddlToNominal.Enabled = Not chkNominalRange.Checked
    End Sub

    Private Sub rblOption_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rblOption.ValueChanged
        ' The ActualsTo period matters only for option 2, mixed actuals and budget, so it is
        ' enabled for that option alone. Like the mode handler, this handler does nothing before
        ' first activation.
        If _loadInd Then
            Select Case NullI(rblOption.Value)
                Case 0, 1
                    lblActualsTo.Enabled = False
                    ddlActualsTo.Enabled = False
                Case 2
                    lblActualsTo.Enabled = True
                    ddlActualsTo.Enabled = True
            End Select
        End If
    End Sub
End Class
End Namespace
