Option Strict Off
Option Explicit On
Imports System.Data
Imports System.Data.SqlClient
Imports fenmeVex.cslAppVars
Imports fenmeVex.cslLogger
Imports fenmeVex.cslGeneralRoutines
Imports fenmeVex.cslWsHelper
Imports briteZo.briteZoGeneral
Imports Infragistics.Documents.Excel
Imports System.ComponentModel
Imports System.Threading
Imports System.IO.File
Imports TallyProCommon.Classes
Imports TallyProCommon.LiveTransaction
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports Tools.DataIO
Namespace WinForms
''' <summary>
''' Imports billing rows from a one-worksheet Excel workbook into TallyPro by staging them in
''' TransactionsTemp and then submitting them as ad hoc postings. On the UI thread, the Proceed
''' handler loads the workbook through Infragistics, runs WorksheetCheck (which sets the worksheet
''' index and row count) and then BuildColumnIndexes (which maps header names to column letters),
''' and starts the background worker. The worker runs three stages in order: ValidateSpreadsheetRows
''' checks each row and builds one INSERT statement per clean row in _cmdtext,
''' ValidateTemporaryTable uploads those statements in chunks and reports any errors or future
''' dates, and ExecuteBatch submits the staged rows. The stages share the workbook, column letters,
''' error collections and statement array through fields, and every UI update from the worker goes
''' through the Invoke-based Set* helpers. ClearTempTable removes this user's staged rows before a
''' run, on cancel, on most failure paths and after success.
''' </summary>
Public Class LoadBillings
    Inherits briteZo.briteZoForms.cslCustomForm

    ''' <summary>
    ''' Holds the generated INSERT statements. Slot 0 is always an empty string, and each clean row
    ''' appends one statement after it. ValidateSpreadsheetRows resets the array at the start of
    ''' every run.
    ''' </summary>
    Private _cmdtext(0) As String

    ''' <summary>
    ''' Set by WorksheetCheck to the Index of the worksheet it enumerated. Every cell read uses this
    ''' index to pick the sheet.
    ''' </summary>
    Private _importWorksheetIndex As Integer = 0
    Private Shared _rowsProcessed As Integer = 0
    ''' <summary>
    ''' Number of non-empty rows including the header, as counted by CountRowsInWorksheet. The
    ''' validation loop uses it as the last A1 row number to read, with row 1 treated as the header.
    ''' </summary>
    Private _totalRowCount As Integer = 0
    ''' <summary>
    ''' Loaded from the chosen file on each Proceed click and released after a successful import.
    ''' </summary>
    Private _importData As Workbook
    Private _dtApportionment As DataTable
    ''' <summary>
    ''' Recreated on each Proceed click. It first receives missing header names from
    ''' BuildColumnIndexes, then one message per failed row check.
    ''' </summary>
    Private _errors As fenmeVex.talvilixErrorCollection
    ''' <summary>
    ''' Reset for each data row and set by any failing check. It decides whether an INSERT is built
    ''' for the row or the row number goes to _rowsErrored.
    ''' </summary>
    Private _rowErrored As Boolean = False
    ''' <summary>
    ''' One-based spreadsheet row numbers of rows that failed validation.
    ''' </summary>
    Private _rowsErrored As New List(Of Integer)
    Private _rowCount As Integer = 0

    Private _sqlErrors As Boolean = False

    ''' <summary>
    ''' Set from the company config lookup in the row loop. When True, the job column is optional
    ''' and the client goes into MainCode. When False, the job is mandatory, is checked against
    ''' CostLedger and goes into MainCode.
    ''' </summary>
    Private _isProfessionalInsteadOfCommercial As Boolean = False
    ''' <summary>
    ''' Each column field holds a single letter "A" to "E" from BuildColumnIndexes and is joined
    ''' with the row number to form A1 references, for example "C" and 7 give "C7".
    ''' </summary>
    Private _dateColLetterIndex As String = ""
    Private _clientColLetterIndex As String = ""
    Private _jobColLetterIndex As String = ""
    Private _memoColLetterIndex As String = ""
    Private _amountColLetterIndex As String = ""

    ' Create a Dictionary for the dates of each row that are invalid imports due to them being ahead of time
    Dim _datesDictionary As New Dictionary(Of Integer, Date)
    ''' <summary>
    ''' Set when any numeric date lies after the current UTC time. It makes ValidateTemporaryTable
    ''' ask for confirmation before submitting.
    ''' </summary>
    Private _futuredatesDetected As Boolean = False
    ''' <summary>
    ''' User and company numbers are captured when the form is created and are concatenated directly
    ''' into the SQL text of the temp-table statements.
    ''' </summary>
    Private ReadOnly _currUserId As String = fenmeVex.cslAppVars.ThisApp.CurrentUser.UserNumber
    Private ReadOnly _currCompanyId As String = fenmeVex.cslAppVars.ThisApp.CurrentUser.CompanyNumber
    Private ReadOnly _currCompany As New TallyProCommon.TpCompany(fenmeVex.cslAppVars.ThisApp.CurrentUser.dc)

    ''' <summary>
    ''' The key is the message's index in _errors and the value is the zero-based spreadsheet row (y
    ''' - 1). ValidateTemporaryTable uses it to print messages grouped by row order.
    ''' </summary>
    Private _errorIndexes As New SortedDictionary(Of Integer, Integer) 'Dictionary linking the _errors array index to the spreadsheet point

    Public Sub New()
        InitializeComponent()

    End Sub

#Region "Button Click Handlers"

    ''' <summary>
    ''' Resets the form, checks the file, worksheet and headers on the UI thread, and only then
    ''' starts the worker. Any early exit restores the Proceed/Cancel pair so the user can retry.
    ''' </summary>
    Private Sub hplProceed_LinkClicked(ByVal sender As Object, ByVal e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles hplProceed.LinkClicked
        Try
#Region "Reset Form Elements"
            ' Removes staged rows left from an earlier run for this company and user, so the ID
            ' numbering in the new INSERTs restarts from 1 and submission sees only this run's
            ' rows.
            ClearTempTable()
            _futuredatesDetected = False
            _sqlErrors = False
            ' A fresh collection is required because BuildColumnIndexes treats any entry as a
            ' missing header.
            _errors = New fenmeVex.talvilixErrorCollection
            lblRowsProcessed.Text = ""
            tbMessages.Text = ""
            tbMessages.ScrollBars = ScrollBars.Vertical
            ' Proceed stays disabled while a run is in progress. Each failure path below, and each
            ' worker outcome, sets it back to enabled.
            hplProceed.Enabled = False
            hplCancel.Enabled = True
#End Region 'Reset form elements to their default states
#Region "Validations"

            If txtFileName.Text = "" Then
                MessageBox.Show("No spreadsheet loaded, please load a spreadsheet.", "Please load spreadsheet", _
                       MessageBoxButtons.OK, MessageBoxIcon.Error)
                hplProceed.Enabled = True
                hplCancel.Enabled = False
                Exit Sub
            End If

            ' Workbook.Load raises an IOException when the file is locked or missing; the first
            ' Catch below turns that into a message.
            _importData = Workbook.Load(txtFileName.Text)

            ' Must run before BuildColumnIndexes and the worker, because it sets
            ' _importWorksheetIndex and _totalRowCount, which both depend on.
            If Not WorksheetCheck() Then Exit Sub

            If Not BuildColumnIndexes() Then Exit Sub
#End Region 'General checks on worksheet.
            ' The worker is started only after this message call returns.
            briteZo.briteZoGeneral.cslMsg("Processing has started. Please wait.", MessageBoxButtons.OK, MessageBoxIcon.None, "Processing...", MessageBoxDefaultButton.Button1)
            bgWorker.RunWorkerAsync()

        Catch excIO As IO.IOException
            hplProceed.Enabled = True
            hplCancel.Enabled = False
            cslDatabase.LogError(excIO, False)
            tbMessages.ForeColor = Color.DarkRed
            ' The message is chosen by matching the framework's exception text prefix. For any
            ' other IOException text the message box stays empty, because it was cleared above.
            If excIO.Message.StartsWith("The process cannot access the file") Then
                tbMessages.Text = "!! The target file may be open in another application. Please make sure the target file is closed, and then retry."
            ElseIf excIO.Message.StartsWith("Could not find file") Then
                tbMessages.Text = "!! The target file could not be found. Please make sure the target file exists, and then retry."
            End If

        Catch ex As Exception
            hplProceed.Enabled = True
            hplCancel.Enabled = False
            cslDatabase.LogError(ex, False)
            tbMessages.ForeColor = Color.DarkRed
            tbMessages.Text = "!!  An unexpected error occurred while importing the transactions. Please contact the Help Desk for support"
            ' Unexpected failures also drop any staged rows.
            ClearTempTable()
        End Try
    End Sub

    ''' <summary>
    ''' CancelAsync only raises a flag. The worker notices it at the start of the next row in
    ''' ValidateSpreadsheetRows, which is the only stage that calls CancelProcessing.
    ''' </summary>
    Private Sub hplCancel_LinkClicked(ByVal sender As Object, ByVal e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles hplCancel.LinkClicked
        bgWorker.CancelAsync()
        tbMessages.ForeColor = Color.DarkRed
        tbMessages.Text = "The process was stopped by the user"
        ClearTempTable()
        SetProceedEnabled(True)
        SetCancelDisabled(False)
    End Sub

    ''' <summary>
    ''' Only the chosen path is stored here; the workbook itself is read when Proceed is clicked.
    ''' </summary>
    Private Sub btnSelectFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectFile.Click
        tbMessages.ResetText()

        With fleOpenFile
            If .ShowDialog <> Windows.Forms.DialogResult.Cancel Then

                txtFileName.Text = .FileName
            End If
        End With
    End Sub
    Private Sub hplDownloadTempl_LinkClicked(ByVal sender As Object, ByVal e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles hplDownloadTempl.LinkClicked
        DownloadTemplate()
    End Sub

#End Region

#Region "BackgroundWorker Event Handlers"

    ''' <summary>
    ''' Runs on a worker thread. Each stage reports its own failure and restores the buttons before
    ''' returning False, so DoWork just stops at the first False.
    ''' </summary>
    Private Sub bgWorker_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgWorker.DoWork
        Try
            ' Clears the per-run collections so that messages, row indexes and future dates from a
            ' previous run cannot leak into this one.
            _errors.DataTable.Clear()
            _errorIndexes.Clear()
            _rowsErrored.Clear()
            _datesDictionary.Clear()

            If Not ValidateSpreadsheetRows(e) Then Exit Sub
            If Not ValidateTemporaryTable(e) Then Exit Sub
            If Not ExecuteBatch() Then Exit Sub

            ' Both fields are released after success. The next Proceed click reloads the workbook
            ' and recreates _errors before they are used again.
            _importData = Nothing
            _errors = Nothing

            SetRowCountLabelText("")
            SetTextColor(Color.DarkGreen)
            SetText("Data imported successfully.")
            SetProceedEnabled(True)
            SetCancelDisabled(False)
            ' Staged rows are removed after submission, so the next run starts with an empty temp
            ' table for this user.
            ClearTempTable()
        Catch ex As Exception
            SetProceedEnabled(True)
            SetCancelDisabled(False)
            cslDatabase.LogError(ex, False)
            SetTextColor(Color.DarkRed)
            SetText("!!  An unexpected error occurred while importing the transactions. Please contact the Help Desk for support")
        End Try
    End Sub

#Region "Helper functions for process the Background Worker"
    'Used for checking the rows inside the spreadsheet and 
    'Prepares the sql statements for the worksheet contents
    Private Function ValidateSpreadsheetRows(ByVal e As System.ComponentModel.DoWorkEventArgs) As Boolean
        ' Walks A1 rows 1 to _totalRowCount and skips row 1 as the header. Each data row has its
        ' date, client, job and amount checked, and failures are collected rather than thrown, so
        ' every bad row can be reported together. Clean rows then get one INSERT appended to
        ' _cmdtext. The method returns False only on cancel or an exception.
        Try
            ' Starts the statement array again with its empty slot 0.
            ReDim _cmdtext(0)
            _cmdtext(0) = ""

            ' True means the date cell parsed as a Double and is read as an OLE Automation date
            ' serial. False means it is text that must match yyyy-MM-dd.
            Dim DateColIsString As Boolean = False
            Dim DateColStr As String = "2016-01-25"
            Dim ClientColStr As String = ""
            Dim JobColStr As String = ""
            Dim MemoColStr As String = ""
            Dim AmountColDec As Decimal = 0
            Dim DateColImpl As Double
            Dim sqlCmdtext As String

            Dim newSqlCmd As New SqlCommand

            ' y is the A1 row number, so y = 2 is the first data row.
            For y = 1 To _totalRowCount
                ' Checked once per row, so a cancel takes effect before the next row's database
                ' lookups.
                If CancelProcessing(e) Then
                    Return False
                End If

#Region "Validations : Worksheet rows"

                ' Row 1 holds the headers that BuildColumnIndexes matched, so it produces neither
                ' checks nor SQL.
                If y > 1 Then

                    _rowErrored = False
                    DateColStr = "2016-01-25"
                    DateColIsString = False

                    ' The config value is read again for every data row. If no config row exists,
                    ' Rows(0) throws, and the Catch below reports a general failure.
                    If GetDataTable("SELECT Data FROM [dbo].[csl_Config] WHERE csl_Company = " & _currCompanyId & " AND Code = 'CLTP'", _sqlErrors).Rows(0).Item(0).ToString = "1" Then
                        _isProfessionalInsteadOfCommercial = True
                    End If

                    ' A numeric cell such as 45000.5 parses as a Double and takes the serial
                    ' branch (the .5 is the time of day). A text cell fails this parse and goes to
                    ' the exact-format branch.
                    If Double.TryParse(_importData.Worksheets(_importWorksheetIndex).GetCell(_dateColLetterIndex & y.ToString, CellReferenceMode.A1).Value, DateColImpl) Then
                        DateColIsString = True
                    End If

                    If DateColIsString Then
                        ' Under Option Strict Off the DateTime from FromOADate is converted to a
                        ' string for TryParse, and the parsed result is copied back into the
                        ' String DateColStr.
                        If Not DateTime.TryParse(DateTime.FromOADate(CDbl(_importData.Worksheets(_importWorksheetIndex).GetCell(_dateColLetterIndex & y.ToString, CellReferenceMode.A1).Value)), DateColStr) Then
                            _errors.Add("Invalid data on row(" & y & "), cell(Date). Cannot convert value to a date.")
                            _errorIndexes.Add(_errors.Count - 1, y - 1)
                            _rowErrored = True
                        End If
                        ' Only the serial branch compares against the current UTC time. Each
                        ' future date is recorded against its row number for the confirmation
                        ' prompt.
                        If Date.Compare(DateTime.Parse(DateColStr), DateTime.UtcNow) > 0 Then
                            _futuredatesDetected = True
                            _datesDictionary.Add(y, DateTime.Parse(DateColStr))
                        End If
                    Else
                        ' Text dates must match yyyy-MM-dd exactly under the invariant culture, so
                        ' a value with a time part or a different separator is rejected.
                        If Not DateTime.TryParseExact(_importData.Worksheets(_importWorksheetIndex).GetCell(_dateColLetterIndex & y.ToString, CellReferenceMode.A1).Value, "yyyy-MM-dd", CultureInfo.InvariantCulture, DateTimeStyles.None, DateColStr) Then
                            _errors.Add("Invalid data on row(" & y & "), cell (Date). Cannot convert value to a date.")
                            _errorIndexes.Add(_errors.Count - 1, y - 1)
                            _rowErrored = True
                        End If
                    End If

                    ' A client cell fails if it is Nothing or if its text is empty.
                    If IsNothing(_importData.Worksheets(_importWorksheetIndex).GetCell(_clientColLetterIndex & y.ToString, CellReferenceMode.A1).Value) Then
                        _errors.Add("Invalid data on row(" & y & "), cell (Client). No data found.")
                        _errorIndexes.Add(_errors.Count - 1, y - 1)
                        _rowErrored = True
                    Else
                        If _importData.Worksheets(_importWorksheetIndex).GetCell(_clientColLetterIndex & y.ToString, CellReferenceMode.A1).Value.ToString.Length = 0 Then
                            _errors.Add("Invalid data on row(" & y & "), cell (Client). No data found.")
                            _errorIndexes.Add(_errors.Count - 1, y - 1)
                            _rowErrored = True
                        End If
                    End If

                    ' Both branches run the same existence query against SalesLedger. Its "1" or
                    ' "0" result is reused below to decide whether the job is checked.
                    Dim clientHasJobs As Object
                    If _isProfessionalInsteadOfCommercial Then
                        'confirm that client col IN Sales ledger. If so, we check if Job is in costledger

                        clientHasJobs = GetScalarValue("SELECT CASE WHEN EXISTS(SELECT 1 FROM [dbo].[SalesLedger] WHERE Code = '" & SanitiseInput(_importData.Worksheets(_importWorksheetIndex).GetCell(_clientColLetterIndex & y.ToString, CellReferenceMode.A1).Value) & "' AND Status IN (0,NULL)) THEN 1 ELSE 0 END", _sqlErrors)
                        ' SanitiseInput doubles quotes and strips several characters before the
                        ' client code is placed in the query. A result of "0" means no matching
                        ' SalesLedger row passed the query's filters.
                        If clientHasJobs.ToString = "0" Then
                            _errors.Add("Invalid data on row(" & y & "), cell (Client). Client does not exist or its status is not live.")
                            _errorIndexes.Add(_errors.Count - 1, y - 1)
                            _rowErrored = True
                        End If
                    Else
                        'confirm that client col IN Sales ledger. If so, we check if the Job is in costledger
                        clientHasJobs = GetScalarValue("SELECT CASE WHEN EXISTS(SELECT 1 FROM [dbo].[SalesLedger] WHERE Code = '" & SanitiseInput(_importData.Worksheets(_importWorksheetIndex).GetCell(_clientColLetterIndex & y.ToString, CellReferenceMode.A1).Value) & "' AND Status IN (0,NULL)) THEN 1 ELSE 0 END", _sqlErrors)
                        If clientHasJobs.ToString = "0" Then
                            _errors.Add("Invalid data on row(" & y & "), cell (Client). Client does not exist or its status is not live.")
                            _errorIndexes.Add(_errors.Count - 1, y - 1)
                            _rowErrored = True
                        End If
                    End If

                    ' Job is mandatory only in the commercial mode, that is, when the professional
                    ' flag is False.
                    If IsNothing(_importData.Worksheets(_importWorksheetIndex).GetCell(_jobColLetterIndex & y.ToString, CellReferenceMode.A1).Value) And _isProfessionalInsteadOfCommercial = False Then
                        _errors.Add("Invalid data on row(" & y & "), cell (Job). No data found. 'Job' is mandatory.")
                        _errorIndexes.Add(_errors.Count - 1, y - 1)
                        _rowErrored = True
                    Else
                        ' The job is looked up in CostLedger only when the client was found and
                        ' the mode is commercial. Both values have their quotes doubled with
                        ' Strings.Replace instead of going through SanitiseInput.
                        If clientHasJobs.ToString = "1" And _isProfessionalInsteadOfCommercial = False Then
                            ' The empty Then branch is the accepted case; only a non-"1" result
                            ' records an error.
                            If GetScalarValue("SELECT CASE WHEN EXISTS(SELECT 1 FROM [dbo].[CostLedger] WHERE SalesCode = '" & Strings.Replace(CStr(_importData.Worksheets(_importWorksheetIndex).GetCell(_clientColLetterIndex & y.ToString, CellReferenceMode.A1).Value), "'", "''") & "' AND Code = '" & Strings.Replace(CStr(_importData.Worksheets(_importWorksheetIndex).GetCell(_jobColLetterIndex & y.ToString, CellReferenceMode.A1).Value), "'", "''") & "' AND Status IN (0,NULL)) THEN 1 ELSE 0 END", _sqlErrors) = "1" Then
                            Else
                                _errors.Add("Invalid data on row(" & y & "), cell (Job). The 'Job' is not accepted. Only null or zero status values are accepted.")
                                _errorIndexes.Add(_errors.Count - 1, y - 1)
                                _rowErrored = True
                            End If
                        End If
                    End If

                    ' The cell value is converted to text and parsed with the current culture. A
                    ' Nothing or non-numeric cell fails here.
                    If Not Decimal.TryParse(_importData.Worksheets(_importWorksheetIndex).GetCell(_amountColLetterIndex & y.ToString, CellReferenceMode.A1).Value, AmountColDec) Then
                        _errors.Add("Invalid data on row(" & y & "), cell (Amount). Cannot convert value to decimal.")
                        _errorIndexes.Add(_errors.Count - 1, y - 1)
                        _rowErrored = True
                    Else
                        If _importData.Worksheets(_importWorksheetIndex).GetCell(_amountColLetterIndex & y.ToString, CellReferenceMode.A1).Value.ToString.Length = 0 Then
                            _errors.Add("Invalid data on row(" & y & "), cell (Amount). No data found.")
                            _errorIndexes.Add(_errors.Count - 1, y - 1)
                            _rowErrored = True
                        End If
                    End If

#End Region 'Validations

                    ' SQL is built only for rows that passed every check above. Failed rows are
                    ' listed in _rowsErrored instead.
                    If Not _rowErrored Then
#Region "Build Sql"

                        Dim newDate As DateTime

                        ' A serial date is read again from the cell and formatted with its time. A
                        ' text date is reparsed from DateColStr. Both end up as the formatted
                        ' value that goes straight into the statement.
                        If DateColIsString Then
                            newDate = DateTime.FromOADate(CDbl(_importData.Worksheets(_importWorksheetIndex).GetCell(_dateColLetterIndex & y.ToString, CellReferenceMode.A1).Value))
                            DateColStr = CslData.MakeStr(newDate.ToString("yyyy-MM-dd HH:mm:ss"))
                        Else
                            DateColStr = CslData.MakeStr(DateTime.Parse(DateColStr).ToString("yyyy-MM-dd HH:mm:ss"))
                        End If

                        ClientColStr = CslData.MakeStr(_importData.Worksheets(_importWorksheetIndex).GetCell(_clientColLetterIndex & y.ToString, CellReferenceMode.A1).Value)
                        JobColStr = CslData.MakeStr(_importData.Worksheets(_importWorksheetIndex).GetCell(_jobColLetterIndex & y.ToString, CellReferenceMode.A1).Value)
                        MemoColStr = CslData.MakeStr(_importData.Worksheets(_importWorksheetIndex).GetCell(_memoColLetterIndex & y.ToString, CellReferenceMode.A1).Value)
                        ' Each line feed becomes a break in the SQL string joined by
                        ' CHAR(13)+CHAR(10), so multi-line memos keep their breaks. The
                        ' replacement is 25 characters, so each newline adds 24 to the length
                        ' checked next.
                        MemoColStr = Regex.Replace(MemoColStr, "\n", "' + CHAR(13)+CHAR(10) + '")

                        ' This check runs after the row has already passed, so a long memo records
                        ' an error and the row number but still gets its INSERT below. The run
                        ' then stops in ValidateTemporaryTable because _errors is not empty.
                        If MemoColStr.Length > 100 Then
                            _errors.Add("Invalid data on row(" & y & "), cell (Memo). Maximum length of 100 characters exceeded. Characters detected: " & MemoColStr.Length & ".")
                            _errorIndexes.Add(_errors.Count - 1, y - 1)
                            _rowErrored = True
                            _rowsErrored.Add(y)
                        End If

                        If Not _isProfessionalInsteadOfCommercial Then
                            sqlCmdtext = "SELECT CASE (SELECT 1 FROM [dbo].[CostSpecifics] WHERE Code = " & IIf(JobColStr = "", "''", JobColStr) & " AND MainCode=" & IIf(ClientColStr = "", "''", ClientColStr) & ") WHEN 1 THEN " & _
                                IIf(JobColStr = "", "''", JobColStr) & " ELSE '' END"
                            sqlCmdtext = GetDataTable(sqlCmdtext, _sqlErrors).Rows(0).Item(0).ToString
                        End If

                        ' The amount is read again through MakeNum and written into the SQL as the
                        ' Decimal's string form.
                        AmountColDec = CslData.MakeNum(_importData.Worksheets(_importWorksheetIndex).GetCell(_amountColLetterIndex & y.ToString, CellReferenceMode.A1).Value)

                        AmountColDec = AmountColDec

                        ' Professional mode stores the client in MainCode and the job in both
                        ' WorkType and SubCode. Commercial mode stores the job in MainCode and
                        ' SubCode and leaves WorkType empty.
                        If _isProfessionalInsteadOfCommercial Then
                            ' The array grows by one slot per clean row, and ReDim Preserve keeps
                            ' earlier statements, so Length - 1 is always the new slot.
                            ReDim Preserve _cmdtext(_cmdtext.Length)
                            ' The ID is computed when the statement runs, as the highest staged ID
                            ' for this company and user plus 1. Statements therefore have to
                            ' execute in order: with an empty table the first gets ID 1 and the
                            ' next gets 2.
                            _cmdtext(_cmdtext.Length - 1) = ("INSERT INTO [dbo].[TransactionsTemp] ([csl_Company], [EmployeeOrUser], [ID], [UserPosting], [Source], [tDate], [MainCode], [WorkType], [SubCode], [Memo], [tValue]) " & _
                            "VALUES (" & _currCompanyId & ", " & _currUserId & ", ISNULL((SELECT TOP 1 ID FROM TransactionsTemp WHERE csl_Company = " & _currCompanyId & " AND EmployeeOrUser = " & _currUserId & " ORDER BY ID DESC), 0) + 1 , " & _currUserId & ", 'BL', " & DateColStr & ", " & IIf(ClientColStr = "", "''", ClientColStr) & ", " & IIf(JobColStr = "", "''", JobColStr) & ", " & IIf(JobColStr = "", "''", JobColStr) & ", " & MemoColStr & ", " & AmountColDec & ")")

                        Else
                            ReDim Preserve _cmdtext(_cmdtext.Length)
                            _cmdtext(_cmdtext.Length - 1) = ("INSERT INTO [dbo].[TransactionsTemp] ([csl_Company], [EmployeeOrUser], [ID], [UserPosting], [Source], [tDate], [MainCode], [WorkType], [SubCode], [Memo], [tValue]) " & _
                            "VALUES (" & _currCompanyId & ", " & _currUserId & ", ISNULL((SELECT TOP 1 ID FROM TransactionsTemp WHERE csl_Company = " & _currCompanyId & " AND EmployeeOrUser = " & _currUserId & " ORDER BY ID DESC), 0) + 1 , " & _currUserId & ", 'BL', " & DateColStr & ", " & IIf(JobColStr = "", "''", JobColStr) & ", '', " & IIf(JobColStr = "", "''", JobColStr) & ", " & MemoColStr & ", " & AmountColDec & ")")
                        End If


#End Region 'building sql
                    Else

                        ' Rows with any failed check are listed here and contribute no statement.
                        _rowsErrored.Add(y)

                    End If
                End If


                ' Shows the number of data rows done, excluding the header; for example, y = 2
                ' shows 1.
                SetRowCountLabelText("Rows validated: " & y - 1)
            Next
            Return True
        Catch ex As Exception
            SetProceedEnabled(True)
            SetCancelDisabled(False)
            cslDatabase.LogError(ex, False)
            SetTextColor(Color.DarkRed)
            SetText("!!  An unexpected error occurred while importing the transactions. Please contact the Help Desk for support")
            Return False
        End Try
    End Function

    Private Function ValidateTemporaryTable(ByVal e As System.ComponentModel.DoWorkEventArgs) As Boolean
        ' Uploads every generated statement to TransactionsTemp in chunks of 500 before looking at
        ' validation errors. Because of that order, the error and refusal paths below must clear
        ' the staged rows again.
        Try
            Dim bigStatement(0) As String
            ' CInt rounds to the nearest integer (halves to even), and one extra pass is added.
            ' With 750 statements, 1.5 rounds to 2, giving 3 passes; the third covers indexes 1000
            ' to 1499 and holds only its leading empty string.
            For c = 1 To CInt(_cmdtext.Length / 500) + 1
                ReDim bigStatement(0)
                bigStatement(0) = ""
                For x = 0 To _cmdtext.Length - 1
                    ' Pass c takes array indexes from 500 × (c - 1) up to 500 × c - 1; for
                    ' example, c = 2 takes 500 to 999. The inner loop scans the whole array on
                    ' every pass.
                    If x >= c * 500 - 500 And x < c * 500 Then
                        ' Each chunk starts with an empty slot 0, just like _cmdtext.
                        ReDim Preserve bigStatement(bigStatement.Length)
                        bigStatement(bigStatement.Length - 1) = _cmdtext(x)
                    End If
                Next

                ' Any chunk that fails to upload stops the run and removes whatever was already
                ' staged.
                If Not ExecuteTransactionBatch(bigStatement) Then
                    SetTextColor(Color.DarkRed)
                    SetText("!!  Failed to upload the data to the temporary store")
                    ClearTempTable()
                    SetProceedEnabled(True)
                    SetCancelDisabled(False)
                    Return False
                End If
            Next

            ' Messages print in spreadsheet order: the outer loop walks zero-based rows, and for
            ' each row the sorted error keys are scanned for matching values. For example, row 3
            ' (value 2) with keys 4 and 5 prints both messages before any message for row 5.
            If _errors.Count > 0 Then
                SetTextColor(Color.DarkRed)
                Dim errorTxt As String = "!!  The following _Errors occurred:" & vbCrLf & vbCrLf

                For x = 0 To _totalRowCount - 1
                    For Each item In _errorIndexes
                        If item.Value = x Then
                            errorTxt = errorTxt & _errors.ErrorMsgs(item.Key).Text & vbCrLf
                        End If
                    Next
                Next
                SetText(errorTxt)
                ClearTempTable()
                SetProceedEnabled(True)
                SetCancelDisabled(False)
                Return False
            End If

            If _futuredatesDetected Then
                Dim dateList As New List(Of DateTime)
                Dim dateCounter As Integer = 0
                Dim datesAffected As String = ""
                For Each kvp In _datesDictionary
                    dateList.Add(kvp.Value)
                Next

                dateList.Sort(Function(x, y) x.Year.CompareTo(y.Year))
                dateList.Sort(Function(x, y) x.Month.CompareTo(y.Month))
                dateList.Sort(Function(x, y) x.Day.CompareTo(y.Day))

                ' Lists up to 30 row numbers in the order the dictionary returns them. The counter
                ' stops at 30, so "and other" is appended once, on the 31st entry; 35 future rows
                ' give 30 numbers and one "and other".
                For Each i As Integer In _datesDictionary.Keys
                    If dateCounter < 30 Then
                        datesAffected = datesAffected & "(" & i & "), "
                        dateCounter += 1
                    ElseIf dateCounter = 30 Then
                        datesAffected += "and other"
                    End If
                Next

                ' The range text is taken from the last and first elements of dateList. Answering
                ' No clears the staged rows and stops; Yes lets the run go on to submission.
                If MessageBox.Show("The import process has detected future dates in rows: " & datesAffected & " included in the worksheet ranging from " & dateList.Item(dateList.Count - 1).Year & "-" & dateList.Item(dateList.Count - 1).Month & "-" & dateList.Item(dateList.Count - 1).Day & " to " & dateList.Item(0).Year & "-" & dateList.Item(0).Month & "-" & dateList.Item(0).Day & ". Are you sure you want to proceed?", "Future dates detected", MessageBoxButtons.YesNo) = DialogResult.No Then
                    SetTextColor(Color.DarkRed)
                    SetText("The process was stopped by the user")
                    ClearTempTable()
                    SetProceedEnabled(True)
                    SetCancelDisabled(False)
                    Return False
                End If
            End If

            Return True
        Catch ex As Exception
            SetProceedEnabled(True)
            SetCancelDisabled(False)
            cslDatabase.LogError(ex, False)
            SetTextColor(Color.DarkRed)
            SetText("!!  An unexpected error occurred while importing the transactions. Please contact the Help Desk for support")
            ClearTempTable()
            Return False
        End Try
    End Function


    Private Function ExecuteBatch() As Boolean
        ' Submits the staged rows through the current TallyPro user's SubmitAdhocPostings, using
        ' the source for code "BL". On failure, the errors and warnings it filled in are shown
        ' before the failure text.
        Try
            Dim objErrors As fenmeVex.talvilixErrorCollection = Nothing
            Dim objWarnings As fenmeVex.talvilixErrorCollection = Nothing
            ' The source enum is taken from the same "BL" code that every INSERT writes into the
            ' Source column.
            Dim source As TallyProCommon.LiveTransaction.TransSourceEnum = TallyProCommon.LiveTransaction.GetSource("BL")

            'Start importing data 
            SetRowCountLabelText("Importing data...")

            If Not TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpUser.SubmitAdhocPostings(source, objErrors, objWarnings) Then
                If objErrors IsNot Nothing Then ShowError(objErrors)
                If objWarnings IsNot Nothing Then ShowError(objWarnings)
                SetTextColor(Color.DarkRed)
                SetText("!!  Failed to convert the data into TallyPro transactions")
                ClearTempTable()
                SetProceedEnabled(True)
                SetCancelDisabled(False)
                SetRowCountLabelText("")
                Return False
            End If
            Return True
        Catch ex As Exception
            SetProceedEnabled(True)
            SetCancelDisabled(False)
            cslDatabase.LogError(ex, False)
            SetTextColor(Color.DarkRed)
            SetText("!!  An unexpected error occurred while importing the transactions. Please contact the Help Desk for support")
            ClearTempTable()
            Return False
        End Try
    End Function

    Private Function CancelProcessing(ByVal e As System.ComponentModel.DoWorkEventArgs) As Boolean
        ' Waits one second, then marks the work as cancelled. The caller returns False, so DoWork
        ' stops without overwriting the text the Cancel handler already wrote.
        If bgWorker.CancellationPending Then
            Thread.Sleep(1000)
            e.Cancel = True
            Return True
        End If
        Return False
    End Function

    Private Sub CountRowsInWorksheet()
        ' Counts rows that have at least one cell with non-empty text. For example, a header plus
        ' three data rows gives 4. Blank rows are not counted, yet the validation loop uses the
        ' count as the last row number to read. Any exception is swallowed, leaving the count
        ' reached so far.
        Try
            _totalRowCount = 0
            For Each ws As WorksheetRow In _importData.Worksheets(_importWorksheetIndex).Rows
                Dim Empty As Boolean = True
                If ws IsNot Nothing Then
                    For Each c As WorksheetCell In ws.Cells
                        If c.Value IsNot Nothing AndAlso c.Value.ToString <> "" Then Empty = False
                    Next
                    If Not Empty Then _totalRowCount += 1
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub
#End Region 'Backgroundworker Helper functions

#End Region 'Background Worker

#Region "Form Load Event Handlers"

    ''' <summary>
    ''' Left empty because DoWork and its stages post all completion UI through the Set* helpers.
    ''' </summary>
    Private Sub bgWorker_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorker.RunWorkerCompleted
    End Sub

#End Region
#Region "Form Setup Helper Methods"
    Private Function WorksheetCheck() As Boolean
        ' Requires exactly one worksheet and at least two non-empty rows, that is, a header plus
        ' one data row. It sets _importWorksheetIndex and, via CountRowsInWorksheet,
        ' _totalRowCount.
        Try
            Dim worksheetFound As Boolean = False
            Dim worksheetCount As Integer = 0
            _importWorksheetIndex = 0

            If txtFileName.Text = "" Then
                MessageBox.Show("Please select a valid import spreadsheet", "No File Selected", _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If

            ' Check that there is indeed a sheet with data

            For Each ws As Worksheet In _importData.Worksheets
                worksheetFound = True
                worksheetCount += 1
                ' With a single worksheet, this leaves the index of that sheet.
                _importWorksheetIndex = ws.Index

            Next

            If Not worksheetFound Then
                MessageBox.Show("The import process has not found a worksheet. Please make sure there is such a worksheet, and try again.", "No worksheets found", _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
                hplProceed.Enabled = True
                hplCancel.Enabled = False
                Return False
            End If

            If worksheetCount > 1 Then
                MessageBox.Show("The import process has detected multiple worksheets. Please make sure there is only one worksheet, and try again.", "Multiple worksheets detected", _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
                hplProceed.Enabled = True
                hplCancel.Enabled = False
                Return False
            End If

            CountRowsInWorksheet()

            ' A count of 0 or 1 means there is at most a header row, so there is nothing to
            ' import.
            If _totalRowCount < 2 Then
                MessageBox.Show("The import process has not detected any data in the spreadsheet. Please verify that the spreadsheet contains the required data, and try again.", "No data found", _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
                hplProceed.Enabled = True
                hplCancel.Enabled = False
                Return False
            End If

        Catch ex As Exception
            ' Any exception fails the check silently, apart from restoring the buttons.
            hplProceed.Enabled = True
            hplCancel.Enabled = False
            Return False
        End Try
        Return True
    End Function

    Private Function BuildColumnIndexes() As Boolean
        ' Matches the header text in the first row against the exact, case-sensitive names Date,
        ' Client, Job, Memo and Amount. Only column indexes 0 to 4 assign a letter. The header row
        ' is read from Worksheets(0), which is the same sheet as _importWorksheetIndex because
        ' WorksheetCheck allows only one worksheet.
        Try
            _dateColLetterIndex = "" : _clientColLetterIndex = "" : _jobColLetterIndex = "" : _memoColLetterIndex = "" : _amountColLetterIndex = ""

            Dim _alpha As String = ""


            ' For .xls files the loop walks the Columns collection; for other formats it walks the
            ' cells of the header row. Both feed the same index-to-letter and header-to-field
            ' mapping.
            If _importData.Worksheets(0).Workbook.CurrentFormat = WorkbookFormat.Excel97To2003 Then
                For Each col In _importData.Worksheets(_importWorksheetIndex).Columns
                    Select Case col.Index
                        Case 0
                            _alpha = "A"
                        Case 1
                            _alpha = "B"
                        Case 2
                            _alpha = "C"
                        Case 3
                            _alpha = "D"
                        Case 4
                            _alpha = "E"
                    End Select

                    Select Case _importData.Worksheets(0).Rows(0).Cells(col.Index).Value
                        Case "Date"
                            _dateColLetterIndex = _alpha
                        Case "Client"
                            _clientColLetterIndex = _alpha
                        Case "Job"
                            _jobColLetterIndex = _alpha
                        Case "Memo"
                            _memoColLetterIndex = _alpha
                        Case "Amount"
                            _amountColLetterIndex = _alpha
                    End Select
                Next
            Else
                For Each col In _importData.Worksheets(_importWorksheetIndex).Rows(0).Cells
                    Select Case col.ColumnIndex
                        Case 0
                            _alpha = "A"
                        Case 1
                            _alpha = "B"
                        Case 2
                            _alpha = "C"
                        Case 3
                            _alpha = "D"
                        Case 4
                            _alpha = "E"
                    End Select

                    Select Case _importData.Worksheets(0).Rows(0).Cells(col.ColumnIndex).Value
                        Case "Date"
                            _dateColLetterIndex = _alpha
                        Case "Client"
                            _clientColLetterIndex = _alpha
                        Case "Job"
                            _jobColLetterIndex = _alpha
                        Case "Memo"
                            _memoColLetterIndex = _alpha
                        Case "Amount"
                            _amountColLetterIndex = _alpha
                    End Select
                Next
            End If

            ' Each missing header adds its bare name to _errors. Because _errors was emptied on
            ' Proceed, any entry here means a header is missing.
            If _dateColLetterIndex = "" Then _errors.Add("Date")
            If _clientColLetterIndex = "" Then _errors.Add("Client")
            If _jobColLetterIndex = "" Then _errors.Add("Job")
            If _memoColLetterIndex = "" Then _errors.Add("Memo")
            If _amountColLetterIndex = "" Then _errors.Add("Amount")

            If _errors.Count > 0 Then
                tbMessages.ForeColor = Color.DarkRed
                tbMessages.Text = "!!  One or more mandatory fields do not exist in the file you are trying to load: " & vbCrLf & vbCrLf
                For Each member In _errors.ErrorMsgs
                    tbMessages.Text += member.Text & vbCrLf
                Next
                hplProceed.Enabled = True
                hplCancel.Enabled = False
                Return False
            End If

        Catch ex As Exception
            hplProceed.Enabled = True
            hplCancel.Enabled = False
            Return False
        End Try

        Return True
    End Function

    Private Sub DownloadTemplate()
        ' Reads the company's stored template bytes from StandardDocuments, asks where to save
        ' them, deletes any existing file at that path, and writes the bytes. Any other exception
        ' is swallowed without a message.
        Try
            Dim filename As String = ""
            Dim sqlError As Boolean = False
            Dim dtTemplate As New DataTable

            dtTemplate = TallyProCommon.TpApp.GetDataTable("SELECT DocumentContent FROM StandardDocuments WHERE csl_Company = " & _currCompanyId & " AND Type = 0 AND Name = 'Billings_Import_Template'", sqlError)
            ' The non-short-circuit And evaluates both of the first two tests; the AndAlso then
            ' checks the row count only if those pass.
            If Not IsNothing(dtTemplate) And Not sqlError AndAlso dtTemplate.Rows.Count > 0 Then
                Dim fileBytes As Byte()
#Region "Save Dialog"
                With fleSaveFile
                    .InitialDirectory = CurDir()
                    .Filter = "Excel files (*.xls)|*.xls|All files (*.*)|*.*"
                    .FilterIndex = 1
                    .RestoreDirectory = True
                    .OverwritePrompt = True
                    If .ShowDialog = DialogResult.OK Then
                        filename = .FileName
                    End If
                End With
#End Region 'Set up the save dialog & allow user to enter name

                ' An empty name means the save dialog was cancelled.
                If filename = "" Then
                    Exit Sub
                End If

                ' A non-empty Dir result means the file exists, so it is deleted before writing.
                ' If it cannot be deleted, the reason is shown and the download stops.
                If Dir(filename) <> "" Then
                    Try
                        Kill(filename)
                    Catch ex As Exception
                        briteZo.briteZoGeneral.cslMsg("Cannot overwrite existing file - " & ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Information, "", MessageBoxDefaultButton.Button1)
                        Exit Sub
                    End Try
                End If
                ' Late binding converts the first row's DocumentContent value to a byte array.
                fileBytes = dtTemplate.Rows(0)("DocumentContent")
                WriteAllBytes(filename, fileBytes)
                briteZo.briteZoGeneral.cslMsg("Template file is downloaded.", MessageBoxButtons.OK, MessageBoxIcon.Information, "Complete", MessageBoxDefaultButton.Button1)
            Else
                briteZo.briteZoGeneral.cslMsg("There is no Billings import template file inside the database.", MessageBoxButtons.OK, MessageBoxIcon.Warning, "No template file in database", MessageBoxDefaultButton.Button1)
            End If

        Catch ex As Exception
        End Try
    End Sub
#End Region
#Region "Thread safe text box control with delegates"
    'The UI can only be accessed by a thread if the InvokeRequired property returns false, otherwise the InvokeRequired property is true and can be accessed through the Invoke method with a delegate

    'Write _errors to textbox with this method
    Delegate Sub SetTextCallback(ByVal text As String)
    ''' <summary>
    ''' Off the UI thread, Invoke synchronously re-calls this method on the UI thread with the same
    ''' text, and that second call sets the property. The worker waits for each update, so updates
    ''' appear in call order. The other Set* helpers below follow the same pattern.
    ''' </summary>
    Private Sub SetText(ByVal text As String)
        ' InvokeRequired required compares the thread ID of the
        ' calling thread to the thread ID of the creating thread.
        ' If these threads are different, it returns true.
        If Me.tbMessages.InvokeRequired Then
            Dim d As New SetTextCallback(AddressOf SetText)
            Me.Invoke(d, New Object() {text})
        Else
            tbMessages.Text = text
        End If
    End Sub

    'Change color of text box - method---
    Delegate Sub SetTextColorCallback(ByVal color As Color)
    ''' <summary>
    ''' Same marshalling as SetText, applied to the message box colour.
    ''' </summary>
    Private Sub SetTextColor(ByVal color As Color)
        ' InvokeRequired required compares the thread ID of the
        ' calling thread to the thread ID of the creating thread.
        ' If these threads are different, it returns true.
        If Me.tbMessages.InvokeRequired Then
            Dim d As New SetTextColorCallback(AddressOf SetTextColor)
            Me.Invoke(d, New Object() {color})
        Else
            tbMessages.ForeColor = color
        End If
    End Sub

    'Disable Proceed hyperlink
    Delegate Sub SetProceedEnabledCallback(ByVal bool As Boolean)
    ''' <summary>
    ''' Same marshalling, applied to the Proceed link's Enabled state.
    ''' </summary>
    Private Sub SetProceedEnabled(ByVal bool As Boolean)
        ' InvokeRequired required compares the thread ID of the
        ' calling thread to the thread ID of the creating thread.
        ' If these threads are different, it returns true.
        If Me.hplProceed.InvokeRequired Then
            Dim d As New SetProceedEnabledCallback(AddressOf SetProceedEnabled)
            Me.Invoke(d, New Object() {bool})
        Else
            hplProceed.Enabled = bool
        End If
    End Sub

    'Disable Cancel Hyperlink
    Delegate Sub SetCancelDisabledCallback(ByVal bool As Boolean)
    ''' <summary>
    ''' Despite the name, the argument becomes the Cancel link's Enabled value; callers pass False
    ''' to disable it.
    ''' </summary>
    Private Sub SetCancelDisabled(ByVal bool As Boolean)
        ' InvokeRequired required compares the thread ID of the
        ' calling thread to the thread ID of the creating thread.
        ' If these threads are different, it returns true.
        If Me.hplCancel.InvokeRequired Then
            Dim d As New SetCancelDisabledCallback(AddressOf SetCancelDisabled)
            Me.Invoke(d, New Object() {bool})
        Else
            hplCancel.Enabled = bool
        End If
    End Sub

    'Change rows counted label text
    Delegate Sub SetRowCountLabelTextCallback(ByVal bool As String)
    ''' <summary>
    ''' Same marshalling, applied to the rows-processed label.
    ''' </summary>
    Private Sub SetRowCountLabelText(ByVal text As String)
        ' InvokeRequired required compares the thread ID of the
        ' calling thread to the thread ID of the creating thread.
        ' If these threads are different, it returns true.
        If Me.lblRowsProcessed.InvokeRequired Then
            Dim d As New SetRowCountLabelTextCallback(AddressOf SetRowCountLabelText)
            Me.Invoke(d, New Object() {text})
        Else
            lblRowsProcessed.Text = text
        End If
    End Sub

#End Region
#Region "Database Operations"
    Private Sub ClearTempTable()
        ' Deletes all staged rows for the current company and user, regardless of which run
        ' created them.
        ExecuteSqlStatement("DELETE FROM TransactionsTemp " & "WHERE csl_Company = " & _currCompanyId & " And EmployeeOrUser = " & _currUserId)
    End Sub

    Private Function SanitiseInput(ByVal input As Object) As String
        ' Removes the characters / ` ; \ and the sequence -- and doubles single quotes, so
        ' "O'Brien/1" becomes "O''Brien1". A Nothing input throws on ToString, and the caller's
        ' Try catches it.
        Dim strippedString As String = input.ToString()
        strippedString = strippedString.Replace("/", "")
        strippedString = strippedString.Replace("'", "''")
        strippedString = strippedString.Replace("`", "")
        strippedString = strippedString.Replace(";", "")
        strippedString = strippedString.Replace("--", "")
        strippedString = strippedString.Replace("\", "")

        Return strippedString
    End Function

#End Region

End Class
End Namespace
