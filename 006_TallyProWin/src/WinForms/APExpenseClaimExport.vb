' Builds a month-by-month expense claim export: the user picks an employee (or all employees), a
' date range and a tax rate, and the form loads matching expense-claim transactions into a grouped
' grid, then writes selected rows out as a purchase-invoice CSV. The shared DataTable dt is filled
' by PopulateInputControls and LoadData and is read by SetGrid, so LoadData must run before
' SetGrid. SetGrid derives each grid row's source, type, nominal code, department and tax flag
' from the transaction memo, client and sub code. btnExport_Click then walks the grid's group rows
' and splits each cost into net and tax using the chosen rate. The toolbar print and Excel actions
' work on the same grid, and Header (set in btnOk_Click) becomes the printed page header.
Imports briteZo.briteZoGeneral
Imports briteZo.talvilixAppVars
Imports System.IO
Imports System.Text
Imports System.IO.StringWriter
Imports System.CodeDom.Compiler
Imports Infragistics.Win.UltraWinGrid
Namespace WinForms
Public Class APExpenseClaimExport

    Inherits briteZo.briteZoForms.talvilixCustomForm

#Region " Class Level Variables"
    ''' <summary>
    ''' Holds the most recent query result: the employee list, then the tax ledger, then the expense
    ''' rows; LoadData sets it to Nothing on failure and btnOk_Click relies on that to stop.
    ''' </summary>
    Dim dt As DataTable
    ''' <summary>
    ''' Suffix for the grid's cost summary key; it is incremented after each add so repeated OK
    ''' clicks never try to add a summary with a key already used.
    ''' </summary>
    Dim BandPos As Integer = 1
    ''' <summary>
    ''' True until the first print of this form instance, so landscape and margins are forced only
    ''' once.
    ''' </summary>
    Private _firstPrint As Boolean = True
#End Region

#Region " Public Methods"

    Public Overrides Sub Build()

        MyBase.Build()

        Me.ShowFormAssistant()
    End Sub

    Public Overrides Sub SetToolbars()

        MyBase.SetToolbars()

        ' Shows the toolbar set registered under this form's key.
        ThisApp.SetToolbarVisibility("APExpenseClaimExport", True)

    End Sub
    ''' <summary>
    ''' Dispatches toolbar buttons; print only opens when the grid panel is showing, which happens
    ''' only after a successful OK.
    ''' </summary>
    Public Overrides Sub ProcessToolbarClick(ByVal Target As String, ByVal Parameter As String)

        Select Case Target

            Case "apt_Options"

                Me.ShowFormAssistant()

            Case "talvilix_Print"

                If pnlGrid.Visible = True Then
                    ugpDialog.ShowDialog()
                End If

            Case "talvilix_ExportExcel"

                ' Any exception from the exporter is reported through the generic system error
                ' rather than rethrown.
                If fleSaveExport.ShowDialog <> DialogResult.Cancel Then
                    Try
                        expExcelExport.Export(grdData, fleSaveExport.FileName)
                    Catch ex As Exception
                        ShowSystemError()
                    End Try
                End If

        End Select

    End Sub
#End Region

#Region " Private Methods"

