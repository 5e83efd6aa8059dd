Option Strict On
Option Explicit On
Option Infer Off

Imports briteZo.briteZoForms
Imports Infragistics
Imports Infragistics.Documents
Imports Infragistics.Documents.Excel
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports fenmeVex.cslDataConnection
Imports fenmeVex

Namespace WinForms
''' <summary>
''' Form for importing a single-sheet service desk timesheet workbook into the staging table
''' TransactionsPELSAFEN, then running the stored procedure that turns the staged rows into
''' transactions.
''' </summary>
Public Class pelsafen_ServiceDeskTimesheetImport


    ''' <summary>
    ''' Puts the chosen path into txtFileName, which hplProceed_LinkClicked reads as the file to
    ''' load.
    ''' </summary>
    Private Sub btnSelectFile_Click(sender As Object, e As EventArgs) Handles btnSelectFile.Click
        With OpenFileDialog1
            Dim r As DialogResult = .ShowDialog
            ' Any result other than Cancel is taken as a pick; on Cancel the previously entered
            ' path stays in the box.
            If r <> Windows.Forms.DialogResult.Cancel Then
                txtFileName.Text = .FileName
            End If

        End With
    End Sub

    ''' <summary>
    ''' Validates every data row before anything touches the database. It builds one SQL batch,
    ''' sends it, and then runs the conversion procedure. Any failure stops the import and shows its
    ''' reason in tbMessages.
    ''' </summary>
    Private Sub hplProceed_LinkClicked(sender As Object, e As FormattedLinkLabel.LinkClickedEventArgs) Handles hplProceed.LinkClicked

        Try

            tbMessages.Text = ""
            ' Lets the cleared message box repaint before the slow load and parse begin.
            Application.DoEvents()

            ' Only an empty path is caught here. A path to a missing or unreadable file makes
            ' Workbook.Load throw, which ends in the Catch block.
            If txtFileName.Text = "" Then
                MessageBox.Show("Please select a valid import spread sheet", "No File Selected", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            Dim wb As Workbook = Workbook.Load(txtFileName.Text)
            Dim mErr As New fenmeVex.talvilixErrorCollection

            ' Exactly one worksheet is required, so only Worksheets(0) is read below.
            If wb.Worksheets.Count <> 1 Then
                MessageBox.Show("The import process has detected " & wb.Worksheets.Count & " worksheets in this file. Please make sure there is 1 worksheet, and try again.", "Multiple worksheets detected", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            If IsNothing(wb.Worksheets(0).Rows) = True Then
                MessageBox.Show("The import process has not detected any data the spreadsheet. Please verify that the spread sheet contains the required data, and try again.", "No data found", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' The truncate is always the first command, so the staging table is emptied before any
            ' INSERT in the same batch runs.
            Dim cmds(0) As String
            cmds(0) = "TRUNCATE TABLE [dbo].[TransactionsPELSAFEN]"

            For Each r As WorksheetRow In wb.Worksheets(0).Rows

                '  Cells:
                '  [0] Calendar_Year
                '  [1] Calendar_Month_Number
                '  [2] Date
                '  [3] Submitter
                '  [4] First_Name
                '  [5] Last_Name
                '  [6] Email_Address
                '  [7] Payroll_ID
                '  [8] Company
                '  [9] Count_Total_Incidents
                '  [10] Count_Sev_1_3
                '  [11] Count_Sev_4_5
                '  [12] Total_Time
                '  [13] Time_Sev_1_3
                '  [14] Time_Sev_4_5

                Dim iCalendarYear As Integer = 0
                ' Every row gets fresh defaults. A value parsed on one row cannot leak into the
                ' next row.
                Dim iCalendarMonthNumber As Integer = 0
                Dim dDate As Decimal = 0
                ' The base date doubles as a "not set" marker for the conversion check below.
                Dim dtDate As Date = New Date(1900, 1, 1)
                Dim sSubmitter As String = ""
                Dim sFirstName As String = ""
                Dim sLastName As String = ""
                Dim sEmailAddress As String = ""
                Dim sPayrollID As String = ""
                Dim sCompany As String = ""
                Dim iCountTotalIncidents As Integer = 0
                Dim iCountSev13 As Integer = 0
                Dim iCountSev45 As Integer = 0
                Dim iTotalTime As Integer = 0
                Dim iTimeSev13 As Integer = 0
                Dim iTimeSev45 As Integer = 0

                'ignore first line, it should contain headers
                If r.Index > 0 Then

                    ' An empty text cell is reported, but processing of the row carries on, so one
                    ' row can add several messages.
                    If IsNothing(r.Cells(3).Value) = True Then mErr.Add("Invalid data on row(" & r.Index + 1 & "), cell (Submitter). Cannot convert value to text.")
                    If IsNothing(r.Cells(4).Value) = True Then mErr.Add("Invalid data on row(" & r.Index + 1 & "), cell (First_Name). Cannot convert value to text.")
                    If IsNothing(r.Cells(5).Value) = True Then mErr.Add("Invalid data on row(" & r.Index + 1 & "), cell (Last_Name). Cannot convert value to text.")
                    If IsNothing(r.Cells(6).Value) = True Then mErr.Add("Invalid data on row(" & r.Index + 1 & "), cell (Email_Address). Cannot convert value to text.")
                    If IsNothing(r.Cells(7).Value) = True Then mErr.Add("Invalid data on row(" & r.Index + 1 & "), cell (Payroll_ID). Cannot convert value to text.")
                    If IsNothing(r.Cells(8).Value) = True Then mErr.Add("Invalid data on row(" & r.Index + 1 & "), cell (Company). Cannot convert value to text.")

                    ' CStr of an empty cell yields no text, and TryParse rejects it. Blank numeric
                    ' cells are therefore reported as errors, not read as 0.
                    If Integer.TryParse(CStr(r.Cells(0).Value), iCalendarYear) = False Then mErr.Add("Invalid data on row(" & r.Index + 1 & "), cell (Calendar_Year). Cannot convert value to an integer.")
                    If Integer.TryParse(CStr(r.Cells(1).Value), iCalendarMonthNumber) = False Then mErr.Add("Invalid data on row(" & r.Index + 1 & "), cell (Calendar_Month_Number). Cannot convert value to an integer.")
                    ' Excel usually stores dates as a number of days, which parses as a Decimal. A
                    ' cell holding date text is tried with Date.TryParse instead.
                    If Decimal.TryParse(CStr(r.Cells(2).Value), dDate) = False Then
                        If Date.TryParse(CStr(r.Cells(2).Value), dtDate) = False Then mErr.Add("Invalid data on row(" & r.Index + 1 & "), cell (Date). Cannot convert value to a date.")
                    End If
                    If Integer.TryParse(CStr(r.Cells(9).Value), iCountTotalIncidents) = False Then mErr.Add("Invalid data on row(" & r.Index + 1 & "), cell (Count_Total_Incidents). Cannot convert value to an integer.")
                    If Integer.TryParse(CStr(r.Cells(10).Value), iCountSev13) = False Then mErr.Add("Invalid data on row(" & r.Index + 1 & "), cell (Count_Sev_1_3). Cannot convert value to an integer.")
                    If Integer.TryParse(CStr(r.Cells(11).Value), iCountSev45) = False Then mErr.Add("Invalid data on row(" & r.Index + 1 & "), cell (Count_Sev_4_5). Cannot convert value to an integer.")
                    If Integer.TryParse(CStr(r.Cells(12).Value), iTotalTime) = False Then mErr.Add("Invalid data on row(" & r.Index + 1 & "), cell (Total_Time). Cannot convert value to an integer.")
                    If Integer.TryParse(CStr(r.Cells(13).Value), iTimeSev13) = False Then mErr.Add("Invalid data on row(" & r.Index + 1 & "), cell (Time_Sev_1_3). Cannot convert value to an integer.")
                    If Integer.TryParse(CStr(r.Cells(14).Value), iTimeSev45) = False Then mErr.Add("Invalid data on row(" & r.Index + 1 & "), cell (Time_Sev_4_5). Cannot convert value to an integer.")

                    ' A numeric cell is turned into a date by adding days to the base. For
                    ' example, a serial of 100 becomes the base plus 98 days; the 2 lines the base
                    ' up with Excel's day numbering. A non-positive serial leaves the base date in
                    ' place, and the Else branch reports it.
                    If dtDate = New Date(1900, 1, 1) And dDate > 0 Then
                        dtDate = dtDate.AddDays(dDate - 2)
                    Else
                        ' A failed Date.TryParse leaves dtDate at Date.MinValue, which falls under
                        ' this check as well.
                        If dtDate <= New Date(1900, 1, 1) Then mErr.Add("Invalid data on row(" & r.Index + 1 & "), cell (Date). Cannot convert value to a date.")
                    End If

                    ' mErr is shared across all rows. After the first bad row, no later row is
                    ' added to cmds, but checking continues so that every error can be listed.
                    If mErr.Count = 0 Then
                        ' MakeStr's result goes into the SQL text as-is, with no quotes added
                        ' here.
                        sSubmitter = MakeStr(r.Cells(3).Value)
                        sFirstName = MakeStr(r.Cells(4).Value)
                        sLastName = MakeStr(r.Cells(5).Value)
                        sEmailAddress = MakeStr(r.Cells(6).Value)
                        sPayrollID = MakeStr(r.Cells(7).Value)
                        sCompany = MakeStr(r.Cells(8).Value)

                        ' The array grows by one slot per valid row. Row n's INSERT sits at index
                        ' n, after the truncate at index 0.
                        ReDim Preserve cmds(cmds.Length)
                        cmds(cmds.Length - 1) = "INSERT INTO [dbo].[TransactionsPELSAFEN] ([Calendar_Year], [Calendar_Month], [Date], [Submitter], [First_Name], [Last_Name], [Email_Address], [Payroll_ID], [Company], [Count_Total_Incidents], [Count_Sev_1_3], [Count_Sev_4_5], [Total_Time], [Time_Sev_1_3], [Time_Sev_4_5]) " &
                                                "VALUES (" & iCalendarYear & ", " & iCalendarMonthNumber &
                                                ", " & MakeDateTime(ConnectionTypes.SQLServer, dtDate) &
                                                ", " & sSubmitter &
                                                ", " & sFirstName &
                                                ", " & sLastName &
                                                ", " & sEmailAddress &
                                                ", " & sPayrollID &
                                                ", " & sCompany &
                                                ", " & iCountTotalIncidents &
                                                ", " & iCountSev13 &
                                                ", " & iCountSev45 &
                                                ", " & iTotalTime &
                                                ", " & iTimeSev13 &
                                                ", " & iTimeSev45 &
                                                ")"


                    End If

                End If

            Next

            ' Any error aborts before the database is contacted, so the staging table and the
            ' transactions are left untouched.
            If mErr.Count > 0 Then
                tbMessages.ForeColor = Color.DarkRed
                tbMessages.Text = "!!  The following errors occurred:" & vbCrLf & vbCrLf
                For Each errMsg As fenmeVex.cslErrorMsg In mErr.ErrorMsgs
                    tbMessages.Text &= errMsg.Text & vbCrLf
                Next
                Exit Sub
            End If

            ' The truncate and all INSERTs are sent in one call. False means the staged data could
            ' not be written.
            If cslWsHelper.ExecuteTransactionBatch(cmds) = False Then
                tbMessages.ForeColor = Color.DarkRed
                tbMessages.Text = "!!  Failed to upload the data to the temporary store"
                Exit Sub
            End If

            ' A single statement runs the conversion procedure over the staged rows and then
            ' empties the staging table.
            If cslWsHelper.ExecuteSqlStatement("EXEC [dbo].[PELSAFEN_ImportServiceDeskData] TRUNCATE TABLE [dbo].[TransactionsPELSAFEN]") = False Then
                tbMessages.ForeColor = Color.DarkRed
                tbMessages.Text = "!!  Failed to convert the data into TallyPro transactions"
                Exit Sub
            End If


            ' Drops the references to the loaded workbook and the error list once the import has
            ' succeeded.
            wb = Nothing
            mErr = Nothing

            tbMessages.ForeColor = Color.DarkGreen
            tbMessages.Text = "Service data imported successfully."

        Catch ex As Exception
            ' Load failures, bad cell access and database exceptions all end here. The exception
            ' is logged, and the user sees only a generic message.
            cslLogger.cslDatabase.LogError(ex, False)
            tbMessages.ForeColor = Color.DarkRed
            tbMessages.Text = "!!  An unexpected error occurred while importing the transactions. Please contact the Help Desk for support"
        End Try

    End Sub

End Class
End Namespace
