' Shows one of two read-only reports in a grid, chosen by the form's Parameter string in the form
' "type|code": a per-job cost breakdown ("SIP9") or a bank account reconciliation ("BankRec"). The
' load handler splits the parameter into rType and rCode, which SetHeader and both report builders
' then read. The SIP9 report builds its SQL at run time from the company's categories and cost
' defaults and lays the result out under a title block. The bank report combines the account's
' cash book balance, its outstanding postings and a statement balance taken from AppVars.GenObj.
' Toolbar clicks print the grid or save it as an Excel file, and moving the mouse over the grid
' shows the cell's text as a tooltip.
Imports briteZo
Imports briteZo.briteZoForms
Imports System.Data.SqlClient
Imports C1.Win.C1FlexGrid

Imports System.Windows.Forms
Imports Infragistics.Documents.Excel
Imports Tools.DataIO
Imports TallyProCommon
Imports TallyProCommon.Classes

Namespace WinForms
Public Class InstantReport
    Inherits talvilixCustomForm

    ''' <summary>
    ''' rType picks the report and its header, and rCode is the job code or bank account code it
    ''' reports on. Both stay unset unless the load parameter splits into exactly two parts.
    ''' </summary>
    Private rType, rCode As String

    ''' <summary>
    ''' The parameter must contain exactly one "|". For example, "SIP9|J100" gives rType "SIP9" and
    ''' rCode "J100". Without a "|", SetHeader is never called and the grid stays empty. An unknown
    ''' type gets the "Report" header and an empty grid.
    ''' </summary>
    Private Sub Forecast_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        flgData.Dock = DockStyle.Fill
        pnlGrid.Dock = DockStyle.Fill
        If MyBase.Parameter.Contains("|") Then
            Dim par() As String = MyBase.Parameter.Split("|"c)
            If par.Length = 2 Then
                rType = par(0)
                rCode = par(1)
                ' SetHeader and the report builders read rType and rCode, so both fields must be
                ' assigned before this point.
                SetHeader()
                Select Case rType
                    Case "SIP9"
                        SetGridSIP9()
                    Case "BankRec"
                        BankReconciliation()
                End Select
            End If
        End If

    End Sub

#Region "Toolbar Processing"
    Public Overrides Sub SetToolbars()
        MyBase.SetToolbars()

        talvilixAppVars.ThisApp.SetToolbarVisibility("InstantReport", True)
    End Sub

    Public Overrides Sub ProcessToolbarClick(ByVal Target As String, ByVal Parameter As String)
        Select Case Target
            Case "Report_Print"
                ' Prints the grid scaled to the page width, after a preview dialog.
                flgData.PrintGrid("QuickView", PrintGridFlags.FitToPageWidth Or PrintGridFlags.ShowPreviewDialog)
            Case "Report_ExportExcel"
                Dim sSave As String = ""
                With SaveFileDialog1
                    .InitialDirectory = CurDir()
                    .Filter = "Excel files (*.xls)|*.xls|All files (*.*)|*.*"
                    .FilterIndex = 1
                    .RestoreDirectory = True
                    .OverwritePrompt = True
                    If .ShowDialog() = DialogResult.OK Then
                        sSave = .FileName
                    End If
                End With
                ' sSave stays empty when the dialog is cancelled, so nothing is written.
                If sSave <> "" Then
                    ' An existing file is deleted before saving. If the delete throws, the
                    ' exception text is shown and the export stops without writing anything.
                    If Dir(sSave) <> "" Then
                        Try
                            Kill(sSave)
                        Catch ex As Exception
                            briteZoGeneral.talvilixMsg("Cannot overwrite existing file - " & ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Asterisk, "", MessageBoxDefaultButton.Button1)
                            Exit Sub
                        End Try
                    End If
                    With flgData
                        ' Setting Fixed to 0 makes the first row save like the other rows.
                        ' Afterwards Fixed is set back to 1, whatever its earlier value was.
                        .Rows.Fixed = 0
                        .SaveExcel(sSave)
                        .Rows.Fixed = 1
                    End With

                End If
        End Select
    End Sub

    ''' <summary>
    ''' Any type other than the two known reports gets the generic "Report" header.
    ''' </summary>
    Private Sub SetHeader()
        Select Case rType
            Case "SIP9"
                Header = "SIP 9 Report"
            Case "BankRec"
                Header = "Bank Reconciliation"
            Case Else
                Header = "Report"
        End Select

    End Sub

    ''' <summary>
    ''' Builds one grid column per employee category (AppObject 'T') and one row per cost default.
    ''' Each cell is the sum of Charge in TransLive_V for this job, that category and that SubCode.
    ''' A Totals column and a Totals row are added.
    ''' </summary>
    Private Sub SetGridSIP9()
        Dim lSQL, sSQL As String
        Dim bIsError As Boolean = False
        Dim oJob As New Job
        oJob.Code = rCode
        oJob.GetData()

        ' The category rows decide the dynamic columns, and ordering by Code fixes their
        ' left-to-right order.
        Dim dtC As DataTable = TpApp.GetDataTable("SELECT Code, Description FROM Categories WHERE " _
                & "csl_Company = " & AppVars.ThisTpApp.CurrentTpCompany.Number.ToString & " " _
                & "AND AppObject = 'T' " _
                & "ORDER BY Code", bIsError)
        Dim dtS As DataTable = TpApp.GetDataTable("SELECT Code, Description FROM CostDefaults WHERE " _
                & "csl_Company = " & AppVars.ThisTpApp.CurrentTpCompany.Number.ToString & " " _
                & "ORDER BY Code", bIsError)

        ' Both lookups write into the same bIsError flag before this check.
        If Not bIsError Then
            If Not IsNothing(dtS) Then

                ' The "0.00 +" seed keeps the Totals expression valid when there are no
                ' categories. With categories "Partner" and "Staff", the result is "SELECT B.*,
                ' 0.00 + B.[Partner] + B.[Staff] AS [Totals]".
                sSQL = "SELECT B.*, 0.00 + "
                For Each drC As DataRow In dtC.Rows
                    sSQL &= "B." & QuoteName(drC.Item("Description").ToString) & " + "
                Next

                ' Cuts off the trailing "+ " left by the loop, or the seed's own "+ " when the
                ' loop added nothing.
                sSQL = sSQL.Substring(0, sSQL.Length - 2)
                sSQL &= " AS [Totals] "
                ' The inner query B yields one row per cost default, with its description as
                ' column Sub.
                sSQL &= "FROM (SELECT CD.Description AS [Sub]"
                For Each drC As DataRow In dtC.Rows
                    ' Each category's subquery is aliased by the category code and exposes a
                    ' column named after its description. ISNULL turns unmatched joins into 0 so
                    ' the Totals addition does not become NULL.
                    sSQL &= ", ISNULL(" & QuoteName(drC.Item("Code").ToString) & "." & QuoteName(drC.Item("Description").ToString) & ", 0.00) AS " & QuoteName(drC.Item("Description").ToString)
                Next

                sSQL &= " FROM (SELECT Code, [Description] FROM [dbo].[CostDefaults] " & _
                        "WHERE csl_Company = " & AppVars.ThisTpApp.CurrentTpCompany.Number.ToString & ") CD "

                ' Each category adds a LEFT OUTER JOIN on charges for this job, grouped by
                ' SubCode. Cost defaults with no charges still appear. Codes are escaped by
                ' doubling single quotes inside literals and by QuoteName where they serve as
                ' aliases.
                For Each drC As DataRow In dtC.Rows
                    sSQL &= " LEFT OUTER JOIN (" _
                        & "SELECT t.SubCode" _
                        & ", SUM(t.Charge) AS " & QuoteName(drC.Item("Description").ToString) & " " _
                        & "FROM TransLive_V t " _
                        & "WHERE csl_Company = " & AppVars.ThisTpApp.CurrentTpCompany.Number.ToString & " " _
                        & "AND t.EmployeeCategory = '" & Replace(drC.Item("Code").ToString, "'", "''") & "' " _
                        & "AND t.MainCode = '" & Replace(oJob.Code, "'", "''") & "' " _
                        & "GROUP BY t.SubCode) " & QuoteName(drC.Item("Code").ToString) & " " _
                        & "ON CD.Code = " & QuoteName(drC.Item("Code").ToString) & ".SubCode"
                Next

                sSQL &= ") B "

                ' The totals row puts the literal 'Totals' in the Sub position, then sums each
                ' category column and Totals over the whole first query. Its column count
                ' therefore matches the first query, as UNION ALL requires.
                lSQL = "SELECT 'Totals'"

                For Each drC As DataRow In dtC.Rows
                    lSQL &= ", SUM(A." & QuoteName(drC.Item("Description").ToString) & ")"
                Next

                lSQL &= ", SUM(A.Totals) FROM (" & sSQL & ") A"


                Dim dt As DataTable
                ' The totals row comes after the detail rows, and the layout loop below styles the
                ' last returned row as the totals row.
                Dim sX As String = sSQL & " UNION ALL " & lSQL
                dt = TpApp.GetDataTable(sX, bIsError)
                If bIsError OrElse IsNothing(dt) Then Exit Sub
                Clipboard.SetText(sX)
                With flgData
                    .Redraw = False
                    .ExtendLastCol = False
                    .AllowMerging = AllowMergingEnum.Custom
                    .AllowSorting = AllowSortingEnum.None
                    .AllowEditing = False
                    ' Column 0 holds labels, column 1 holds Sub and column 2 is a spacer. Result
                    ' columns 1 onward go to grid column index+2. With 3 categories, the result
                    ' has 5 columns, the grid has 7, and data fills columns 3 to 6.
                    .Cols.Count = dtC.Rows.Count + 4
                    .Cols(0).Width = 100
                    .Cols(1).Width = 200
                    .Cols(2).Width = 30
                    ' The loop runs one more time than there are categories, which covers the
                    ' Totals column.
                    For i As Integer = 0 To dtC.Rows.Count
                        .Cols(i + 3).Width = 110
                        .Cols(i + 3).TextAlign = TextAlignEnum.RightCenter
                    Next
                    ' Rows 0 to 9 hold the title block and the column header row 9. Data rows are
                    ' added below them.
                    .Rows.Count = 10

                    Dim styBold As CellStyle = .Styles.Add("Bold")
                    styBold.Font = New Font(flgData.Font, System.Drawing.FontStyle.Bold)

                    ' The same text goes into columns 0 and 1. With custom merging and the row's
                    ' AllowMerging set, the equal adjacent cells merge into one.
                    .Item(1, 0) = "TALLY PRO"
                    .SetCellStyle(1, 0, styBold)
                    .Item(1, 1) = "TALLY PRO"
                    .SetCellStyle(1, 1, styBold)
                    .Rows(1).AllowMerging = True

                    .Item(3, 0) = "Administrator's report of time/costs"
                    .SetCellStyle(3, 0, styBold)
                    .Item(3, 1) = "Administrator's report of time/costs"
                    .SetCellStyle(3, 1, styBold)
                    .Rows(3).AllowMerging = True

                    .Item(5, 0) = "Client name:"
                    .SetCellStyle(5, 0, styBold)
                    .Item(5, 1) = oJob.ClientTitle
                    .Item(6, 0) = "Engagement:"
                    .SetCellStyle(6, 0, styBold)
                    .Item(6, 1) = oJob.Description
                    .Item(7, 0) = "Code:"
                    .SetCellStyle(7, 0, styBold)
                    .Item(7, 1) = rCode
                    ' Column index 0 (Sub) is skipped because it is shown in grid column 1. Each
                    ' header cell also keeps the column name as user data.
                    For i As Integer = 1 To dt.Columns.Count - 1
                        .Item(9, i + 2) = dt.Columns(i).ColumnName
                        .SetCellStyle(9, i + 2, styBold)
                        .SetUserData(9, i + 2, dt.Columns(i).ColumnName)
                    Next

                    ' Result rows go on every second row from row 11, leaving blank rows between
                    ' them. For example, 3 result rows land on rows 11, 13 and 15, and Rows.Count
                    ' ends at 16.
                    Dim lRow As Integer = 9
                    For i As Integer = 0 To dt.Rows.Count - 1
                        lRow += 2
                        .Rows.Count = lRow + 1
                        .Item(lRow, 1) = dt.Rows(i).Item("Sub").ToString
                        .SetCellStyle(lRow, 1, styBold)
                        .SetUserData(lRow, 1, dt.Rows(i).Item("Sub").ToString)
                        For j As Integer = 1 To dt.Columns.Count - 1
                            .Item(lRow, j + 2) = dt.Rows(i).Item(j)
                            ' The last column (Totals) is bold on every row, and every cell of the
                            ' last row (the totals row) is bold.
                            If j = dt.Columns.Count - 1 Then
                                .SetCellStyle(lRow, j + 2, styBold)
                            End If
                            If i = dt.Rows.Count - 1 Then
                                .SetCellStyle(lRow, j + 2, styBold)
                            End If
                        Next
                    Next
                    .Redraw = True
                End With
                ' The panel is shown only when the query succeeded. On error the method exits
                ' before this line.
                pnlGrid.Visible = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lays out a statement balance and the outstanding postings with their total. From these it
    ''' derives the reconciled balance, compares it with the cash book balance, and shows the
    ''' difference.
    ''' </summary>
    Private Sub BankReconciliation()
        Dim bIsError As Boolean = False
        Dim ds As DataSet = Models.Accounting.GetBankAccounts(bIsError)
        If Not bIsError Then
            ' Goes ahead only when the accounts come back as a single table.
            If Not IsNothing(ds) AndAlso ds.Tables.Count = 1 Then

                Dim aTitle As String = ""
                Dim aBalance As Double = 0
                ' Looks up the account by rCode. If no row matches, the title stays "" and the
                ' cash book balance stays 0.
                For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
                    If ds.Tables(0).Rows(i).Item("Code") = rCode Then
                        aTitle = ds.Tables(0).Rows(i).Item("Title")
                        aBalance = Val(ds.Tables(0).Rows(i).Item("Balance"))
                        Exit For
                    End If
                Next
                Dim dtBR As DataTable = Models.Accounting.GetBankReconciliation(rCode, bIsError)
                If Not bIsError Then
                    If Not IsNothing(dtBR) Then
                        ' The statement balance is read as text from AppVars.GenObj. Val gives 0
                        ' when it does not start with a number.
                        Dim aSBal As Double = Val(AppVars.GenObj)
                        Dim aTot As Double = 0

                        Dim r As CellRange
                        With flgData
                            .Redraw = False
                            .ExtendLastCol = False
                            .AllowMerging = AllowMergingEnum.Free
                            .AllowSorting = AllowSortingEnum.None
                            .AllowEditing = False
                            ' Column 0 holds labels, columns 1 to 4 hold posting details, column 5
                            ' holds each posting's value and column 6 holds the summary figures.
                            .Cols.Count = 7
                            .Cols(0).Width = 50
                            .Cols(1).Width = 100
                            .Cols(2).Width = 50
                            .Cols(3).Width = 100
                            .Cols(4).Width = 250
                            .Cols(5).Width = 75
                            .Cols(5).TextAlign = TextAlignEnum.RightCenter
                            .Cols(6).Width = 75
                            .Cols(6).TextAlign = TextAlignEnum.RightCenter
                            .Rows.Count = 12

                            Dim styBold As CellStyle = .Styles.Add("Bold")
                            styBold.Font = New Font(flgData.Font, System.Drawing.FontStyle.Bold)
                            ' With free merging, the same text written across columns 0 to 6 shows
                            ' as one spanning title cell.
                            r = .GetCellRange(1, 0, 1, 6)
                            r.Data = "TALLY PRO"
                            r.Style = styBold
                            .Rows(1).AllowMerging = True
                            r = .GetCellRange(3, 0, 3, 6)
                            r.Data = "Bank Reconciliation As At " & Format(Today, "dd MMMM yyyy")
                            r.Style = styBold
                            .Rows(3).AllowMerging = True
                            .Item(5, 0) = "Code:"
                            .SetCellStyle(5, 0, styBold)
                            .Item(5, 1) = rCode
                            .Item(6, 0) = "Title:"
                            .SetCellStyle(6, 0, styBold)
                            .Item(6, 1) = aTitle
                            r = .GetCellRange(8, 0, 8, 5)
                            r.Data = "Balance Per Statement"
                            r.Style = styBold
                            .Rows(8).AllowMerging = True
                            .Item(8, 6) = Format(aSBal, "0.00")
                            .SetCellStyle(8, 6, styBold)
                            r = .GetCellRange(10, 0, 10, 5)
                            r.Data = "Outstanding Postings"
                            r.Style = styBold
                            .Rows(10).AllowMerging = True
                            .Item(11, 1) = "Date"
                            .SetCellStyle(11, 1, styBold)
                            .Item(11, 2) = "Src"
                            .SetCellStyle(11, 2, styBold)
                            .Item(11, 3) = "Reference"
                            .SetCellStyle(11, 3, styBold)
                            .Item(11, 4) = "Memo"
                            .SetCellStyle(11, 4, styBold)
                            .Item(11, 5) = "Value"
                            .SetCellStyle(11, 5, styBold)
                            Dim lRow As Integer = 11
                            ' Postings start at row 12, one per row, and aTot adds up their
                            ' tValue1 amounts.
                            For i As Integer = 0 To dtBR.Rows.Count - 1
                                lRow += 1
                                .Rows.Count = lRow + 1
                                aTot += Val(dtBR.Rows(i)("tValue1"))
                                .Item(lRow, 1) = IIf(IsDate(dtBR.Rows(i)("tDate")), Format(CDate(dtBR.Rows(i)("tDate")), "dd MMM yyyy"), "")
                                .Item(lRow, 2) = dtBR.Rows(i)("tSource").ToString
                                .Item(lRow, 3) = dtBR.Rows(i)("tReference").ToString
                                .Item(lRow, 4) = dtBR.Rows(i)("tMemo").ToString
                                .Item(lRow, 5) = Format(Val(dtBR.Rows(i)("tValue1")), "0.00")
                            Next
                            ' The total of the outstanding postings goes in column 6 on the row
                            ' after the last posting.
                            lRow += 1
                            .Rows.Count = lRow + 1
                            .Item(lRow, 6) = Format(aTot, "0.00")
                            .SetCellStyle(lRow, 6, styBold)
                            ' Reconciled balance = statement balance + outstanding total. For
                            ' example, a statement of 1000 with postings of -150 and 50 gives aTot
                            ' -100 and a reconciled balance of 900.
                            aSBal += aTot
                            lRow += 2
                            .Rows.Count = lRow + 1
                            r = .GetCellRange(lRow, 0, lRow, 5)
                            r.Data = "Reconciled Balance"
                            r.Style = styBold
                            .Rows(lRow).AllowMerging = True
                            .Item(lRow, 6) = Format(aSBal, "0.00")
                            .SetCellStyle(lRow, 6, styBold)
                            lRow += 2
                            .Rows.Count = lRow + 1
                            r = .GetCellRange(lRow, 0, lRow, 5)
                            r.Data = "Cash Book Balance"
                            r.Style = styBold
                            .Rows(lRow).AllowMerging = True
                            .Item(lRow, 6) = Format(aBalance, "0.00")
                            .SetCellStyle(lRow, 6, styBold)
                            ' Unreconciled difference = reconciled balance - cash book balance.
                            ' Continuing the example, a cash book balance of 900 shows 0.00.
                            aSBal -= aBalance
                            lRow += 2
                            .Rows.Count = lRow + 1
                            r = .GetCellRange(lRow, 0, lRow, 5)
                            r.Data = "Unreconciled Difference"
                            r.Style = styBold
                            .Rows(lRow).AllowMerging = True
                            .Item(lRow, 6) = Format(aSBal, "0.00")
                            .SetCellStyle(lRow, 6, styBold)

                            .Redraw = True
                        End With
                        pnlGrid.Visible = True
                    End If
                End If
            End If
        End If
    End Sub