#Region " Form Methods"

    ''' <summary>
    ''' Docking is set at load so the grid fills the panel once btnOk_Click makes the panel visible.
    ''' </summary>
    Private Sub ExpenseClaimExport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Me.grdData.Dock = DockStyle.Fill
        Me.pnlGrid.Dock = DockStyle.Fill

        PopulateInputControls()

    End Sub
    ''' <summary>
    ''' Fills the employee and tax rate drop-downs and defaults the date range to the whole previous
    ''' month; each list is skipped silently if its query reports an error.
    ''' </summary>
    Private Sub PopulateInputControls()

        Dim blnError As Boolean = False
        Dim i As Integer = 0

        ' Only employees of the current user's company whose Status is null or 0 are listed; the
        ' item value is the employee Number, which LoadData later filters on.
        Dim strSQL As String = "SELECT Number, FirstName + ' ' + LastName AS [Name] FROM Employees WHERE csl_Company = " & fenmeVex.talvilixAppVars.ThisApp.CurrentUser.CompanyNumber & " AND ISNULL(Status, 0) = 0 ORDER BY FirstName"
        dt = fenmeVex.talvilixWsHelper.GetDataTable(strSQL, blnError)
        If blnError = False Then
            For i = 0 To dt.Rows.Count - 1

                ddlEmployee.Items.Add(New Infragistics.Win.ValueListItem(dt.Rows(i).Item(0), dt.Rows(i).Item(1).ToString))

            Next
        End If

        Dim dtmToday As Date = Date.Today
        ' DateSerial rolls month 0 back a year, so in January the From date becomes 1 December of
        ' the previous year.
        Me.dtpFrom.Value = DateSerial(dtmToday.Year, dtmToday.Month - 1, 1)
        ' Adds a month to the From date and subtracts a day, giving the last day of that month,
        ' e.g. From 1 February gives To 28 or 29 February.
        Me.dtpTo.Value = DateAdd(DateInterval.Day, -1, DateAdd(DateInterval.Month, 1, CDate(Me.dtpFrom.Value)))

        ' Item value is the ledger Rate, which btnExport_Click divides by 100, so rates are stored
        ' as percentages such as 20.
        strSQL = "SELECT Rate, Title FROM TaxLedger WHERE csl_Company = " & fenmeVex.talvilixAppVars.ThisApp.CurrentUser.CompanyNumber
        dt = fenmeVex.talvilixWsHelper.GetDataTable(strSQL, blnError)
        If blnError = False Then
            For i = 0 To dt.Rows.Count - 1

                ddlTaxRate.Items.Add(New Infragistics.Win.ValueListItem(dt.Rows(i).Item(0), CStr(dt.Rows(i).Item(1))))

            Next
        End If

    End Sub

#End Region

#Region " Button Methods"
    ''' <summary>
    ''' Validates the inputs, loads and shapes the data, then reveals the grid and builds the header
    ''' text used for printing.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

        ' An employee is only required when the all-employees box is unchecked.
        If chkAllEmployees.Checked = False Then
            If IsNothing(ddlEmployee.SelectedItem) Then
                ShowError("No Employee Selected")
                Exit Sub
            End If
        End If


        If IsNothing(ddlTaxRate.SelectedItem) Then
            ShowError("No Tax Rate Selected")
            Exit Sub
        End If

        LoadData()
        ' LoadData leaves dt as Nothing on any failure and has already shown its own message, so
        ' nothing else happens here.
        If dt Is Nothing Then Exit Sub
        Dim blnError As Boolean = False
        ' SetGrid reports a missing department through the ByRef flag; in that case the grid panel
        ' stays hidden and the header is unchanged.
        SetGrid(blnError)

        If blnError = False Then
            Me.pnlGrid.Visible = True
            Me.HideFormAssistant()

            GroupBox2.Enabled = True

            Dim EmpText As String = "All Employees"
            If chkAllEmployees.Checked = False Then
                EmpText = ddlEmployee.SelectedItem.DisplayText
            End If

            ' This header is reused by grdData_InitializePrint as the printed page header, with
            ' dates shown like 01 Feb 2024.
            Me.Header = "Expense Claims For " & EmpText & " From " & Format(dtpFrom.Value, "dd MMM yyyy") & " To " & Format(dtpTo.Value, "dd MMM yyyy")
        End If

    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.HideFormAssistant()

    End Sub

#End Region

