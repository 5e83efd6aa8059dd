Option Explicit On
Imports fenmeVex.cslAppVars
Imports Infragistics.Documents.Excel
Imports fenmeVex
Imports TallyProCommon
Imports Tools.DataIO.CslData

Namespace WinForms
''' <summary>
''' Form that imports timesheet rows from an Excel workbook. The Proceed handler runs on the UI
''' thread: it loads the workbook, picks the TimesheetImport worksheet, maps header text to column
''' letters, then starts bgWorker. The worker checks each spreadsheet row, stages the valid rows in
''' TransactionsELVIFEN through generated INSERT statements, and checks the staged rows against the
''' Employees, SalesLedger, CostSpecifics and WorkTypes tables. If no errors remain, it runs a
''' stored procedure that converts the staged rows. All shared state lives in the fields below and
''' is reset at the start of each run.
''' </summary>
Public Class elvifen_ServiceDeskTimesheetImport

    ''' <summary>
    ''' Set to True only after ValidateSpreadsheetRows has walked every row without cancelling or
    ''' failing.
    ''' </summary>
    Private _processed As Boolean = False
    ''' <summary>
    ''' Slot 0 always holds the TRUNCATE statement, and each later slot holds one INSERT for a row
    ''' that passed the first checks. The array grows by one slot per row through ReDim Preserve.
    ''' </summary>
    Private _cmdtext(0) As String
    ''' <summary>
    ''' Chosen by WorksheetCheck. Every GetCell call in the form reads the worksheet at this index.
    ''' </summary>
    Private _importWorksheetIndex As Integer = 0
    ''' <summary>
    ''' Count of rows that have at least one non-empty cell, header included. Both validation loops
    ''' run from row 1 to this count and skip row 1, the header.
    ''' </summary>
    Private _totalRowCount As Integer = 0
    ''' <summary>
    ''' Loaded in the Proceed handler and released after a successful import. The worker thread
    ''' reads it without further checks, so it must be set before RunWorkerAsync.
    ''' </summary>
    Private _importData As Workbook
    ''' <summary>
    ''' Created fresh on each Proceed, so BuildColumnIndexes can treat any entry as a missing
    ''' header. The worker adds row messages to it and sets it to Nothing after success.
    ''' </summary>
    Private _errors As cslErrorCollection
    ''' <summary>
    ''' Per-row flag. It is cleared at the start of each data row and decides whether that row gets
    ''' an INSERT statement.
    ''' </summary>
    Private _rowErrored As Boolean = False
    ''' <summary>
    ''' Spreadsheet row numbers that failed the first pass and were never staged.
    ''' ValidateTemporaryTable uses this list to avoid a second, misleading "Employee Code" message
    ''' for those rows.
    ''' </summary>
    Private _rowsErrored As List(Of Integer) = New List(Of Integer)
    ''' <summary>
    ''' Counts every iteration of the second row loop, header included. The label therefore shows
    ''' _rowCount - 1, and the error report uses 0 to _rowCount - 1 as zero-based row indexes.
    ''' </summary>
    Private _rowCount As Integer = 0
    ''' <summary>
    ''' Passed as the flag argument to each cslWsHelper query in this form.
    ''' </summary>
    Private _SqlErrors As Boolean = False
    ''' <summary>
    ''' Column letters such as "C", filled in by BuildColumnIndexes from the header text. An empty
    ''' string here means that header was not found.
    ''' </summary>
    Private _employeeNumberColLetterIndex As String = ""
    Private _dateLoggedColLetterIndex As String = ""
    Private _customerCodeColLetterIndex As String = ""
    Private _projectCodeColLetterIndex As String = ""
    Private _memoColLetterIndex As String = ""
    Private _hoursQuantityColLetterIndex As String = ""
    Private _activityCodeColLetterIndex As String = ""
    ''' <summary>
    ''' Maps a spreadsheet row number to the future date found on it. Keys stay unique because each
    ''' row is visited once, and the dictionary is cleared at the start of every run.
    ''' </summary>
    Private _datesDictionary As Dictionary(Of Integer, Date) = New Dictionary(Of Integer, Date)
    ''' <summary>
    ''' Set only in the numeric-date branch, when the parsed date is later than DateTime.UtcNow.
    ''' Dates typed as text are never flagged.
    ''' </summary>
    Private _futuredatesDetected As Boolean = False
    ''' <summary>
    ''' Number of staged rows whose Hours_quantity is 0. These rows are deleted before the stored
    ''' procedure runs and are counted in the completion message.
    ''' </summary>
    Private _hoursQuantitynils As Integer = 0

    Private Shared _rowsProcessed As Integer = 0

    ' Maps each error to the index of its row.
    Private _errorIndexes As SortedDictionary(Of Integer, Integer) = New SortedDictionary(Of Integer, Integer)

    ''' <summary>
    ''' Read once when the form is built. Later it is concatenated into the stored procedure call
    ''' and into the WorkTypes and SalesLedger lookups.
    ''' </summary>
    Private ReadOnly _currUserId As String = CurrentUser.UserNumber
    Private ReadOnly _currCompanyId As String = CurrentUser.CompanyNumber

    ''' <summary>
    ''' Runs on the UI thread. It disables Proceed first so a second click cannot start a second
    ''' worker, and every early exit turns Proceed back on. WorksheetCheck must run before
    ''' BuildColumnIndexes, because the column mapping reads the worksheet index that WorksheetCheck
    ''' sets.
    ''' </summary>
    Private Sub hplProceed_LinkClicked(sender As Object, e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles hplProceed.LinkClicked
        Try
            'Initial variable values and Connection to DB
            _futuredatesDetected = False
            _SqlErrors = False
            ' A fresh collection is needed here because BuildColumnIndexes treats any existing
            ' entry as a missing header.
            _errors = New cslErrorCollection
            lblRowsProcessed.Text = ""
            tbMessages.Text = ""
            tbMessages.ScrollBars = ScrollBars.Vertical
            hplProceed.Enabled = False
            hplCancel.Enabled = True

            If txtFileName.Text = "" Then
                MessageBox.Show("No spreadsheet loaded, please load a spreadsheet.", "Please load spreadsheet", MessageBoxButtons.OK, MessageBoxIcon.Error)
                hplProceed.Enabled = True
                hplCancel.Enabled = False
                ' Leaves the handler without loading anything, so the worker is never started.
                Exit Try
            End If

            'Load _Workbook from the spreadsheet path
            _importData = Workbook.Load(txtFileName.Text)

            'If cannot find any proper spreadsheet, stop
            If WorksheetCheck() = False Then Exit Try

            'Build indexes
            If BuildColumnIndexes() = False Then Exit Try

            ' tell the user the process has started.
            briteZo.briteZoGeneral.cslMsg("Processing has started. Please wait.", MessageBoxButtons.OK,
                            MessageBoxIcon.None, "Processing...", MessageBoxDefaultButton.Button1)

            ' Returns at once. Proceed stays disabled until the worker re-enables it through
            ' SetProceedEnabled on its success or failure path.
            bgWorker.RunWorkerAsync()

        Catch ioEx As System.IO.IOException
            ' Load failures land here. Only two messages are matched, by how the exception text
            ' begins. Any other IOException still re-enables Proceed but leaves tbMessages empty.
            hplProceed.Enabled = True
            hplCancel.Enabled = False
            cslLogger.cslDatabase.LogError(ioEx)
            tbMessages.ForeColor = Color.DarkRed
            If ioEx.Message.StartsWith("The process cannot access the file") Then
                tbMessages.Text = "!! The target file may be open in another application. Please make sure the target file is closed, and then retry."
            ElseIf ioEx.Message.StartsWith("Could not find file") Then
                tbMessages.Text = "!! The target file could not be found. Please make sure the target file exists, and then retry."
            End If
        Catch ex As Exception
            hplProceed.Enabled = True
            hplCancel.Enabled = False
            cslLogger.cslDatabase.LogError(ex)
            tbMessages.ForeColor = Color.DarkRed
            tbMessages.Text = ("!!  An unexpected error occurred while importing the transactions. Please contact the Help Desk for support")
            ' Empties the staging table so that the next run's "in use" check, which treats any
            ' row in it as another user's session, does not block.
            cslWsHelper.ExecuteSqlStatement("TRUNCATE TABLE [dbo].[TransactionsELVIFEN]")
        End Try
    End Sub

    ''' <summary>
    ''' CancelAsync only sets CancellationPending. The worker notices it at its next
    ''' CancelProcessing check, at the top of a row loop. The staging table is truncated and the
    ''' links reset right away, without waiting for the worker to stop.
    ''' </summary>
    Private Sub hplCancel_LinkClicked(sender As Object, e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles hplCancel.LinkClicked
        bgWorker.CancelAsync()
        tbMessages.ForeColor = Color.DarkRed
        tbMessages.Text = ("The process was stopped by the user")
        clearTempTable()
        SetProceedEnabled(True)
        SetCancelDisabled(False)
    End Sub

    ''' <summary>
    ''' Clears old messages. The file name changes only when the dialog is not cancelled, so
    ''' cancelling keeps the previous selection.
    ''' </summary>
    Private Sub btnSelectFile_Click(sender As Object, e As EventArgs) Handles btnSelectFile.Click

        tbMessages.ResetText()
        With fleOpenFile
            If .ShowDialog <> DialogResult.Cancel Then txtFileName.Text = .FileName
        End With

    End Sub

    Private Sub hplDownloadTempl_LinkClicked(sender As Object, e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) _
                                                            Handles hplDownloadTempl.LinkClicked
        ' Saves the stored template workbook to a file the user picks.
        DownloadTemplate()
    End Sub

#Region "BgWorker"
    ''' <summary>
    ''' Reads the specified spreadsheet and populates the _cmdtext array with SQL statements.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub bgWorker_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgWorker.DoWork

        ' Runs on the bgWorker thread, so every UI change goes through the Set helpers, which
        ' marshal to the UI thread. The three steps must run in order: the first pass builds
        ' _cmdtext, the second pass sends it and checks the staged rows, and only then does the
        ' stored procedure run. A False result means the failing step has already reported the
        ' problem and reset the links.
        Try

            'Reset ErrorIndexes and _Errors
            _errors.DataTable.Clear()
            ' These collections are fields that are reused across runs, so leftovers from a
            ' previous import would mix into this one's report.
            _errorIndexes.Clear()
            _rowsErrored.Clear()
            _datesDictionary.Clear()

            'Read through the entire file and validate information
            If ValidateSpreadsheetRows(e) = False Then Exit Try

            'Temporary table holds the data, iterate through it and validate it
            If ValidateTemporaryTable(e) = False Then Exit Try

            ' Finally, execute the generated batch.
            If ExecuteBatch() = False Then Exit Try

            ' Notify the user we are done.
            _importData = Nothing
            ' Proceed creates a new collection on the next run, so clearing this reference does
            ' not break the next import.
            _errors = Nothing

            SetRowCountLabelText("")

            SetTextColor(Color.DarkGreen)
            SetText("Data imported successfully.")
            SetProceedEnabled(True)
            SetCancelDisabled(False)
            ' _hoursQuantitynils was set near the end of ValidateTemporaryTable. Zero-hour rows
            ' are not an error; they are only reported here.
            If _hoursQuantitynils > 0 Then
                briteZo.briteZoGeneral.cslMsg("The import process has been completed succesfully. Did not import " & CType(_hoursQuantitynils, String) & " row(s) due to having 0.00 hours quantity.", MessageBoxButtons.OK,
                                                    MessageBoxIcon.None, "Completed", MessageBoxDefaultButton.Button1)
            Else
                briteZo.briteZoGeneral.cslMsg("The import process has been completed succesfully.", MessageBoxButtons.OK,
                                                    MessageBoxIcon.None, "Completed", MessageBoxDefaultButton.Button1)
            End If


        Catch ex As Exception
            SetProceedEnabled(True)
            SetCancelDisabled(False)
            cslLogger.cslDatabase.LogError(ex)
            SetTextColor(Color.DarkRed)
            SetText("!!  An unexpected error occurred while importing the transactions. Please contact the Help Desk for support")
            ' Same cleanup as the other failure paths, so the next run's "in use" check starts
            ' from an empty staging table.
            cslWsHelper.ExecuteSqlStatement("TRUNCATE TABLE [dbo].[TransactionsELVIFEN]")
        End Try

    End Sub
    ''' <summary>
    ''' The ValidateSpreadsheetRows function reads through the entire spreadsheet and validates its all required fields.
    ''' </summary>
    ''' <returns>Boolean</returns>
    Private Function ValidateSpreadsheetRows(e As System.ComponentModel.DoWorkEventArgs) As Boolean

        ' First pass. It checks each data row's cells in the spreadsheet and, for each row with no
        ' error, appends an INSERT to _cmdtext. No data reaches the database here except the "in
        ' use" query.
        Try
            Dim employeeNumber As Integer
            Dim memo As String
            Dim hoursQuantity As Decimal
            Dim activityCode As String

            'var for future dates detection
            Dim rowDateLogged As Date
            ' Holds the logged date as text between parsing and building the SQL. The TryParse
            ' calls write their Date result back into this String through VB's ByRef conversion,
            ' and Date.Parse reads it again further down.
            Dim dateLogged As String = "2016-01-25"
            Dim customerCode As String
            Dim projectCode As String
            Dim rowDateNumeric As Double
            Dim dateisnumeric As Boolean
            'prepare _cmdText
            ReDim Preserve _cmdtext(0)
            _cmdtext(0) = "TRUNCATE TABLE [dbo].[TransactionsELVIFEN]"

            employeeNumber = 0
            memo = ""
            customerCode = ""
            projectCode = ""
            hoursQuantity = 0
            activityCode = ""

            ' Row numbers are used directly in A1 references. For example, column "C" and row 5
            ' give "C5". Row 1 is the header and is skipped by the check below.
            For row As Integer = 1 To _totalRowCount

                ' Checked once per row, so a cancel takes effect before the next row is read.
                If CancelProcessing(e) = True Then
                    Return False
                End If

                If row > 1 Then
                    _rowErrored = False
                    dateLogged = "2016-01-25" 'reseting initial date value in order to check within iteration if program needs a change of format
                    dateisnumeric = False

                    'Employee Number validations are done here
                    If Int32.TryParse(_importData.Worksheets(_importWorksheetIndex).GetCell(_employeeNumberColLetterIndex & row.ToString(), CellReferenceMode.A1).Value, employeeNumber) = False Then
                        ' Each failure adds a message and maps its index (Count - 1, the message
                        ' just added) to row - 1, the key the error report later groups by.
                        _errors.Add("Invalid data on row(" & row & "), cell(Employee Number). Cannot convert value to an integer.")
                        _errorIndexes.Add(_errors.Count - 1, row - 1)
                        _rowErrored = True
                    End If

                    ' A cell formatted as a date holds a serial number, which parses as a Double.
                    ' That sends the row down the numeric branch.
                    If Double.TryParse(_importData.Worksheets(_importWorksheetIndex).GetCell(_dateLoggedColLetterIndex & row.ToString(), CellReferenceMode.A1).Value, rowDateNumeric) = True Then
                        dateisnumeric = True
                    End If

                    'Date validations are done here
                    If dateisnumeric Then                                                                                              'if row cell value is numeric
                        ' Converts the serial number with FromOADate, then round-trips it through
                        ' a current-culture string. For example, 2.0 becomes 1900-01-01.
                        If DateTime.TryParse(CStr(DateTime.FromOADate(_importData.Worksheets(_importWorksheetIndex).GetCell(_dateLoggedColLetterIndex & row.ToString(), CellReferenceMode.A1).Value)), dateLogged) = False Then  'try to convert correctly
                            _errors.Add("Invalid data on row(" & row & "), cell(Date). Cannot convert value to a date.")
                            _errorIndexes.Add(_errors.Count - 1, row - 1)
                            _rowErrored = True
                        End If
                        ' A date later than the current UTC time is recorded for the confirmation
                        ' prompt shown after validation. It does not make the row fail.
                        If Date.Compare(Date.Parse(dateLogged), DateTime.UtcNow) > 0 Then
                            _futuredatesDetected = True
                            _datesDictionary.Add(row, Date.Parse(dateLogged))
                        End If
                    Else
                        ' Text dates must match yyyy-MM-dd exactly under the invariant culture.
                        ' "2016-01-25" passes and "25/01/2016" fails. Text dates are never checked
                        ' for future values.
                        If DateTime.TryParseExact(_importData.Worksheets(_importWorksheetIndex).GetCell(_dateLoggedColLetterIndex & row.ToString(), CellReferenceMode.A1).Value, "yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dateLogged) = False Then
                            _errors.Add("Invalid data on row(" & row & "), cell (Date). Cannot convert value to a date.")
                            _errorIndexes.Add(_errors.Count - 1, row - 1)
                            _rowErrored = True
                        End If
                    End If

                    'Customer Code validations are done here
                    If IsNothing(_importData.Worksheets(_importWorksheetIndex).GetCell(_customerCodeColLetterIndex & row.ToString(), CellReferenceMode.A1).Value) Then
                        ' Customer Code only has to be present here. Whether it exists is checked
                        ' against SalesLedger in the second pass.
                        _errors.Add("Invalid data on row(" & row & "), cell (Customer Code). No data found.")
                        _errorIndexes.Add(_errors.Count - 1, row - 1)
                        _rowErrored = True
                    End If

                    'hoursquantity validations are done here
                    If Decimal.TryParse(_importData.Worksheets(_importWorksheetIndex).GetCell(_hoursQuantityColLetterIndex & row.ToString(), CellReferenceMode.A1).Value, hoursQuantity) = False Then
                        ' The value must parse as a Decimal.
                        _errors.Add("Invalid data on row(" & row & "), cell (Hours quantity). Cannot convert value to decimal.")
                        _errorIndexes.Add(_errors.Count - 1, row - 1)
                        _rowErrored = True
                    ElseIf _importData.Worksheets(_importWorksheetIndex).GetCell(_hoursQuantityColLetterIndex & row.ToString(), CellReferenceMode.A1).Value > 24.0 Then
                        _errors.Add("Invalid data on row(" & row & "), the cell (Hours Quantity) must be less than 24 hours or equal. Value not accepted in cell.")
                        _errorIndexes.Add(_errors.Count - 1, row - 1)
                        _rowErrored = True
                    End If

                    'activityCode validations are done here
                    If IsNothing(_importData.Worksheets(_importWorksheetIndex).GetCell(_activityCodeColLetterIndex & row.ToString(), CellReferenceMode.A1).Value) Then
                        ' A missing cell and an empty-text cell are both treated as no activity
                        ' code. The next branch catches the empty text, which IsNothing alone
                        ' would let through.
                        _errors.Add("Invalid data on row(" & row & "), cell (Activity Code). No data found.")
                        _errorIndexes.Add(_errors.Count - 1, row - 1)
                        _rowErrored = True
                    ElseIf _importData.Worksheets(_importWorksheetIndex).GetCell(_activityCodeColLetterIndex & row.ToString(), CellReferenceMode.A1).Value.ToString().Length = 0 Then
                        _errors.Add("Invalid data on row(" & row & "), cell (Activity Code). No data found.")
                        _errorIndexes.Add(_errors.Count - 1, row - 1)
                        _rowErrored = True
                    End If

                    'Build the SQL statement to insert line into TEMP table FOR EACH LINE.
                    If Not _rowErrored Then
                        ' MakeNum and MakeStr results are joined straight into the INSERT text
                        ' below with no further quoting, so their output must already form valid
                        ' SQL values.
                        employeeNumber = MakeNum(_importData.Worksheets(_importWorksheetIndex).GetCell(_employeeNumberColLetterIndex & row.ToString(), CellReferenceMode.A1).Value)

                        If dateisnumeric Then
                            rowDateLogged = DateTime.FromOADate(_importData.Worksheets(_importWorksheetIndex).GetCell(_dateLoggedColLetterIndex & row.ToString(), CellReferenceMode.A1).Value)
                            ' Numeric dates keep their time of day in the stored value. Text dates
                            ' reach the next branch with midnight.
                            dateLogged = MakeStr(rowDateLogged.ToString("yyyy-MM-dd HH:mm:ss"))
                        Else
                            ' Reparses the yyyy-MM-dd text that the earlier TryParseExact left in
                            ' dateLogged.
                            dateLogged = MakeStr(Date.Parse(dateLogged).ToString("yyyy-MM-dd HH:mm:ss"))
                        End If

                        customerCode = MakeStr(_importData.Worksheets(_importWorksheetIndex).GetCell(_customerCodeColLetterIndex & row.ToString(), CellReferenceMode.A1).Value)
                        ' Project Code and Memo are not required, so these are read without a
                        ' presence check.
                        projectCode = MakeStr(_importData.Worksheets(_importWorksheetIndex).GetCell(_projectCodeColLetterIndex & row.ToString(), CellReferenceMode.A1).Value)
                        memo = MakeStr(_importData.Worksheets(_importWorksheetIndex).GetCell(_memoColLetterIndex & row.ToString(), CellReferenceMode.A1).Value)
                        ' The replacement closes the quoted literal, adds CHAR(13)+CHAR(10) and
                        ' reopens the literal, so each line feed is stored as CR LF.
                        memo = System.Text.RegularExpressions.Regex.Replace(memo, Chr(10), "' + CHAR(13)+CHAR(10) + '")
                        ' The length is measured after MakeStr and after the line-feed expansion,
                        ' so each line feed adds 25 characters to the count.
                        If memo.Length > 100 Then
                            _errors.Add("Invalid data on row(" & row & "), cell (Memo). Maximum length of 100 characters exceeded. Characters detected: " & memo.Length & ".")
                            _errorIndexes.Add(_errors.Count - 1, row - 1)
                            _rowErrored = True
                            _rowsErrored.Add(row)
                        End If

                        hoursQuantity = MakeNum(_importData.Worksheets(_importWorksheetIndex).GetCell(_hoursQuantityColLetterIndex & row.ToString(), CellReferenceMode.A1).Value)
                        activityCode = MakeStr(_importData.Worksheets(_importWorksheetIndex).GetCell(_activityCodeColLetterIndex & row.ToString(), CellReferenceMode.A1).Value)

                        ' Any row already in the staging table is taken to mean another session is
                        ' importing, and the run stops. The TRUNCATE in slot 0 has not been sent
                        ' yet, which is why every failure path here empties the table itself.
                        If cslWsHelper.GetScalarValue("SELECT CASE WHEN (SELECT TOP 1 1 FROM [dbo].[TransactionsELVIFEN]) IS NULL THEN 0 ELSE 1 END", _SqlErrors) = 1 Then
                            SetTextColor(Color.DarkRed)
                            SetText("!!  Another user is currently using this function. Please wait a few moments and try again soon. If this error persists please contact support.")
                            SetProceedEnabled(True)
                            SetCancelDisabled(False)
                            Return False
                        End If

                        'Iterating rows into _cmdText
                        ReDim Preserve _cmdtext(_cmdtext.Length)
                        ' The spreadsheet row number is stored as ImportFileRowIndex. This is the
                        ' key the second pass uses to match database lookups back to spreadsheet
                        ' rows.
                        _cmdtext(_cmdtext.Length - 1) = "INSERT INTO [dbo].[TransactionsELVIFEN] " &
                                                        "([Employee_Number], [Date], [Customer_Code], [Project_Code], [Memo], [Hours_quantity], [Activity_Code], [ImportFileRowIndex]) " &
                                                        "VALUES " &
                                                        "(" & employeeNumber & ", " & dateLogged & ", " & customerCode &
                                                        ", " & projectCode & ", " & memo & ", " & hoursQuantity & ", " & activityCode & ", " & row & ")"

                    Else

                        ' Rows listed here are never staged. ValidateTemporaryTable relies on this
                        ' list to suppress the duplicate employee message for them.
                        _rowsErrored.Add(row)

                    End If

                End If

                'Counter of rows validated
                SetRowCountLabelText("Rows validated: " & (row - 1))

            Next

            ' Reached only when every row has been read without a cancel or an "in use" stop.
            _processed = True
            Return True

        Catch ex As Exception
            SetProceedEnabled(True)
            SetCancelDisabled(False)
            cslLogger.cslDatabase.LogError(ex)
            SetTextColor(Color.DarkRed)
            SetText("!!  An unexpected error occurred while importing the transactions. Please contact the Help Desk for support")
            ' Clears anything staged so the next run's "in use" check passes.
            cslWsHelper.ExecuteSqlStatement("TRUNCATE TABLE [dbo].[TransactionsELVIFEN]")
            Return False

        End Try

    End Function

    ''' <summary>
    ''' After _cmdText has been filled, The ValidateTemporaryTable uploads data into temporary TransactionsELVIFEN table and validates it.
    ''' </summary>
    ''' <returns>Boolean</returns>
    Private Function ValidateTemporaryTable(e As System.ComponentModel.DoWorkEventArgs) As Boolean

        ' Second pass. It sends _cmdtext in batches, loads lookup tables that join the staged rows
        ' to company data, checks each row against them, and then either reports all errors, asks
        ' about future dates, or removes zero-hour rows.
        Try

            Dim EmployeeTable As DataTable
            Dim CustomerTable As DataTable
            Dim ProjectTable As DataTable
            Dim ActivityCodeTable As DataTable
            Dim filerowstoDelete As DataRow()
            Dim projectrows As DataRow()
            Dim activityrows As DataRow()
            Dim filerowstoDeleteIndex As Integer
            Dim filerowstoDeleteIndexes As List(Of Integer) = New List(Of Integer)

            ' Buffer for one batch of statements.
            Dim cmdtextBuff(0) As String
            ' 500 sql statement per iteration
            For charge As Integer = 1 To CInt(_cmdtext.Length / 500) + 1
                ' Each batch starts with one empty string and is followed by up to 500 statements.
                ' The loop count is CInt(Length / 500) + 1. For example, 1201 statements give 3
                ' batches: indexes 0–499, 500–999 and 1000–1200. CInt rounds, so the count can be
                ' one more than needed, and that last pass sends only the empty entry.
                cmdtextBuff = {""}
                ' Scans the whole array on every pass and keeps the indexes from (charge - 1) *
                ' 500 up to, but not including, charge * 500.
                For f As Integer = 0 To _cmdtext.Length - 1
                    If f >= ((charge * 500) - 500) And f < (charge * 500) Then
                        ReDim Preserve cmdtextBuff(cmdtextBuff.Length)
                        cmdtextBuff(cmdtextBuff.Length - 1) = _cmdtext(f)
                    End If
                Next

                ' Execute the batch of this iteration.
                If cslWsHelper.ExecuteTransactionBatch(cmdtextBuff) = False Then
                    ' Batches that were already sent have been committed, so the staging table is
                    ' emptied before returning.
                    SetTextColor(Color.DarkRed)
                    SetText("!!  Failed to upload the data to the temporary store")
                    clearTempTable()
                    SetProceedEnabled(True)
                    SetCancelDisabled(False)
                    Return False
                End If

            Next
            cslWsHelper.GetDataTable("SELECT * FROM [TransactionsELVIFEN]", _SqlErrors)
            'EmployeeTable keeps employee numbers that exist in database Employee Table
            EmployeeTable = cslWsHelper.GetDataTable("SELECT [Employee_Number], [Customer_Code], [Project_Code], [ImportFileRowIndex] FROM [TransactionsELVIFEN] T 
                                                        INNER JOIN Employees E ON T.[Employee_Number]=E.Number 
                                                        WHERE csl_Company=" & CurrentUser.Company.Number & " AND (E.[Status]=0 OR E.[Status] IS NULL)", _SqlErrors)

            'CustomerTable keeps customer codes that exist and are not Apportionment customers
            CustomerTable = cslWsHelper.GetDataTable("SELECT DISTINCT SL.Code, T.[ImportFileRowIndex] FROM [SalesLedger] SL
                                                        LEFT JOIN [TransactionsELVIFEN] T ON T.Customer_Code = SL.Code
                                                        WHERE csl_company = " & CurrentUser.Company.Number & " AND T.Customer_Code IS NOT NULL AND ([Apportionment] IS NULL OR [Apportionment] = 0) GROUP BY SL.Code, T.[ImportFileRowIndex]", _SqlErrors)

            'ProjectTable keeps Project codes based on department and or projects not allowed for department Restricted
            ProjectTable = cslWsHelper.GetDataTable("SELECT T.employee_number AS EmployeeNumber , [MainCode], [Code], E.Number, T.[ImportFileRowIndex] 
                                                        FROM [TallyPro].[dbo].[CostSpecifics] P 
                                                        LEFT JOIN Employees E ON (P.Department=E.Department AND P.Restricted=1 AND e.csl_Company=" & CurrentUser.Company.Number & ") OR ((P.Restricted = 0 OR P.Restricted IS NULL) AND e.csl_Company = " & CurrentUser.Company.Number & ")                                  
                                                        INNER JOIN transactionsELVIFEN T ON E.Number=T.employee_number AND t.project_code=P.Code AND P.csl_Company=" & CurrentUser.Company.Number & "
                                                        WHERE P.[Status] IS NULL OR P.[Status]=0", _SqlErrors)

            'ActivityCodeTable Table checks workTypes mandatory tab field
            ActivityCodeTable = cslWsHelper.GetDataTable("SELECT [Employee_Number], [Customer_Code], [Activity_Code], [ImportFileRowIndex] FROM [TransactionsELVIFEN] T
                                                        INNER JOIN [WorkTypes] W ON T.[Activity_Code]=W.Code AND W.csl_Company=" & CurrentUser.Company.Number & " AND (W.[Status]=0 OR W.[Status] IS NULL)
                                                        INNER JOIN SalesLedger C ON T.[Customer_Code]=C.Code AND C.csl_Company=" & CurrentUser.Company.Number & " AND (C.[Status]=0 OR C.[Status] IS NULL)
                                                        AND ((W.Chargeable= 1 AND C.PreventChargeableTime=1) OR
                                                        (W.Chargeable=0 AND C.PreventNonChargeableTime=1) OR (C.PreventNonChargeableTime=0 AND C.PreventChargeableTime=0))", _SqlErrors)

            ' Each lookup table carries ImportFileRowIndex, so the loop below finds a row's
            ' results with DataTable.Select instead of further queries.
            _rowCount = 0

            ' Walks the same row numbers as the first pass. The header row is counted in _rowCount
            ' but never checked.
            For row As Integer = 1 To _totalRowCount

                If CancelProcessing(e) Then
                    Return False
                End If

                If row > 1 Then
                    ' A row counts as found only if some EmployeeTable row, meaning an active
                    ' employee of this company, matches its employee, customer and project cells
                    ' as text. "Not a <> b" is simply an equality test.
                    Dim inthetable As Boolean = False
                    For Each dbrow As DataRow In EmployeeTable.Rows
                        If (Not dbrow.Item(0).ToString() <> _importData.Worksheets(_importWorksheetIndex).GetCell(_employeeNumberColLetterIndex & row.ToString(), CellReferenceMode.A1).Value) And (Not dbrow.Item(1).ToString() <> _importData.Worksheets(_importWorksheetIndex).GetCell(_customerCodeColLetterIndex & row.ToString(), CellReferenceMode.A1).Value) And (Not dbrow.Item(2).ToString() <> _importData.Worksheets(_importWorksheetIndex).GetCell(_projectCodeColLetterIndex & row.ToString(), CellReferenceMode.A1).Value) Then
                            inthetable = True
                            Exit For
                        End If
                    Next

                    If inthetable = False Then
                        ' Rows with no employee match skip every other check. They are reported
                        ' after the loop, unless the first pass already rejected them.
                        filerowstoDeleteIndexes.Add(row)
                    Else
                        ' Stays False when the customer check fails or cannot run. In that case
                        ' the activity checks below are skipped for this row.
                        Dim rowFoundinCust As Boolean = False

                        'VALIDATION OF CUSTOMER'S DEB ACCOUNT TYPE
                        If CustomerTable Is Nothing Then
                            ' Reached when the customer lookup returned Nothing. A general error
                            ' is logged against this row.
                            _errors.Add("Error while validating Customer codes. 'Customer Code' validation error.")
                            _errorIndexes.Add(_errors.Count - 1, row - 1)
                        Else
                            ' For example, row 7 selects "ImportFileRowIndex = 7". No match means
                            ' the customer does not exist for the company or is an apportionment
                            ' customer.
                            filerowstoDelete = CustomerTable.Select("ImportFileRowIndex = " & row)
                            If filerowstoDelete.Length = 0 Then
                                _errors.Add("Invalid data on row(" & row & "), cell (Customer Code). 'Customer Code' does not exist or 'Apportionment' customer not allowed.")
                                _errorIndexes.Add(_errors.Count - 1, row - 1)
                                rowFoundinCust = False
                            Else
                                rowFoundinCust = True
                            End If
                        End If

                        'VALIDATION OF DEPARTMENT / COST CENTRE - PROJECTS CODES
                        If ProjectTable Is Nothing Then
                            _errors.Add("Error while validating Project codes. 'Project Code' validation Error.")
                            _errorIndexes.Add(_errors.Count - 1, row - 1)
                        Else
                            ' Parse the EmployeeNumber and Project Code row
                            projectrows = ProjectTable.Select("ImportFileRowIndex = " & row)
                            ' The database validates ONLY the exactly Employee's department
                            If _importData.Worksheets(_importWorksheetIndex).GetCell(_projectCodeColLetterIndex & row.ToString(), CellReferenceMode.A1).Value IsNot Nothing Then
                                ' The project check applies only when the cell has a value, so a
                                ' blank project code is allowed. A filled one must appear in
                                ' ProjectTable for this row.
                                If projectrows.Length = 0 Then
                                    _errors.Add("Invalid data on row(" & row & "), cell (Project Codes). 'Project Code' is not valid for Employee's Cost Center / Department.")
                                    _errorIndexes.Add(_errors.Count - 1, row - 1)
                                End If
                            End If
                        End If

                        'VALIDATING ACTIVITY CODE
                        Dim activityCodeValue As Object
                        ' Each of these holds 0 or 1 from the scalar CASE queries below.
                        Dim customerPreventChargeableTimeValue As Object
                        Dim customerPreventNonChargeableTimeValue As Object
                        If ActivityCodeTable Is Nothing Then
                            _errors.Add("Error while validating Activity codes. 'Activity Code' validation error.")
                            _errorIndexes.Add(_errors.Count - 1, row - 1)
                        Else

                            ' Rows that have a customer but no match here only get an existence
                            ' check on the activity code. Matched rows go on to the chargeability
                            ' conflict checks.
                            activityrows = ActivityCodeTable.Select("ImportFileRowIndex = " & row)

                            'Checking if activity's chargeability value is VALID - Column Activity code
                            If activityrows.Length = 0 And rowFoundinCust = True Then
                                ' SqlText doubles any single quotes in the cell value before it is
                                ' placed in the quoted literal.
                                If cslWsHelper.GetScalarValue("SELECT 1 FROM WorkTypes WHERE csl_Company = '" & _currCompanyId & "' AND Code = '" & SqlText(_importData.Worksheets(_importWorksheetIndex).GetCell(_activityCodeColLetterIndex & row.ToString(), CellReferenceMode.A1).Value) & "'", _SqlErrors) <> 1 Then
                                    _errors.Add("Invalid data on row(" & row & "), cell(Activity Code). 'Activity Code' does not exist.")
                                    _errorIndexes.Add(_errors.Count - 1, row - 1)
                                End If
                            ElseIf activityrows.Length > 0 And rowFoundinCust = True Then

                                Dim activityrow As DataRow = activityrows(0)

                                ' Each query maps 0 or NULL to 0 and any other value to 1. That is
                                ' why the results are compared as the strings "1" and "0".
                                activityCodeValue = cslWsHelper.GetScalarValue("SELECT CASE  WHEN (SELECT Chargeable FROM WorkTypes WHERE csl_Company = '" & _currCompanyId & "' AND Code = '" & SqlText(_importData.Worksheets(_importWorksheetIndex).GetCell(_activityCodeColLetterIndex & row.ToString(), CellReferenceMode.A1).Value) & "" & "') = 0 THEN 0 WHEN (SELECT Chargeable FROM WorkTypes WHERE csl_Company = " & "'" & _currCompanyId & "' AND Code = '" & SqlText(_importData.Worksheets(_importWorksheetIndex).GetCell(_activityCodeColLetterIndex & row.ToString(), CellReferenceMode.A1).Value) & "" & "') IS NULL THEN 0 ELSE 1 END", _SqlErrors)
                                customerPreventChargeableTimeValue = cslWsHelper.GetScalarValue("SELECT CASE  WHEN (SELECT PreventChargeableTime FROM SalesLedger WHERE csl_Company = '" & _currCompanyId & "' AND Code = '" & SqlText(_importData.Worksheets(_importWorksheetIndex).GetCell(_customerCodeColLetterIndex & row.ToString(), CellReferenceMode.A1).Value) & "" & "' ) = 0 THEN 0 WHEN (SELECT PreventChargeableTime FROM SalesLedger WHERE csl_Company = " & "'" & _currCompanyId & "' AND Code = '" & SqlText(_importData.Worksheets(_importWorksheetIndex).GetCell(_customerCodeColLetterIndex & row.ToString(), CellReferenceMode.A1).Value) & "" & "' ) IS NULL THEN 0 ELSE 1 END", _SqlErrors)
                                customerPreventNonChargeableTimeValue = cslWsHelper.GetScalarValue("SELECT CASE  WHEN (SELECT PreventNonChargeableTime FROM SalesLedger WHERE csl_Company = '" & _currCompanyId & "' AND Code = '" & SqlText(_importData.Worksheets(_importWorksheetIndex).GetCell(_customerCodeColLetterIndex & row.ToString(), CellReferenceMode.A1).Value) & "" & "' ) = 0 THEN 0 WHEN (SELECT PreventNonChargeableTime FROM SalesLedger WHERE csl_Company = " & "'" & _currCompanyId & "' AND Code = '" & SqlText(_importData.Worksheets(_importWorksheetIndex).GetCell(_customerCodeColLetterIndex & row.ToString(), CellReferenceMode.A1).Value) & "" & "') IS NULL THEN 0 ELSE 1 END", _SqlErrors)

                                ' For example, a chargeable activity (1) logged against a customer
                                ' with PreventChargeableTime = 1 is rejected. A non-chargeable
                                ' activity (0) is likewise rejected when the customer has
                                ' PreventNonChargeableTime = 1.
                                If activityCodeValue.ToString = "1" And customerPreventChargeableTimeValue.ToString = "1" Then
                                    _errors.Add("Invalid data on row(" & row & "), cell (Activity Code). The Activity is Chargeable and the Customer is set to 'Prevent Chargeable Time'.")
                                    _errorIndexes.Add(_errors.Count - 1, row - 1)
                                ElseIf activityCodeValue.ToString = "0" And customerPreventNonChargeableTimeValue.ToString = "1" Then
                                    _errors.Add("Invalid data on row(" & row & "), cell (Activity Code). The Activity is Non-Chargeable and the Customer is set to 'Prevent Non-Chargeable Time'.")
                                    _errorIndexes.Add(_errors.Count - 1, row - 1)
                                End If

                            End If

                        End If
                    End If
                End If

                'increasing the total Rows count to process
                _rowCount += 1

                'Counter of rows to be processed
                SetRowCountLabelText("Rows to be imported: " & (_rowCount - 1))

            Next

            ' Report the rows whose employee does not exist or is invalid.
            If filerowstoDeleteIndexes.Count > 0 Then

                For Each filerowstoDeleteIndex In filerowstoDeleteIndexes

                    ' Rows rejected in the first pass were never staged, so they always land in
                    ' this list. Skipping them keeps only their original, more specific message.
                    If _rowsErrored.Contains(filerowstoDeleteIndex) = False Then
                        _errors.Add("Invalid data on row(" & filerowstoDeleteIndex & "), 'Employee Code' does not exist or is invalid.")
                        _errorIndexes.Add(_errors.Count - 1, filerowstoDeleteIndex - 1)
                    End If

                Next

            End If

            ' Any error at all aborts the whole import. Nothing is converted, and the staging
            ' table is emptied.
            If _errors.Count > 0 Then
                SetTextColor(Color.DarkRed)
                Dim returnMessage = "!!  The following _Errors occurred:" & vbCrLf & vbCrLf

                ' Prints messages grouped by row in ascending order. Within a row they follow the
                ' order they were added. For example, an error added for row 5 before one for row
                ' 3 still prints after it.
                For i As Integer = 0 To _rowCount - 1
                    For Each errIndex As KeyValuePair(Of Integer, Integer) In _errorIndexes
                        If errIndex.Value = i Then
                            returnMessage &= _errors.ErrorMsgs(errIndex.Key).Text & vbCrLf
                        End If
                    Next
                Next

                SetText(returnMessage)
                clearTempTable()
                SetProceedEnabled(True)
                SetCancelDisabled(False)
                Return False

            ElseIf _futuredatesDetected Then
                ' The future-date prompt is reached only when no errors were found.
                Dim futuredates As List(Of Date) = New List(Of Date)
                Dim counter As Integer = 0
                Dim datesDetectedMsg As String = ""

                For Each row In _datesDictionary
                    futuredates.Add(row.Value)
                Next

                'Sort the List containing dates inputted - ascending in case of multiple future dates
                futuredates.Sort(Function(x, y) x.Year.CompareTo(y.Year))
                futuredates.Sort(Function(x, y) x.Month.CompareTo(y.Month))
                futuredates.Sort(Function(x, y) x.Day.CompareTo(y.Day))

                'Dynamic future dates detection message
                For Each key As Integer In _datesDictionary.Keys

                    'Limit the string of rows detected with future dates
                    If counter < 30 Then
                        ' Lists up to 30 row numbers, each written as "(row), ".
                        datesDetectedMsg &= "(" & key & "), "
                        counter += 1
                    ElseIf counter = 30 Then
                        datesDetectedMsg &= "and other"
                    End If

                Next

                ' Answering No clears the staging table and stops the run. Answering Yes continues
                ' to the zero-hour cleanup and then the conversion.
                If MessageBox.Show("The import process has detected future dates in rows: " & datesDetectedMsg & " included in the worksheet ranging from " & futuredates.Item(futuredates.Count - 1).Year & "-" & futuredates.Item(futuredates.Count - 1).Month & "-" & futuredates.Item(futuredates.Count - 1).Day & " to " & futuredates.Item(0).Year & "-" & futuredates.Item(0).Month & "-" & futuredates.Item(0).Day & ". Are you sure you want to proceed?", "Future dates detected", MessageBoxButtons.YesNo) = DialogResult.No Then
                    SetTextColor(Color.DarkRed)
                    SetText("The process was stopped by the user")
                    clearTempTable()
                    SetProceedEnabled(True)
                    SetCancelDisabled(False)
                    Return False
                End If

            End If

            'Delete rows with 0.00 hours quantity from temporary table
            _hoursQuantitynils = cslWsHelper.GetDataTable("SELECT 1 FROM [dbo].[TransactionsELVIFEN] WHERE [Hours_quantity] = 0.00").Rows.Count
            ' Zero-hour rows are dropped from staging rather than rejected. Their count appears in
            ' the completion message.
            If _hoursQuantitynils > 0 Then
                cslWsHelper.ExecuteSqlStatement("DELETE FROM [dbo].[TransactionsELVIFEN] WHERE [Hours_quantity] = 0.00")
            End If

            ' At this point the staging table holds only rows ready for the stored procedure.
            Return True

        Catch ex As Exception
            SetProceedEnabled(True)
            SetCancelDisabled(False)
            cslLogger.cslDatabase.LogError(ex)
            SetTextColor(Color.DarkRed)
            SetText("!!  An unexpected error occurred while importing the transactions. Please contact the Help Desk for support")
            ' Clears anything staged so the next run's "in use" check passes.
            cslWsHelper.ExecuteSqlStatement("TRUNCATE TABLE [dbo].[TransactionsELVIFEN]")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the cell value as text for use inside a quoted SQL literal.
    ''' </summary>
    Private Shared Function SqlText(value As Object) As String
        ' CStr of Nothing yields Nothing, which the next line turns into an empty string.
        Dim text As String = CStr(value)
        If text Is Nothing Then Return ""
        ' Doubles each single quote so the value can sit inside a quoted SQL literal. For example,
        ' O'Brien becomes O''Brien.
        Return text.Replace("'", "''")
    End Function

    ''' <summary>
    ''' After successful validation of the temporary table, the Execute batch command inserts Lines into Transactions Table.
    ''' </summary>
    ''' <returns>Boolean</returns>
    Private Function ExecuteBatch() As Boolean

        ' Last step. It runs only after both validation passes have succeeded.
        Try
            SetRowCountLabelText("Importing data...")
            ' Execute the SP which converts the temp rows into proper TallyPro Transactions.
            If cslWsHelper.ExecuteSqlStatement("EXEC [dbo].[ELVIFEN_ImportServiceDeskData] @currUserID = " & _currUserId & ", @currCompanyID = " & _currCompanyId & " TRUNCATE TABLE [dbo].[TransactionsELVIFEN]") = False Then
                SetTextColor(Color.DarkRed)
                SetText("!!  Failed to convert the data into TallyPro transactions")
                clearTempTable()
                SetProceedEnabled(True)
                SetCancelDisabled(False)
                ' Clears the "Importing data..." label set above.
                SetRowCountLabelText("")
                Return False
            End If

            Return True

        Catch ex As Exception
            SetProceedEnabled(True)
            SetCancelDisabled(False)
            cslLogger.cslDatabase.LogError(ex)
            SetTextColor(Color.DarkRed)
            SetText("!!  An unexpected error occurred while importing the transactions. Please contact the Help Desk for support")
            cslWsHelper.ExecuteSqlStatement("TRUNCATE TABLE [dbo].[TransactionsELVIFEN]")
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns a TRUE/FALSE flag which shows if the user requested a cancellation to the process thread.
    ''' </summary>
    ''' <returns>Boolean</returns>
    Private Function CancelProcessing(e As System.ComponentModel.DoWorkEventArgs) As Boolean
        ' The Sleep pauses the worker thread for one second. Setting e.Cancel marks the run as
        ' cancelled, and the caller then stops its loop.
        If bgWorker.CancellationPending Then
            System.Threading.Thread.Sleep(1000)
            e.Cancel = True

            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' Counts the number of data rows in the worksheet and returns that data.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CountRowsInWorksheet()
        ' Counts only rows with at least one non-empty cell. A row that is entirely blank does not
        ' count, and an exception keeps whatever count was reached.
        Try
            _totalRowCount = 0
            For Each xlRow As WorksheetRow In _importData.Worksheets(_importWorksheetIndex).Rows
                Dim skipRow As Boolean = True
                If xlRow IsNot Nothing Then
                    For Each cell As WorksheetCell In xlRow.Cells
                        If cell.Value IsNot Nothing AndAlso cell.Value.ToString() <> "" Then skipRow = False
                    Next
                    If Not skipRow Then _totalRowCount += 1
                End If
            Next
        Catch ex As Exception

        End Try

    End Sub
    Private Sub bgWorker_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorker.RunWorkerCompleted

    End Sub
#End Region

#Region "Helper Functions"
    ''' <summary>
    ''' Returns True only when exactly one worksheet is named TimesheetImport and it has at least
    ''' two counted rows, the header plus one data row. It also sets _importWorksheetIndex and
    ''' _totalRowCount for the worker.
    ''' </summary>
    Private Function WorksheetCheck() As Boolean

        Try
            Dim importWorksheetFound As Boolean = False
            Dim importWorksheetsDetected As Integer = 0
            _importWorksheetIndex = 0

            ' The Proceed handler has already rejected an empty file name before calling this.
            If txtFileName.Text = "" Then
                MessageBox.Show("Please select a valid import spreadsheet", "No File Selected", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If

            For Each wSheet As Worksheet In _importData.Worksheets
                If wSheet.Name = "TimesheetImport" Then
                    importWorksheetFound = True
                    importWorksheetsDetected += 1
                    ' With duplicate names the index ends at the last match, but the count check
                    ' below rejects that case anyway.
                    _importWorksheetIndex = wSheet.Index
                End If
            Next

            'There is no worksheet in the spreadsheet imported with the name 'TimesheetImport'
            If importWorksheetFound = False Then
                MessageBox.Show("The import process has not found a worksheet with the name 'TimesheetImport'. Please make sure there is such a worksheet, and try again.", "No usable worksheets found", MessageBoxButtons.OK, MessageBoxIcon.Error)
                hplProceed.Enabled = True
                hplCancel.Enabled = False
                Return False
            End If

            'There are multiple worksheets with the name 'TimesheetImport'
            If importWorksheetsDetected > 1 Then
                MessageBox.Show("The import process has detected multiple worksheets with the name 'TimesheetImport'. Please make sure there is only one such worksheet, and try again.", "Multiple worksheets detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
                hplProceed.Enabled = True
                hplCancel.Enabled = False
                Return False
            End If

            'The worksheet is found but there no rows to process
            CountRowsInWorksheet()
            ' A header-only sheet counts as one row and is reported as having no data.
            If _totalRowCount < 2 Then
                MessageBox.Show("The import process has not detected any data in the spreadsheet. Please verify that the spreadsheet contains the required data, and try again.", "No data found", MessageBoxButtons.OK, MessageBoxIcon.Error)
                hplProceed.Enabled = True
                hplCancel.Enabled = False
                Return False
            End If

            'All good!!!
            Return True

        Catch ex As Exception
            ' Any exception returns False without a message and re-enables Proceed.
            hplProceed.Enabled = True
            hplCancel.Enabled = False
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads the header row, row 0, which is A1 row 1, and records the letter of each recognised
    ''' heading. Only column indexes 0 to 6 set a letter, so the headings must sit in columns A to
    ''' G. Headings must match the listed text exactly.
    ''' </summary>
    Private Function BuildColumnIndexes() As Boolean

        Try

            _employeeNumberColLetterIndex = ""
            _dateLoggedColLetterIndex = ""
            _customerCodeColLetterIndex = ""
            _projectCodeColLetterIndex = ""
            _memoColLetterIndex = ""
            _hoursQuantityColLetterIndex = ""
            _activityCodeColLetterIndex = ""
            Dim tempStrCounter As String = ""

            ' .xls workbooks are walked by column. Other formats are walked by the cells of the
            ' header row. Both branches read the same header cell for each column index.
            If _importData.Worksheets(0).Workbook.CurrentFormat = WorkbookFormat.Excel97To2003 Then
                For Each Col As WorksheetColumn In _importData.Worksheets(_importWorksheetIndex).Columns
                    Select Case Col.Index
                        Case 0
                            tempStrCounter = "A"
                        Case 1
                            tempStrCounter = "B"
                        Case 2
                            tempStrCounter = "C"
                        Case 3
                            tempStrCounter = "D"
                        Case 4
                            tempStrCounter = "E"
                        Case 5
                            tempStrCounter = "F"
                        Case 6
                            tempStrCounter = "G"
                    End Select

                    Select Case _importData.Worksheets(_importWorksheetIndex).Rows(0).Cells(Col.Index).Value
                        Case "Employee Number"
                            _employeeNumberColLetterIndex = tempStrCounter
                        Case "Date"
                            _dateLoggedColLetterIndex = tempStrCounter
                        Case "Customer Code"
                            _customerCodeColLetterIndex = tempStrCounter
                        Case "Project Code"
                            _projectCodeColLetterIndex = tempStrCounter
                        Case "Memo"
                            _memoColLetterIndex = tempStrCounter
                        Case "Hours quantity"
                            _hoursQuantityColLetterIndex = tempStrCounter
                        Case "Activity Code"
                            _activityCodeColLetterIndex = tempStrCounter
                    End Select

                Next
            Else
                For Each Col As WorksheetCell In _importData.Worksheets(_importWorksheetIndex).Rows(0).Cells

                    Select Case Col.ColumnIndex
                        Case 0
                            tempStrCounter = "A"
                        Case 1
                            tempStrCounter = "B"
                        Case 2
                            tempStrCounter = "C"
                        Case 3
                            tempStrCounter = "D"
                        Case 4
                            tempStrCounter = "E"
                        Case 5
                            tempStrCounter = "F"
                        Case 6
                            tempStrCounter = "G"
                    End Select
                    Select Case _importData.Worksheets(_importWorksheetIndex).Rows(0).Cells(Col.ColumnIndex).Value
                        Case "Employee Number"
                            _employeeNumberColLetterIndex = tempStrCounter
                        Case "Date"
                            _dateLoggedColLetterIndex = tempStrCounter
                        Case "Customer Code"
                            _customerCodeColLetterIndex = tempStrCounter
                        Case "Project Code"
                            _projectCodeColLetterIndex = tempStrCounter
                        Case "Memo"
                            _memoColLetterIndex = tempStrCounter
                        Case "Hours quantity"
                            _hoursQuantityColLetterIndex = tempStrCounter
                        Case "Activity Code"
                            _activityCodeColLetterIndex = tempStrCounter
                    End Select

                Next
            End If


            ' _errors was created empty in the Proceed handler, so every entry here is the name of
            ' a missing heading.
            If _employeeNumberColLetterIndex = "" Then _errors.Add("Employee Number")
            If _dateLoggedColLetterIndex = "" Then _errors.Add("Date")
            If _customerCodeColLetterIndex = "" Then _errors.Add("Customer Code")
            If _projectCodeColLetterIndex = "" Then _errors.Add("Project Code")
            If _memoColLetterIndex = "" Then _errors.Add("Memo")
            If _hoursQuantityColLetterIndex = "" Then _errors.Add("Hours Quantity")
            If _activityCodeColLetterIndex = "" Then _errors.Add("Activity Code")

            ' Lists the missing headings and stops before the worker starts.
            If _errors.Count > 0 Then
                tbMessages.ForeColor = Color.DarkRed
                tbMessages.Text = "!!  One or more mandatory fields do not exist in the file you are trying to load: " & vbCrLf & vbCrLf
                For Each err As cslErrorMsg In _errors.ErrorMsgs
                    tbMessages.Text &= err.Text & vbCrLf
                Next
                hplProceed.Enabled = True
                hplCancel.Enabled = False
                Return False
            End If

            Return True

        Catch ex As Exception
            ' Any exception returns False without a message and re-enables Proceed.
            hplProceed.Enabled = True
            hplCancel.Enabled = False
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fetches the stored template bytes and writes them to a file the user chooses. Any exception
    ''' is caught and the method ends silently.
    ''' </summary>
    Private Sub DownloadTemplate()

        Try

            Dim saveFileName As String = ""
            Dim newFileCreated As Boolean = False
            ' byte array on template coming from database
            Dim dtByte As DataTable = New DataTable()
            ' The second argument sits in the same position where other calls pass _SqlErrors. The
            ' download goes on only when that flag stays False and a table came back.
            dtByte = TpApp.GetDataTable("SELECT DocumentContent FROM StandardDocuments WHERE csl_Company = 280 AND Type = 0 AND Name = 'ELVIFEN_Import_Template'", newFileCreated)

            If Not IsNothing(dtByte) And Not newFileCreated Then

                With fleSaveFile
                    .InitialDirectory = CurDir()
                    .Filter = "Excel files (*.xls)|*.xls|All files (*.*)|*.*"
                    .FilterIndex = 1
                    .RestoreDirectory = True
                    .OverwritePrompt = True
                    If .ShowDialog() = DialogResult.OK Then
                        saveFileName = .FileName
                    End If
                End With

                ' An empty name means the user cancelled the save dialog.
                If saveFileName = "" Then
                    Return
                End If

                ' Dir returns an empty string when the file does not exist. An existing file is
                ' deleted first, and if the delete fails the method reports it and stops.
                If Dir(saveFileName) <> "" Then
                    Try
                        Kill(saveFileName)
                    Catch exErase As Exception
                        briteZo.briteZoGeneral.cslMsg("Cannot overwrite existing file - " & exErase.Message, MessageBoxButtons.OK, MessageBoxIcon.Information, "", MessageBoxDefaultButton.Button1)
                        Return
                    End Try
                End If

                ' Takes the first row's DocumentContent as a byte array. If the query returned no
                ' rows, Rows(0) throws and the outer Catch ends the method.
                Dim documentContent As Byte() = DirectCast(dtByte.Rows(0).Item("DocumentContent"), Byte())     'byte[]
                System.IO.File.WriteAllBytes(saveFileName, documentContent)

                'Warn user that file downloaded
                briteZo.briteZoGeneral.cslMsg("Template file is downloaded.", MessageBoxButtons.OK, MessageBoxIcon.Information, "Complete", MessageBoxDefaultButton.Button1)

            Else
                briteZo.briteZoGeneral.cslMsg("There is no ELVIFEN import template file inside the database.", MessageBoxButtons.OK, MessageBoxIcon.Warning, "No template file in database", MessageBoxDefaultButton.Button1)
            End If

        Catch ex As Exception

        End Try

    End Sub

    Delegate Sub SetTextCallback(ByVal text As String)
    Private Sub SetText(ByVal [text] As String)
        ' InvokeRequired required compares the thread ID of the
        ' calling thread to the thread ID of the creating thread.
        ' If these threads are different, it returns true.
        If Me.tbMessages.InvokeRequired Then
            ' Invoke runs this same method again on the UI thread and blocks the worker until it
            ' finishes, so the next worker step sees the update already applied.
            Dim d As New SetTextCallback(AddressOf SetText)
            Me.Invoke(d, New Object() {[text]})
        Else
            Me.tbMessages.Text = [text]
        End If
    End Sub

    Delegate Sub SetTextColorCallback(ByVal color As System.Drawing.Color)
    ''' <summary>
    ''' Same marshalling pattern as SetText, applied to the message colour.
    ''' </summary>
    Private Sub SetTextColor(ByVal color As System.Drawing.Color)
        If Me.tbMessages.InvokeRequired Then
            Dim d As New SetTextColorCallback(AddressOf SetTextColor)
            Me.Invoke(d, New Object() {color})
        Else
            Me.tbMessages.ForeColor = color
        End If
    End Sub

    Delegate Sub SetProceedEnabledCallback(ByVal bool As Boolean)
    ''' <summary>
    ''' Same marshalling pattern. It sets hplProceed.Enabled to the value passed.
    ''' </summary>
    Private Sub SetProceedEnabled(ByVal bool As Boolean)
        If Me.hplProceed.InvokeRequired Then
            Dim d As New SetProceedEnabledCallback(AddressOf SetProceedEnabled)
            Me.Invoke(d, New Object() {bool})
        Else
            Me.hplProceed.Enabled = bool
        End If
    End Sub

    Delegate Sub SetCancelDisabledCallback(ByVal bool As Boolean)
    ''' <summary>
    ''' Sets hplCancel.Enabled to the value passed, so callers pass False to turn Cancel off.
    ''' </summary>
    Private Sub SetCancelDisabled(ByVal bool As Boolean)
        If Me.hplCancel.InvokeRequired Then
            Dim d As New SetCancelDisabledCallback(AddressOf SetCancelDisabled)
            Me.Invoke(d, New Object() {bool})
        Else
            Me.hplCancel.Enabled = bool
        End If
    End Sub

    Delegate Sub SetRowCountLabelTextCallback(ByVal bool As String)
    ''' <summary>
    ''' Same marshalling pattern for the row-count label. The delegate's parameter is a String even
    ''' though it is named bool.
    ''' </summary>
    Private Sub SetRowCountLabelText(ByVal text As String)
        If Me.lblRowsProcessed.InvokeRequired Then
            Dim d As New SetRowCountLabelTextCallback(AddressOf SetRowCountLabelText)
            Me.Invoke(d, New Object() {text})
        Else
            Me.lblRowsProcessed.Text = text
        End If
    End Sub

    ''' <summary>
    ''' Called on every cancel and failure path, so the next run's "in use" check finds an empty
    ''' staging table.
    ''' </summary>
    Private Sub clearTempTable()

        cslWsHelper.ExecuteSqlStatement("TRUNCATE TABLE [dbo].[TransactionsELVIFEN]")

    End Sub

#End Region

End Class
End Namespace