#End Region


    ''' <summary>
    ''' Shows the hovered cell's text as a tooltip for rows below 2. If reading the cell throws, the
    ''' tip becomes empty.
    ''' </summary>
    Private Sub flgData_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles flgData.MouseMove
        Dim ctrlName As String = ""
        If flgData.MouseRow > 2 Then
            Try
                ctrlName = General.NullS(flgData.Item(flgData.MouseRow, flgData.MouseCol))
            Catch ex As Exception
            End Try
        End If
        ' The tooltip is only set when its text changes, so the same text is not set again on
        ' every mouse move.
        If ctrlName <> ToolTip1.GetToolTip(flgData) Then
            ToolTip1.SetToolTip(flgData, ctrlName)
        End If
    End Sub

#Region "Procedures"

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        HideFormAssistant()
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

    End Sub

    ''' <summary>
    ''' Wraps a name in brackets and doubles any "]" inside it. For example, "A]B" becomes "[A]]B]".
    ''' </summary>
    Private Function QuoteName(ByVal sName As String) As String
        Return "[" & sName.Replace("]", "]]") & "]"
    End Function

    ''' <summary>
    ''' Returns "" for text that is not a date. Otherwise it formats the date with the short-date
    ''' pattern "d".
    ''' </summary>
    Private Function FDate(ByVal sDate As String) As String
        If Not IsDate(sDate) Then
            Return ""
        Else
            Return Format(CDate(sDate), "d")
        End If
    End Function


#End Region
End Class
End Namespace