#Region " Helper Functions"
    ''' <summary>
    ''' Builds and runs the expense query for the current company, date range and optional employee,
    ''' storing the rows in dt.
    ''' </summary>
    Private Sub LoadData()

        Dim blnError As Boolean = False

        ' The employee clause carries its own leading AND and trailing space so it can sit between
        ' the company filter and the source filter in the SQL string.
        Dim strEmployee As String = ""
        If chkAllEmployees.Checked = False Then
            strEmployee = "AND t.Employee = " & ddlEmployee.SelectedItem.DataValue.ToString & " "
        Else
            strEmployee = ""
        End If

        'Get Data from SQL 
        Try
            ' Only transactions with Source 'EC' are read; Temp ranks memos starting P, B and O as
            ' 1 to 3 (anything else 0) for ordering, and Name_Formatted joins number, first
            ' initial and last name, e.g. 42, Ann, Lee gives 42ALee.
            Dim strSQL As String = _
                        "SELECT " & _
                            "CASE WHEN SUBSTRING(t.Memo, 1, 1) = 'P' " & _
                                "THEN 1 WHEN SUBSTRING(t.Memo, 1, 1) = 'B' " & _
                                "THEN 2 WHEN SUBSTRING(t.Memo, 1, 1) = 'O' " & _
                                "THEN 3 ELSE 0 END AS [Temp], " & _
                            "t.Date AS [Date], " & _
                            "t.JobClientTitle AS [Client], " & _
                            "t.JobTitle AS [Job], " & _
                            "t.SubCode AS [Sub], " & _
                            "t.Cost AS [Cost], " & _
                            "t.Memo AS [Memo], " & _
                            "c.Department AS [JobDept], " & _
                            "e.Department AS [EmployeeDept], " & _
                            "ISNULL(e.Text1, '') AS [ExpCode], " & _
                            "CONVERT(nvarchar(20), Number) + ISNULL(SUBSTRING(FirstName, 1, 1), '') + ISNULL(LastName, '') AS [Name_Formatted], " & _
                            "ISNULL(FirstName, '') + ' ' + ISNULL(LastName, '') AS [Name] " & _
                        "FROM TransLive_V t " & _
                        "LEFT OUTER JOIN CostLedger c ON c.csl_Company = t.csl_Company AND c.Code = t.MainCode " & _
                        "LEFT OUTER JOIN Employees e ON e.csl_Company = t.csl_Company AND e.Number = t.Employee " & _
                        "WHERE t.csl_Company = " & fenmeVex.talvilixAppVars.ThisApp.CurrentUser.CompanyNumber & " " & strEmployee & "AND t.Source = 'EC' " & _
                        "AND t.Date BETWEEN '" & Format(Me.dtpFrom.Value, "dd MMM yyyy") & "' AND '" & Format(Me.dtpTo.Value, "dd MMM yyyy") & "' " & _
                        "ORDER BY Temp, t.Date"

            dt = fenmeVex.talvilixWsHelper.GetDataTable(strSQL, blnError)

            ' A reported query error and a thrown exception both end with dt cleared and a message
            ' shown.
            If blnError = True Then
                dt = Nothing
                ShowError("An error occured while loading the expenses data.")
            End If
        Catch ex As Exception
            dt = Nothing

            MessageBox.Show("An error occured while loading the expenses data.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    ''' <summary>
    ''' Creates a fresh typed table with sixteen columns, converts each expense row into it and
    ''' binds it to the grid grouped by source; sets Errors and stops before binding if any row has
    ''' no department.
    ''' </summary>
    Private Sub SetGrid(ByRef Errors As Boolean)

        Dim ds As New DataSet
        Dim tbl As New DataTable("Table")

        Dim col As DataColumn

        col = New DataColumn("Source", GetType(String))
        tbl.Columns.Add(col)

        col = New DataColumn("Number", GetType(Int32))
        tbl.Columns.Add(col)

        col = New DataColumn("Name", GetType(String))
        tbl.Columns.Add(col)

        col = New DataColumn("Date", GetType(DateTime))
        tbl.Columns.Add(col)

        col = New DataColumn("Client", GetType(String))
        tbl.Columns.Add(col)

        col = New DataColumn("Job", GetType(String))
        tbl.Columns.Add(col)

        col = New DataColumn("Sub", GetType(String))
        tbl.Columns.Add(col)

        col = New DataColumn("Cost", GetType(Decimal))
        tbl.Columns.Add(col)

        col = New DataColumn("Type", GetType(String))
        tbl.Columns.Add(col)

        col = New DataColumn("Memo", GetType(String))
        tbl.Columns.Add(col)

        col = New DataColumn("Code", GetType(Int32))
        tbl.Columns.Add(col)

        col = New DataColumn("Dept", GetType(String))
        tbl.Columns.Add(col)

        col = New DataColumn("Tax", GetType(String))
        tbl.Columns.Add(col)

        col = New DataColumn("Rct", GetType(Boolean))
        tbl.Columns.Add(col)

        col = New DataColumn("ExpCode", GetType(String))
        tbl.Columns.Add(col)

        col = New DataColumn("Name_Formatted", GetType(String))
        tbl.Columns.Add(col)

        ds.Tables.Add(tbl)

        ' One string per column in the same order as the table columns, added as a row array and
        ' converted to each column's type by the DataTable.
        Dim strData(0 To 15) As String

        Dim intNo As Integer = 0

        For Each dr As DataRow In dt.Rows
            intNo = intNo + 1

            ' Source comes from the first memo letter, e.g. a memo starting P gives 1 - Personal;
            ' grouping and the export both depend on the digit at its start.
            strData(0) = GetSource(Microsoft.VisualBasic.Left(dr("Memo").ToString, 1))
            ' Number is a running line count starting at 1, not the employee number.
            strData(1) = intNo.ToString
            strData(2) = dr("Name").ToString
            strData(3) = dr("Date").ToString
            strData(4) = dr("Client").ToString
            strData(5) = dr("Job").ToString
            strData(6) = dr("Sub").ToString
            ' Val parses the leading number of the cost text, so a non-numeric cost becomes 0.00.
            strData(7) = Format(Val(dr("Cost").ToString), "0.00")
            ' Type is characters 5 and 6 of the memo: for the memo P - ML - Lunch it is ML, and
            ' Memo below becomes Lunch from character 10 onward.
            strData(8) = CStr(IIf(dr("Memo").ToString.Length >= 7, _
                                  Mid(dr("Memo").ToString, 5, 2), ""))
            strData(9) = CStr(IIf(dr("Memo").ToString.Length >= 10, _
                                  Mid(dr("Memo").ToString, 10), ""))
            strData(10) = GetNominalCode(dr)
            strData(11) = GetDept(dr)

            ' The first row with no department ends the whole load; GetDept has already shown why.
            If strData(11) = "" Then
                Errors = True
                Exit Sub
            End If

            strData(12) = GetTaxCode(dr)
            ' Rct always starts unticked.
            strData(13) = "False"
            strData(14) = CStr(dr("ExpCode"))
            strData(15) = CStr(dr("Name_Formatted"))

            ds.Tables(0).Rows.Add(strData)

        Next

        With grdData

            ' Clearing the data source first makes the grid drop the previous run's rows before
            ' binding the new set.
            .DataSource = Nothing
            .DataSource = ds

            .DisplayLayout.Bands(0).Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
            ' Group-by view together with the grouped sort on Source makes the top-level grid rows
            ' group rows, one per source, with the expense rows beneath them.
            .DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy

            .DisplayLayout.Bands(0).Columns("Source").Width = 100

            .DisplayLayout.Bands(0).SortedColumns.Add("Source", False, True)

            .DisplayLayout.Bands(0).Columns("Number").Width = 35
            .DisplayLayout.Bands(0).Columns("Name").Width = 100

            .DisplayLayout.Bands(0).Columns("Date").Width = 75
            .DisplayLayout.Bands(0).Columns("Client").Width = 200
            .DisplayLayout.Bands(0).Columns("Job").Width = 200
            .DisplayLayout.Bands(0).Columns("Sub").Width = 40
            .DisplayLayout.Bands(0).Columns("Cost").Width = 75
            .DisplayLayout.Bands(0).Columns("Cost").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Right
            .DisplayLayout.Bands(0).Columns("Cost").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
            ' Adds a cost total shown only in each group's footer, not under the data rows.
            .DisplayLayout.Bands(0).Columns("Cost").Band.Summaries.Add("Smry_Cost" & BandPos.ToString, Infragistics.Win.UltraWinGrid.SummaryType.Sum, .DisplayLayout.Bands(0).Columns("Cost")).SummaryDisplayArea = Infragistics.Win.UltraWinGrid.SummaryDisplayAreas.GroupByRowsFooter Or Infragistics.Win.UltraWinGrid.SummaryDisplayAreas.HideDataRowFooters
            .DisplayLayout.Bands(0).Columns("Cost").Band.Summaries.Item("Smry_Cost" & BandPos.ToString).DisplayFormat = "{0:0.00}"
            .DisplayLayout.Bands(0).Columns("Cost").Band.Summaries.Item("Smry_Cost" & BandPos.ToString).Appearance.TextHAlign = Infragistics.Win.HAlign.Right
            BandPos += 1
            .DisplayLayout.Bands(0).Override.SummaryFooterCaptionVisible = Infragistics.Win.DefaultableBoolean.False

            .DisplayLayout.Bands(0).Columns("Type").Width = 45
            .DisplayLayout.Bands(0).Columns("Memo").Width = 200
            .DisplayLayout.Bands(0).Columns("Code").Width = 45
            .DisplayLayout.Bands(0).Columns("Dept").Width = 45
            .DisplayLayout.Bands(0).Columns("Tax").Width = 30
            .DisplayLayout.Bands(0).Columns("Rct").Width = 45
            .DisplayLayout.Bands(0).Columns("Rct").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
            .DisplayLayout.Bands(0).Columns("Rct").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
            .DisplayLayout.Bands(0).Columns("ExpCode").Width = 10
            ' ExpCode and Name_Formatted stay hidden but are read by the CSV export.
            .DisplayLayout.Bands(0).Columns("ExpCode").Hidden = True
            .DisplayLayout.Bands(0).Columns("Name_Formatted").Width = 10
            .DisplayLayout.Bands(0).Columns("Name_Formatted").Hidden = True
            ' All groups are expanded so every expense row is visible straight away.
            .Rows.ExpandAll(True)
            .Refresh()
        End With

    End Sub

    ''' <summary>
    ''' Maps the first memo letter to a numbered source label; anything other than P, B or O gives a
    ''' single space, which the export never writes out.
    ''' </summary>
    Private Function GetSource(ByVal SourceCode As String) As String
        Dim tmpSource As String

        Select Case SourceCode
            Case "P"
                tmpSource = "1 - Personal"
            Case "B"
                tmpSource = "2 - Barclaycard"
            Case "O"
                tmpSource = "3 - Oyster Card"
            Case Else
                tmpSource = " "
        End Select

        Return tmpSource

    End Function


    ''' <summary>
    ''' Picks the nominal code: rows for the special client title or with sub code ENC are coded by
    ''' the two memo letters at index 4, every other row gets 5010.
    ''' </summary>
    Private Function GetNominalCode(ByVal dr As DataRow) As String

        Dim strNominalCode As String

        If dr("Client").ToString.ToUpper = "ACTION PLANNING" Or dr("Sub").ToString.ToUpper = "ENC" Then
            ' Memos shorter than 7 characters give an empty code and fall to the default branch.
            Dim strAPCost As String = CStr(IIf(dr("Memo").ToString.Length >= 7, _
                                               dr("Memo").ToString.Substring(4, 2), ""))


            Select Case strAPCost
                Case "ML"
                    strNominalCode = "5020"
                Case "TR"
                    strNominalCode = "5020"
                Case "PO"
                    strNominalCode = "7330"
                Case "ST"
                    strNominalCode = "7410"
                Case "SU"
                    strNominalCode = "5030"
                Case "PH"
                    strNominalCode = "7320"
                Case "CE"
                    strNominalCode = "7510"
                Case "OY"
                    strNominalCode = "7420"
                Case "OT"
                    strNominalCode = "7490"
                Case Else
                    strNominalCode = "7490"
            End Select

        Else
            ' Ordinary job rows share a single code regardless of memo.
            strNominalCode = "5010"

        End If


        Return strNominalCode

    End Function


    ''' <summary>
    ''' Gives Y for taxable rows and N otherwise; only the special client or ENC rows with memo
    ''' codes ST, SU or PH are Y, so the export splits tax only for those.
    ''' </summary>
    Private Function GetTaxCode(ByVal dr As DataRow) As String
        Dim strTaxCode As String

        If dr("Client").ToString.ToUpper = "ACTION PLANNING" Or dr("Sub").ToString.ToUpper = "ENC" Then

            Dim strAPCost As String = CStr(IIf(dr("Memo").ToString.Length >= 7, _
                                  dr("Memo").ToString.Substring(4, 2), ""))

            Select Case strAPCost
                Case "ML"
                    strTaxCode = "N"
                Case "TR"
                    strTaxCode = "N"
                Case "PO"
                    strTaxCode = "N"
                Case "ST"
                    strTaxCode = "Y"
                Case "SU"
                    strTaxCode = "Y"
                Case "PH"
                    strTaxCode = "Y"
                Case "CE"
                    strTaxCode = "N"
                Case "OY"
                    strTaxCode = "N"
                Case "OT"
                    strTaxCode = "N"
                Case Else
                    strTaxCode = "N"
            End Select

        Else

            strTaxCode = "N"

        End If

        Return strTaxCode

    End Function
    ''' <summary>
    ''' Chooses the department: the job's department for the special client and for ordinary rows,
    ''' the employee's department for other ENC rows; an empty result shows a message and makes
    ''' SetGrid abort.
    ''' </summary>
    Private Function GetDept(ByVal dr As DataRow) As String

        Dim strDept As String

        If dr("Client").ToString.ToUpper = "ACTION PLANNING" Or dr("Sub").ToString.ToUpper = "ENC" Then

            If dr("Client").ToString.ToUpper = "ACTION PLANNING" Then
                strDept = dr("JobDept").ToString
                If strDept = "" Then
                    MessageBox.Show("One or more Job records do not have a 'Department' set", "Error finding department", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            Else
                strDept = dr("EmployeeDept").ToString
                If strDept = "" Then
                    MessageBox.Show("One or more Employee records do not have a 'Department' set", "Error finding department", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End If

        Else

            strDept = dr("JobDept").ToString
            If strDept = "" Then
                MessageBox.Show("One or more Job records do not have a 'Department' set", "Error finding department", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

        End If

        Return strDept

    End Function

    ''' <summary>
    ''' Sets the print layout each time the grid prints: fit to one page wide, the form header with
    ''' the print time, and the user name, application name and page number in the footer.
    ''' </summary>
    Private Sub grdData_InitializePrint(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinGrid.CancelablePrintEventArgs) Handles grdData.InitializePrint
        Dim strAppName As String = fenmeVex.talvilixAppVars.ThisApp.Name
        Dim strAppTitle As String = ""
        If Not (String.IsNullOrEmpty(strAppTitle)) Then
            strAppName = ThisApp.TranslateText(strAppTitle)
        End If

        With e.DefaultLogicalPageLayoutInfo

            .FitWidthToPages = 1

            ' The tabs push the timestamp to the right-hand section of the header.
            .PageHeader = Me.Header & ControlChars.Tab & ControlChars.Tab & Date.Now.ToString("g")
            .PageFooter = ThisApp.CurrentUser.FullName _
                & ControlChars.Tab & strAppName _
                & ControlChars.Tab & "Page <#>"
        End With

        ' Landscape with 40 hundredths-of-an-inch margins is applied only on the first print;
        ' later prints keep whatever page settings the print document then holds.
        If _firstPrint = True Then
            With e.PrintDocument
                .DefaultPageSettings.Landscape = True
                .DefaultPageSettings.Margins.Top = 40
                .DefaultPageSettings.Margins.Bottom = 40
                .DefaultPageSettings.Margins.Left = 40
                .DefaultPageSettings.Margins.Right = 40
            End With
            _firstPrint = False
        End If
    End Sub
    ''' <summary>
    ''' Shades every row whose sub code is neither ENC nor EXP in light pink so it stands out before
    ''' export.
    ''' </summary>
    Private Sub grdData_InitializeRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles grdData.InitializeRow

        Dim aps As String = e.Row.Cells("Sub").Value.ToString

        If aps <> "ENC" And aps <> "EXP" Then

            e.Row.Appearance.BackColor = Color.LightPink

        End If

    End Sub

#Region " Export Methods"

    ''' <summary>
    ''' Writes one CSV line per source 1 or 2 expense row, stopping with an error if any grid row
    ''' lacks a supplier code.
    ''' </summary>
    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click

        If fleSaveCSV.ShowDialog <> DialogResult.Cancel Then
            Dim strRowText As New StringBuilder
            Dim strFullText As New StringBuilder

            ' Outer loop runs over group rows, inner loop over the expense rows inside each group.
            For i = 0 To grdData.Rows.Count - 1
                For y = 0 To grdData.Rows.All(i).Rows.Count - 1
                    Dim ugrID As UltraGridRow = CType(grdData.Rows.All(i).Rows(y), UltraGridRow)

                    If IsDBNull(ugrID.Cells("ExpCode").Value.ToString) Then
                        Dim strName As String = ugrID.Cells("Name").Value.ToString
                        ShowError("Error in obtaining employee details - No Supplier Code for Employee: " & strName)
                        Exit Sub
                    End If
                    ' The supplier code check runs on every row, including source 3 rows that are
                    ' not exported, so one missing code blocks the whole file.
                    If ugrID.Cells("ExpCode").Value.ToString = "" Then
                        Dim strName As String = ugrID.Cells("Name").Value.ToString
                        ShowError("Error in obtaining employee details - No Supplier Code for Employee: " & strName)
                        Exit Sub
                    End If

                    ' Takes the leading digit of the source label; a blank source gives a single
                    ' space and is skipped.
                    Dim strSource As String = ugrID.Cells("Source").Value.ToString.Substring(0, 1)

                    If strSource = "1" Or strSource = "2" Then
                        strRowText = New StringBuilder

                        Dim dblCost As Double = Val(ugrID.Cells("Cost").Value)
                        Dim dblTax As Double = CDbl(IIf(ugrID.Cells("Tax").Value.ToString = "N", 0, Math.Round((dblCost / 1.175) * 0.175, 2)))


                        ' Rate is a percentage, e.g. 20 becomes 0.2.
                        Dim dblNewTaxRate As Double = CDbl(Me.ddlTaxRate.SelectedItem.DataValue) / 100
                        ' Cost is treated as tax-inclusive: a cost of 120.00 at 20 gives 120 / 1.2
                        ' * 0.2 = 20.00 tax, and 0 when Tax is N.
                        dblTax = CDbl(IIf(ugrID.Cells("Tax").Value.ToString = "N", 0, Math.Round((dblCost / (1 + dblNewTaxRate)) * dblNewTaxRate, 2)))

                        ' Commas in the memo become semicolons so the field cannot split the line;
                        ' this also changes the memo shown in the grid.
                        ugrID.Cells("Memo").Value = ugrID.Cells("Memo").Value.ToString.Replace(",", ";")
                        ' Net amount, e.g. 120.00 minus 20.00 gives 100.00.
                        dblCost = dblCost - dblTax


                        ' Fields in order: transaction type, supplier account, nominal code,
                        ' department, date, reference, description, net, tax code, tax, quantity,
                        ' an empty field and a fixed last field.
                        strRowText.Append("""PI""" & ",")
                        ' Source 1 rows use the employee's supplier code; source 2 rows use a
                        ' fixed account.
                        strRowText.Append(ControlChars.Quote & IIf(strSource = "1", ugrID.Cells("ExpCode").Value.ToString, "BARC02") & ControlChars.Quote & ",")
                        strRowText.Append("""" & ugrID.Cells("Code").Value.ToString & """" & ",")
                        strRowText.Append("""" & ugrID.Cells("Dept").Value.ToString & """" & ",")
                        strRowText.Append("""" & Format(CDate(ugrID.Cells("Date").Value), "dd/MM/yyyy") & """" & ",")
                        ' Reference is a prefix plus the year and the To date's month and day,
                        ' e.g. a To date of 9 March gives the year followed by _0309.
                        strRowText.Append(ControlChars.Quote & IIf(strSource = "1", "EXP_", "BCC_") & Year(Me.dtpTo.Value).ToString & "_" & Format(Month(Me.dtpTo.Value), "00") & Format(DateAndTime.Day(Me.dtpTo.Value), "00") & ControlChars.Quote & ",")
                        ' Double quotes inside the memo are doubled so the quoted description
                        ' stays one field; source 2 descriptions include Name_Formatted.
                        strRowText.Append(ControlChars.Quote & IIf(strSource = "1", "TP_Expenses", "TP_BCard_" & ugrID.Cells("Name_Formatted").Value.ToString) & "_" & ugrID.Cells("Memo").Value.ToString.Replace("""", """""") & ControlChars.Quote & ",")
                        strRowText.Append(Format(dblCost, "0.00") & ",")
                        ' Untaxed rows get T9 and taxed rows T2, matching the tax amount written
                        ' next.
                        strRowText.Append(ControlChars.Quote & IIf(ugrID.Cells("Tax").Value.ToString = "N", "T9", "T2") & ControlChars.Quote & ",")
                        strRowText.Append(Format(dblTax, "0.00") & ",")
                        strRowText.Append("1" & ",")
                        strRowText.Append("""""" & ",")
                        strRowText.Append("""Tally""")


                        ' Every row except the last grid row ends with a line break; the last one
                        ' is appended without one.
                        If i < grdData.Rows.Count - 1 Or y < grdData.Rows.All(i).Rows.Count - 1 Then
                            strFullText.AppendLine(strRowText.ToString)

                        Else

                            strFullText.Append(strRowText.ToString)

                        End If

                    End If

                Next

            Next

            ' GetBytes writes UTF-8 without a byte order mark.
            Dim buf As Byte() = System.Text.Encoding.UTF8.GetBytes(strFullText.ToString)
            Dim objStream As System.IO.FileStream = Nothing
            Try

                ' FileMode.Create overwrites an existing file of the same name.
                objStream = New FileStream(fleSaveCSV.FileName, IO.FileMode.Create, IO.FileAccess.Write)
                objStream.Write(buf, 0, buf.Length)
            Catch ex As Exception
                MessageBox.Show(ex.ToString)
                ShowSystemError()

            Finally
                ' The stream is closed in Finally so the file is released even when the write
                ' fails.
                If objStream IsNot Nothing Then
                    objStream.Close()
                    objStream.Dispose()
                End If
                objStream = Nothing
                buf = Nothing
            End Try
        End If

    End Sub

#End Region

#End Region

#Region " UI Methods"
    ''' <summary>
    ''' Checking all employees clears and locks the employee list so LoadData runs without an
    ''' employee filter.
    ''' </summary>
    Private Sub chkAllEmployees_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAllEmployees.CheckedChanged
        If chkAllEmployees.Checked = True Then
            ddlEmployee.SelectedItem = Nothing
            ddlEmployee.Enabled = False
        Else
            ddlEmployee.Enabled = True
        End If
    End Sub

#End Region

#End Region


End Class
End Namespace
