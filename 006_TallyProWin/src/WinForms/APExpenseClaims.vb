' Lets the current employee edit their pending expense-claim rows in a grid and write them all
' back in one batch. On load the form finds the employee and reads that employee's 'EC' rows into
' gdt. It then copies them into a fresh typed table bound to grdData and attaches drop-down value
' lists. Saving first rejects any partly filled row, then deletes every 'EC' row for the employee
' and inserts one row per completed grid row. Refresh, Save, Post_Review and closing the form all
' go through SaveData, and savedIndicator stops a second save on close after Post_Review has
' saved.
Imports briteZo
Imports briteZo.briteZoGeneral
Imports fenmeVex
Imports fenmeVex.cslWsHelper
Imports TallyProCommon.Classes.AppVars
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid

Namespace WinForms
''' <summary>
''' Form logic for the expense grid; SetToolbars and ProcessToolbarClick override base-form members,
''' so the base form decides when they run.
''' </summary>
Public Class APExpenseClaims

    ''' <summary>
    ''' Runs the base toolbar setup first, then switches on the toolbar set registered under the
    ''' "APExpenseClaims" key.
    ''' </summary>
    Public Overrides Sub SetToolbars()
        MyBase.SetToolbars()
        briteZo.cslAppVars.ThisApp.SetToolbarVisibility("APExpenseClaims", True)
    End Sub

    ''' <summary>
    ''' Dispatches on the Target key; keys not listed here fall through and do nothing, and
    ''' Parameter is not read.
    ''' </summary>
    Public Overrides Sub ProcessToolbarClick(ByVal Target As String, ByVal Parameter As String)
        Select Case Target
            Case "csl_Delete"
                ' Acts only when exactly one row is selected. Delete(False) skips the grid's own
                ' prompt because cslMsg has already asked. The removal reaches the database only
                ' at the next SaveData, which rewrites the whole set.
                If grdData.Selected.Rows.Count = 1 Then
                    If cslMsg("Delete Selected Row?", MessageBoxButtons.YesNo, MessageBoxIcon.Information, "", MessageBoxDefaultButton.Button1) = DialogResult.No Then
                        Exit Sub
                    End If
                    grdData.Selected.Rows(0).Delete(False)
                End If
            Case "csl_RefreshData"
                ' Saves before reloading so unsaved edits are not thrown away. LoadData and
                ' SetGrid run only when SaveData returns the empty string, which means success;
                ' otherwise the grid is left as it was and the error is shown.
                Dim str As String = SaveData()
                If str = "" Then
                    LoadData()
                    SetGrid()
                Else
                    ShowError(str)
                End If
            Case "csl_Print"
                ' Printing is offered only while the grid panel is shown.
                If pnlGrid.Visible = True Then
                    ugpDialog.ShowDialog()
                End If
            Case "csl_ExportExcel"
                ' Cancelling the file dialog aborts the export; any exception while exporting is
                ' reported with the generic system error.
                If fleSaveExport.ShowDialog() = DialogResult.Cancel Then
                    Exit Sub
                End If
                Try
                    expExcelExport.Export(grdData, fleSaveExport.FileName)
                Catch ex As Exception
                    ShowSystemError()
                End Try
            Case "csl_SaveGrid"
                Dim str As String = SaveData()
                If str = "" Then
                    cslMsg("Expense details saved", MessageBoxButtons.OK, MessageBoxIcon.Information, "", MessageBoxDefaultButton.Button1)
                Else
                    ShowError(str)
                End If
            Case "Post_Review"
                ' savedIndicator is set before Me.Close so that ExpenseClaims_FormClosing does not
                ' save again. The review form is opened before this one closes.
                Dim str As String = SaveData()
                If str = "" Then
                    savedIndicator = True
                    briteZo.cslAppVars.ThisApp.LoadChildForm("Adhoc_EC_Review")
                    Me.Close()
                Else
                    ShowError(str)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Employee key used in every query and INSERT on this form. It is 0 until GetEmployeeNumber
    ''' assigns it, so GetEmployeeNumber must run before LoadData or SaveData.
    ''' </summary>
    Private employeeNumber As Int16
    ''' <summary>
    ''' True only after Post_Review has saved successfully; it tells FormClosing to skip its own
    ''' save.
    ''' </summary>
    Private savedIndicator As Boolean = False
    ''' <summary>
    ''' Value of the cell under the last right-click, captured by grdData_MouseUp and shown once by
    ''' mnuShowCellText_Click.
    ''' </summary>
    Private CurrentCellContext As String = ""

#Region " Event Handlers "

    Private Sub ExpenseClaims_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' This saves on close unless Post_Review has already saved. If the save fails, the error
        ' text is shown and the user may stay on the form.
        If Not savedIndicator Then
            Dim str As String = SaveData()
            ' Button2 is the default, so pressing Enter answers No and keeps the form open with
            ' the edits intact. Yes closes the form without saving.
            If str <> "" AndAlso cslMsg(str & vbCrLf & "Close without saving?", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, "", MessageBoxDefaultButton.Button2) = DialogResult.No Then
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub mnuDeleteSelected_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        MessageBox.Show("Clicked Delete")
    End Sub

    ''' <summary>
    ''' Clears the captured text after showing it, so a second click without a new right-click shows
    ''' an empty message.
    ''' </summary>
    Private Sub mnuShowCellText_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        MessageBox.Show(CurrentCellContext)
        CurrentCellContext = ""
    End Sub

    Private Sub ExpenseClaims_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        grdData.Location = New System.Drawing.Point(1, 1)

        ' The popup and its buttons are found by string key. They must be added to
        ' UltraToolbarsManager1.Tools before AddToolRange and AddTool refer to them, and the keys
        ' "PopupMenu1", "mnuDeleteSelected" and "mnuShowCellText" must match exactly.
        Dim myNewPopupMenu As Infragistics.Win.UltraWinToolbars.PopupMenuTool = _
                New Infragistics.Win.UltraWinToolbars.PopupMenuTool("PopupMenu1")

        UltraToolbarsManager1.Tools.Add(myNewPopupMenu)

        myNewPopupMenu.SharedProps.Caption = "Popup Menu 1"


        ' Create Menu Items to add to Menu Tool.
        Dim mnuDeleteSelected As Infragistics.Win.UltraWinToolbars.ButtonTool = _
            New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuDeleteSelected")

        Dim mnuShowCellText As Infragistics.Win.UltraWinToolbars.ButtonTool = _
            New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuShowCellText")


        mnuDeleteSelected.SharedProps.Caption = "Delete Selected"
        mnuShowCellText.SharedProps.Caption = "Show Cell Text"


        ' Add Menu Item to Menu Tool.
        AddHandler mnuDeleteSelected.ToolClick, AddressOf mnuDeleteSelected_Click
        AddHandler mnuShowCellText.ToolClick, AddressOf mnuShowCellText_Click

        UltraToolbarsManager1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() _
            {mnuDeleteSelected, mnuShowCellText})

        myNewPopupMenu.Tools.AddToolRange(New String() {"mnuDeleteSelected", "mnuShowCellText"})

        ' Marking both items as first in their group makes each one start a group, so a separator
        ' is drawn between them.
        myNewPopupMenu.Tools("mnuShowCellText").InstanceProps.IsFirstInGroup = True
        myNewPopupMenu.Tools("mnuDeleteSelected").InstanceProps.IsFirstInGroup = True

        ' Add new Menu to ToolBarManager and assign it to a grid. 
        Me.UltraToolbarsManager1.Toolbars.AddToolbar("MyPopupMenuToolbar")
        ' The popup is placed on a toolbar and then bound with SetContextMenuUltra, so it opens
        ' when grdData is right-clicked.
        UltraToolbarsManager1.Toolbars("MyPopupMenuToolbar").Tools.AddTool("PopupMenu1")
        UltraToolbarsManager1.SetContextMenuUltra(Me.grdData, "PopupMenu1")

        ' Order matters: LoadData's query needs employeeNumber, SetGrid copies the gdt that
        ' LoadData filled, and PrepareGrid styles the band that SetGrid created by binding.
        GetEmployeeNumber()
        LoadData()
        SetGrid()
        PrepareGrid()
    End Sub

#End Region

#Region " Functions "

    ''' <summary>
    ''' Runs a query to check that the user has an Employees row in the current company, and shows
    ''' an error if the query fails or finds no row. The number kept is taken from
    ''' ThisTpApp.CurrentEmployee.Number, not from the query result.
    ''' </summary>
    Private Sub GetEmployeeNumber()
        Dim isError As Boolean = False
        Try
            Dim empr As Object = GetScalarValue("SELECT TOP 1 Number FROM Employees WHERE csl_Company = " & fenmeVex.cslAppVars.ThisApp.CurrentUser.CompanyNumber & " AND UserNumber = " & ThisTpApp.CurrentEmployee.UserNumber, isError)
            If isError OrElse IsNothing(empr) Then
                ShowError("An error occured while loading the employee data.")
            End If
            employeeNumber = ThisTpApp.CurrentEmployee.Number
        Catch ex As Exception
            ShowError("An error occured while loading the employee data.")
        End Try
    End Sub

    ''' <summary>
    ''' Raw result of LoadData. SetGrid copies it by column position, so the nine SELECT columns
    ''' must keep this order.
    ''' </summary>
    Private gdt As New Data.DataTable("Table")

    Private Sub LoadData()
        Dim isError As Boolean = False
        Try
            ' The view's Memo packs three fields, which are split here by position. For example "P
            ' - ML - Taxi" gives Source "P" (character 1), Type "ML" (characters 5 and 6) and Memo
            ' "Taxi" (character 10 onward). This is the same " - " layout that SaveData writes.
            ' ORDER BY ID brings rows back in the order SaveData inserted them.
            Dim SQL As String = "SELECT tDate AS [Date], ClientTitle as [Client], JobTitle AS [Job], WorkType AS [Sub], SUBSTRING(Memo, 1, 1) AS [Source], SUBSTRING(Memo, 5, 2) AS [Type], SUBSTRING(Memo, 10, LEN(Memo) - 9) AS [Memo], tValue AS [Amount], MainCode FROM TransTemp_V WHERE csl_Company = " & fenmeVex.cslAppVars.ThisApp.CurrentUser.CompanyNumber & " AND EmployeeOrUser = " & employeeNumber.ToString & " AND Source = 'EC' ORDER BY ID"
            gdt = GetDataTable(SQL, isError)
            If isError Then
                ShowError("An error occured while loading the expenses data.")
            End If
        Catch ex As Exception
            ShowError("An error occured while loading the expenses data.")
        End Try
    End Sub

    Private Function SaveData() As String
        Try
            ' Deactivating the active cell commits any pending edit into its value before the rows
            ' are checked and read.
            If Not IsNothing(grdData.ActiveCell) Then grdData.ActiveCell.Activated = False
            Dim resp As String = FoundNulls()
            If resp <> "" Then
                Return resp
            End If
            Dim ArrSQL(0) As String
            ' The first batch statement deletes the employee's whole 'EC' set, and the inserts
            ' follow it in the same batch. If no grid row qualifies, the batch only deletes, which
            ' leaves the employee with no 'EC' rows.
            ArrSQL(0) = "DELETE FROM TransactionsTemp WHERE csl_Company = " & fenmeVex.cslAppVars.ThisApp.CurrentUser.CompanyNumber & " AND EmployeeOrUser = " & employeeNumber.ToString & " AND Source = 'EC'"
            For i As Integer = 0 To grdData.Rows.Count - 1
                Dim SQL, tDate, tCode, tWorkTypeCode, tMemo, tMemoTitle1, tMemoTitle2, tMemoTitle3, tValue As String
                tDate = "" : tCode = "" : tWorkTypeCode = "" : tMemo = "" : tMemoTitle1 = "" : tMemoTitle2 = "" : tMemoTitle3 = "" : tValue = ""

                ' With nine columns this gives 8, the number of visible columns checked below; the
                ' hidden MainCode column is not checked. EmptyColumnCount therefore runs from 0 to
                ' 8.
                Dim numColumns As Integer = grdData.DisplayLayout.Bands(0).Columns.Count - 1
                Dim EmptyColumnCount As Integer = 0

                If IsDate(grdData.Rows(i).Cells(0).Text) Then
                    ' The date is stored as long-date text in the current culture.
                    tDate = CType(grdData.Rows(i).Cells(0).Text, Date).ToLongDateString
                Else
                    EmptyColumnCount += 1
                End If
                If (grdData.Rows(i).Cells(1).Text <> "") Then
                    tCode = grdData.Rows(i).Cells(1).Value
                Else
                    EmptyColumnCount += 1
                End If
                If grdData.Rows(i).Cells(2).Text <> "" Then
                    ' For rows that were loaded, the Job cell holds the job title and MainCode
                    ' holds its code. Once the user changes Job, AfterCellUpdate sets MainCode to
                    ' "", and the Job cell's Value, which is the drop-down's Code, is used
                    ' instead.
                    If grdData.Rows(i).Cells("MainCode").Text = "" Then
                        tWorkTypeCode = grdData.Rows(i).Cells(2).Value
                    Else
                        tWorkTypeCode = grdData.Rows(i).Cells("MainCode").Value
                    End If
                Else
                    EmptyColumnCount += 1
                End If
                ' Cell 3 (Sub) goes to WorkType. Cells 4, 5 and 6 (Source, Type, Memo) are joined
                ' into the packed Memo that LoadData later splits.
                If grdData.Rows(i).Cells(3).Text <> "" Then
                    tMemoTitle1 = grdData.Rows(i).Cells(3).Value
                Else
                    EmptyColumnCount += 1
                End If
                If grdData.Rows(i).Cells(4).Text <> "" Then
                    tMemoTitle2 = grdData.Rows(i).Cells(4).Value
                Else
                    EmptyColumnCount += 1
                End If
                If grdData.Rows(i).Cells(5).Text <> "" Then
                    tMemoTitle3 = grdData.Rows(i).Cells(5).Value
                Else
                    EmptyColumnCount += 1
                End If
                If grdData.Rows(i).Cells(6).Text <> "" Then
                    tMemo = grdData.Rows(i).Cells(6).Value
                Else
                    EmptyColumnCount += 1
                End If
                If grdData.Rows(i).Cells(7).Text <> "" Then
                    tValue = grdData.Rows(i).Cells(7).Value
                Else
                    EmptyColumnCount += 1
                End If
                ' A row with 1 to 7 empty columns aborts the whole save. A row with all 8 empty,
                ' such as an untouched row, is skipped. Only a fully filled row, with 0 empty, is
                ' inserted.
                If EmptyColumnCount > 0 And EmptyColumnCount < numColumns Then
                    Return "Failed to save expenses. Please make sure all required fields have data"
                ElseIf EmptyColumnCount < numColumns Then
                    ' Each accepted row grows the array by one slot, keeping the DELETE at index
                    ' 0.
                    ReDim Preserve ArrSQL(ArrSQL.Length)
                    ' @NewID is worked out inside each statement as the employee's current highest
                    ' ID plus one, across all sources and not only 'EC'. Because the DELETE runs
                    ' first, new rows number on from what remains. For example, if other rows top
                    ' out at 7, the grid rows become 8, 9 and so on, in grid order.
                    ArrSQL(ArrSQL.Length - 1) = "DECLARE @NewID int " & _
                        "SET @NewID = (SELECT ISNULL(MAX(ID), 0) + 1 FROM TransactionsTemp " & _
                            "WHERE csl_Company = " & fenmeVex.cslAppVars.ThisApp.CurrentUser.CompanyNumber & " " & _
                                "AND EmployeeOrUser = " & employeeNumber.ToString & ") " & _
                    "INSERT INTO TransactionsTemp " & _
                        "(csl_Company, EmployeeOrUser, ID, UserPosting, Source, " & _
                        "tDate, MainCode, WorkType, Memo, tValue) " & _
                    "VALUES (" & fenmeVex.cslAppVars.ThisApp.CurrentUser.CompanyNumber & ", " & employeeNumber.ToString & ", " & _
                        "@NewID, " & fenmeVex.cslAppVars.ThisApp.CurrentUser.UserNumber & ", " & _
                        "'EC', " & _
                        " '" & CleanSQL(tDate) & "', " & _
                        "'" & CleanSQL(tWorkTypeCode) & "', " & _
                        "'" & CleanSQL(tMemoTitle1) & "', " & _
                        "'" & CleanSQL(tMemoTitle2) & " - " & CleanSQL(tMemoTitle3) & " - " & CleanSQL(tMemo) & "', " & _
                        CDec(tValue).ToString(Globalization.CultureInfo.InvariantCulture) & ")"
                End If
            Next
            ' Returns "" only when the batch reports success; callers treat "" as saved.
            If ExecuteTransactionBatch(ArrSQL) Then
                Return ""
            Else
                Return "An error occured while saving"
            End If
        Catch ex As Exception
            Return "An error occured while validating the expense records"
        End Try
    End Function

    ''' <summary>
    ''' Builds a new table on each call, so rebinding after a refresh replaces every grid row. Date
    ''' is typed as DateTime and the other columns default to String. Rows are copied from gdt by
    ''' index 0 to 8.
    ''' </summary>
    Private Sub SetGrid()
        Dim dt As New Data.DataTable
        Dim c1 As New Data.DataColumn("Date", System.Type.GetType("System.DateTime")) : Dim c2 As New Data.DataColumn("Client") : Dim c3 As New Data.DataColumn("Job") : Dim c4 As New Data.DataColumn("Sub") : Dim c5 As New Data.DataColumn("Source") : Dim c6 As New Data.DataColumn("Type") : Dim c7 As New Data.DataColumn("Memo") : Dim c8 As New Data.DataColumn("Amount") : Dim c9 As New Data.DataColumn("MainCode")
        dt.Columns.Add(c1) : dt.Columns.Add(c2) : dt.Columns.Add(c3) : dt.Columns.Add(c4) : dt.Columns.Add(c5) : dt.Columns.Add(c6) : dt.Columns.Add(c7) : dt.Columns.Add(c8) : dt.Columns.Add(c9)

        For i As Integer = 0 To gdt.Rows.Count - 1
            Dim r As Data.DataRow = dt.Rows.Add()
            r(0) = gdt.Rows(i)(0) : r(1) = gdt.Rows(i)(1) : r(2) = gdt.Rows(i)(2) : r(3) = gdt.Rows(i)(3) : r(4) = gdt.Rows(i)(4) : r(5) = gdt.Rows(i)(5) : r(6) = gdt.Rows(i)(6) : r(7) = gdt.Rows(i)(7) : r(8) = gdt.Rows(i)(8)
        Next

        With grdData
            .DataSource = dt
            .DisplayLayout.Bands(0).Override.RowSelectors = DefaultableBoolean.True
            .DisplayLayout.Bands(0).Columns("Date").Width = 75
            .DisplayLayout.Bands(0).Columns("Client").Width = 200
            .DisplayLayout.Bands(0).Columns("Client").Style = ColumnStyle.DropDownList
            ' The Job column gets no column-wide list here; grdData_AfterCellActivate gives each
            ' Job cell its own list, filtered by that row's client.
            .DisplayLayout.Bands(0).Columns("Client").ValueList = Clients()
            .DisplayLayout.Bands(0).Columns("Job").Width = 200
            .DisplayLayout.Bands(0).Columns("Job").Style = ColumnStyle.DropDownList
            .DisplayLayout.Bands(0).Columns("Sub").Width = 40
            .DisplayLayout.Bands(0).Columns("Sub").Style = ColumnStyle.DropDownList
            .DisplayLayout.Bands(0).Columns("Sub").ValueList = WorkTypes()
            .DisplayLayout.Bands(0).Columns("Source").Width = 50
            .DisplayLayout.Bands(0).Columns("Source").Style = ColumnStyle.DropDownList
            .DisplayLayout.Bands(0).Columns("Source").ValueList = Sources()
            .DisplayLayout.Bands(0).Columns("Type").Width = 45
            .DisplayLayout.Bands(0).Columns("Type").Style = ColumnStyle.DropDownList
            .DisplayLayout.Bands(0).Columns("Type").ValueList = Types()
            .DisplayLayout.Bands(0).Columns("Memo").Width = 200
            ' Caps typed memo text at 90 characters; the packed Memo saved is longer because
            ' Source, Type and the separators are added to it.
            .DisplayLayout.Bands(0).Columns("Memo").MaxLength = 90
            .DisplayLayout.Bands(0).Columns("Amount").Width = 75
            .DisplayLayout.Bands(0).Columns("Amount").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Right
            .DisplayLayout.Bands(0).Columns("Amount").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
            ' FixedAddRowOnBottom keeps a new-row line pinned at the bottom of the grid for
            ' entering claims.
            .DisplayLayout.Bands(0).Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.FixedAddRowOnBottom

            ' MainCode stays in the band, hidden, so SaveData can read a loaded row's code. It
            ' still counts in Columns.Count, which the "- 1" in SaveData and FoundNulls relies on.
            .DisplayLayout.Bands(0).Columns("MainCode").Hidden = True

            .Refresh()
        End With
    End Sub

    ''' <summary>
    ''' Unlike SaveData, this tests for DBNull values rather than empty text. It skips MainCode by
    ''' its header caption and reports only the first bad row. For example, if the row at index 2
    ''' has an empty Type and other cells filled, it returns "Invalid data in row 3, column: Type".
    ''' Rows whose eight checked cells are all null are allowed, and "" means nothing was found.
    ''' </summary>
    Private Function FoundNulls() As String
        Try
            Dim NumColumns As Integer = grdData.DisplayLayout.Bands(0).Columns.Count - 1
            For i As Integer = 0 To grdData.Rows.Count - 1
                Dim EmptyColumnCount As Integer = 0
                Dim ColumnInError As String = ""
                For n As Integer = 0 To grdData.DisplayLayout.Bands(0).Columns.Count - 1
                    If IsDBNull(grdData.Rows(i).Cells(n).Value) And grdData.Rows(i).Cells(n).Column.Header.Caption <> "MainCode" Then
                        EmptyColumnCount += 1
                        If ColumnInError = "" Then
                            ColumnInError = grdData.Rows(i).Cells(n).Column.Header.Caption
                        End If
                    End If
                Next
                If EmptyColumnCount > 0 And EmptyColumnCount < NumColumns Then
                    Return "Invalid data in row " & (i + 1).ToString & ", column: " & ColumnInError
                End If
            Next
            Return ""
        Catch ex As Exception
            Return "An error occured while checking for empty cells"
        End Try
    End Function

    Private Function Clients() As UltraDropDown
        Dim isError As Boolean = False
        Try
            Dim ddClients As New UltraDropDown
            ' DISTINCT is needed because the join returns one row per job. Only clients that have
            ' a CostLedger row with Status 0 are listed. The cell stores Code and shows Title. If
            ' anything throws, Nothing is returned and the column gets no list.
            Dim dtClients As Data.DataTable = GetDataTable("SELECT DISTINCT sl.Code, sl.Title FROM SalesLedger sl LEFT OUTER JOIN CostLedger cl ON sl.csl_Company = cl.csl_Company AND sl.Code = cl.SalesCode WHERE sl.csl_Company = " & fenmeVex.cslAppVars.ThisApp.CurrentUser.CompanyNumber & " AND cl.Status = 0", isError)
            ddClients.DataSource = dtClients
            ddClients.ValueMember = "Code"
            ddClients.DisplayMember = "Title"
            ddClients.DisplayLayout.Bands(0).Columns(0).Width = 50
            ddClients.DisplayLayout.Bands(0).Columns(1).Width = 200
            Return ddClients
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns the Status 0 jobs. When Client is non-empty, they are narrowed to the client whose
    ''' Clients_V Title equals it; Client is the display text of the row's Client cell, not its
    ''' code. An empty Client lists every open job in the company.
    ''' </summary>
    Private Function Jobs(ByVal Client As String) As UltraDropDown
        Dim isError As Boolean = False
        Try
            Dim ddJobs As New UltraDropDown
            Dim SQL As String = "SELECT Code, Title FROM CostLedger WHERE csl_Company = " & fenmeVex.cslAppVars.ThisApp.CurrentUser.CompanyNumber & " AND Status = 0"
            If Client <> "" Then
                SQL &= " AND SalesCode = (SELECT Code FROM Clients_V WHERE Title = '" & CleanSQL(Client) & "' AND csl_Company = " & fenmeVex.cslAppVars.ThisApp.CurrentUser.CompanyNumber & ")"
            End If
            Dim dtJobs As Data.DataTable = GetDataTable(SQL, isError)
            ddJobs.DataSource = dtJobs
            ddJobs.ValueMember = "Code"
            ddJobs.DisplayMember = "Title"
            ddJobs.DisplayLayout.Bands(0).Columns(0).Width = 50
            ddJobs.DisplayLayout.Bands(0).Columns(1).Width = 200
            Return ddJobs
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Looks up the CostLedger code for a job title under a client title, matched by title in both
    ''' cases; it returns Nothing if the lookup throws.
    ''' </summary>
    Private Function Job(ByVal Client As String, ByVal JobTitle As String) As String
        Dim isError As Boolean = False
        Try
            Return GetScalarValue("SELECT Code FROM CostLedger WHERE csl_Company = " & fenmeVex.cslAppVars.ThisApp.CurrentUser.CompanyNumber & " AND Title = '" & CleanSQL(JobTitle) & "'" & _
                "AND SalesCode = (SELECT Code FROM Clients_V WHERE Title = '" & CleanSQL(Client) & "' AND csl_Company = " & fenmeVex.cslAppVars.ThisApp.CurrentUser.CompanyNumber & ")", isError)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Private Function WorkTypes() As UltraDropDown
        Dim isError As Boolean = False
        Try
            Dim ddWorkTypes As New UltraDropDown
            ' Only the ENC and EXP work types are offered. DisplayMember is Code, so the narrow
            ' Sub cell shows the code rather than the description.
            Dim dtWorkTypes As Data.DataTable = GetDataTable("SELECT Code, Description FROM WorkTypes WHERE csl_Company = " & fenmeVex.cslAppVars.ThisApp.CurrentUser.CompanyNumber & " AND Code IN ('ENC','EXP')", isError)
            ddWorkTypes.DataSource = dtWorkTypes
            ddWorkTypes.ValueMember = "Code"
            ddWorkTypes.DisplayMember = "Code"
            ddWorkTypes.DisplayLayout.Bands(0).Columns(0).Width = 35
            ddWorkTypes.DisplayLayout.Bands(0).Columns(1).Width = 200
            Return ddWorkTypes
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Builds a fixed three-row list of one-letter codes. The cell shows and stores the code, which
    ''' must stay a single character to fit position 1 of the packed memo that LoadData reads.
    ''' </summary>
    Private Function Sources() As UltraDropDown
        Try
            Dim ddSources As New UltraDropDown
            Dim dtSources As New Data.DataTable
            Dim c1 As New Data.DataColumn("Code") : Dim c2 As New Data.DataColumn("Description")
            dtSources.Columns.Add(c1)
            dtSources.Columns.Add(c2)
            For i As Integer = 1 To 3
                Dim r As Data.DataRow = dtSources.Rows.Add()
                Select Case i
                    Case 1
                        r(0) = "B"
                        r(1) = "Barclaycard"
                    Case 2
                        r(0) = "P"
                        r(1) = "Personal"
                    Case 3
                        r(0) = "O"
                        r(1) = "Co. Oyster Journey"
                End Select
            Next
            ddSources.DataSource = dtSources
            ddSources.ValueMember = "Code"
            ddSources.DisplayMember = "Code"
            ddSources.DisplayLayout.Bands(0).Columns(0).Width = 30
            ddSources.DisplayLayout.Bands(0).Columns(1).Width = 200
            Return ddSources
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Builds a fixed list of nine two-letter codes. Two characters are required because LoadData
    ''' reads Type from characters 5 and 6 of the packed memo.
    ''' </summary>
    Private Function Types() As UltraDropDown
        Try
            Dim ddTypes As New UltraDropDown
            Dim dtTypes As New Data.DataTable
            Dim c1 As New Data.DataColumn("Code") : Dim c2 As New Data.DataColumn("Description")
            dtTypes.Columns.Add(c1)
            dtTypes.Columns.Add(c2)
            For i As Integer = 1 To 9
                Dim r As Data.DataRow = dtTypes.Rows.Add()
                Select Case i
                    Case 1
                        r(0) = "CE"
                        r(1) = "Client Entertainment"
                    Case 2
                        r(0) = "ML"
                        r(1) = "Mileage"
                    Case 3
                        r(0) = "TR"
                        r(1) = "Travel - Other"
                    Case 4
                        r(0) = "PO"
                        r(1) = "Postage"
                    Case 5
                        r(0) = "ST"
                        r(1) = "Stationery"
                    Case 6
                        r(0) = "SU"
                        r(1) = "Subsistence"
                    Case 7
                        r(0) = "PH"
                        r(1) = "Phone"
                    Case 8
                        r(0) = "OY"
                        r(1) = "Dedicated Oyster Topup Only"
                    Case 9
                        r(0) = "OT"
                        r(1) = "Other"
                End Select
            Next
            ddTypes.DataSource = dtTypes
            ddTypes.ValueMember = "Code"
            ddTypes.DisplayMember = "Code"
            ddTypes.DisplayLayout.Bands(0).Columns(0).Width = 35
            ddTypes.DisplayLayout.Bands(0).Columns(1).Width = 200
            Return ddTypes
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The Job list is rebuilt, with a new database query, every time a Job cell is activated, so
    ''' it always follows the row's current Client text. Source and Type lists are also reattached
    ''' to the active cell here.
    ''' </summary>
    Private Sub grdData_AfterCellActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdData.AfterCellActivate
        Dim n As Integer = grdData.ActiveCell.Row.Index
        Select Case grdData.ActiveCell.Column.Header.Caption
            Case "Job"
                grdData.DisplayLayout.Rows(n).Cells("Job").ValueList = Jobs(grdData.DisplayLayout.Rows(n).Cells("Client").Text)
            Case "Source"
                grdData.DisplayLayout.Bands(0).Columns("Source").Style = ColumnStyle.DropDownList
                grdData.DisplayLayout.Rows(n).Cells("Source").ValueList = Sources()
            Case "Type"
                grdData.DisplayLayout.Bands(0).Columns("Type").Style = ColumnStyle.DropDownList
                grdData.DisplayLayout.Rows(n).Cells("Type").ValueList = Types()
        End Select
    End Sub

    ''' <summary>
    ''' Changing Client clears Job so a job from the previous client cannot stay on the row.
    ''' Changing Job sets MainCode to "" so SaveData uses the newly chosen job code instead of the
    ''' loaded one.
    ''' </summary>
    Private Sub grdData_AfterCellUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles grdData.AfterCellUpdate
        Dim n As Integer = e.Cell.Row.Index
        Select Case e.Cell.Column.Header.Caption
            Case "Client"
                grdData.DisplayLayout.Rows(n).Cells("Job").Value = Nothing
            Case "Job"
                grdData.DisplayLayout.Rows(n).Cells("MainCode").Value = ""
        End Select
    End Sub

    ''' <summary>
    ''' Checks the cells in display order and stops at the first empty one, showing a message for
    ''' that column and returning False.
    ''' </summary>
    Private Function ValidateRow(ByRef r As Infragistics.Win.UltraWinGrid.UltraGridRow) As Boolean
        If r.Cells("Date").Text = "" Then
            MessageBox.Show("Please enter a valid date for this record", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        If r.Cells("Client").Text = "" Then
            MessageBox.Show("Please select a valid client for this record", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        If r.Cells("Job").Text = "" Then
            MessageBox.Show("Please select a valid job for this record", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        If r.Cells("Sub").Text = "" Then
            MessageBox.Show("Please select a valid sub for this record", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        If r.Cells("Source").Text = "" Then
            MessageBox.Show("Please select a valid source for this record", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        If r.Cells("Type").Text = "" Then
            MessageBox.Show("Please select a valid type for this record", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        If r.Cells("Memo").Text = "" Then
            MessageBox.Show("Please enter a valid memo for this record", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        If r.Cells("Amount").Text = "" Then
            MessageBox.Show("Please enter a valid amount for this record", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
    End Function

    ''' <summary>
    ''' Doubles every single quote so the text can sit inside a quoted SQL literal; for example,
    ''' can't becomes can''t. A Nothing argument throws.
    ''' </summary>
    Private Function CleanSQL(ByVal str As String)
        Return str.Replace("'", "''")
    End Function

    ''' <summary>
    ''' On a right-click, hit-tests the mouse point to find the grid cell under it and keeps its
    ''' value for the Show Cell Text menu item. Clicking outside any cell shows a message instead.
    ''' </summary>
    Private Sub grdData_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdData.MouseUp
        If (e.Button = Windows.Forms.MouseButtons.Right) Then
            CurrentCellContext = ""
            Dim ele As UIElement = grdData.DisplayLayout.UIElement.ElementFromPoint(New Point(e.X, e.Y))
            Dim cell As UltraGridCell = CType(ele.GetContext(GetType(UltraGridCell)), UltraGridCell)
            If Not cell Is Nothing Then
                If Not IsNothing(cell.Value) Then
                    CurrentCellContext = cell.Value.ToString
                End If
            Else : MessageBox.Show("No cell clicked")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Styles the grid once the band exists. Only the header border colour is set column by column;
    ''' every other line sets layout-wide properties that apply to the whole grid. Any exception is
    ''' shown in full in a message box.
    ''' </summary>
    Private Sub PrepareGrid()
        Try
            For i As Integer = 0 To grdData.DisplayLayout.Bands(0).Columns.Count - 1
                grdData.DisplayLayout.Bands(0).Columns(i).Header.Appearance.BorderColor = Color.Black
                grdData.AlphaBlendMode = AlphaBlendMode.Optimized
                grdData.Font = New Font("Tahoma", 8.25, FontStyle.Regular)
                grdData.DisplayLayout.AddNewBox.Appearance.BackColor = Color.White
                grdData.DisplayLayout.Bands(0).Layout.AddNewBox.Appearance.BackColor = Color.White
                ' Headers and row selectors share a vertical gradient from a near-white to a
                ' darker lilac-grey, and the add row gets a pale tint.
                grdData.DisplayLayout.Override.HeaderAppearance.BackColor = Color.FromArgb(255, 247, 247, 249)
                grdData.DisplayLayout.Override.HeaderAppearance.BackColor2 = Color.FromArgb(255, 168, 167, 191)
                grdData.DisplayLayout.Override.HeaderAppearance.BackGradientStyle = GradientStyle.Vertical
                grdData.DisplayLayout.Override.RowSelectorAppearance.BackColor = Color.FromArgb(255, 247, 247, 249)
                grdData.DisplayLayout.Override.RowSelectorAppearance.BackColor2 = Color.FromArgb(255, 168, 167, 191)
                grdData.DisplayLayout.Override.RowSelectorAppearance.BackGradientStyle = GradientStyle.Vertical
                grdData.DisplayLayout.Override.RowSelectorWidth = 12
                grdData.DisplayLayout.Override.AddRowAppearance.BackColor = Color.FromArgb(255, 255, 255, 244)
                grdData.DisplayLayout.Override.AddRowAppearance.BackGradientStyle = GradientStyle.Vertical
                grdData.DisplayLayout.Override.HeaderAppearance.ThemedElementAlpha = Alpha.Transparent
                grdData.DisplayLayout.Override.RowAppearance.ThemedElementAlpha = Alpha.Transparent
                grdData.DisplayLayout.Override.HeaderClickAction = HeaderClickAction.SortMulti
                grdData.DisplayLayout.Override.HeaderStyle = HeaderStyle.Standard
                grdData.DisplayLayout.Override.RowSelectors = DefaultableBoolean.True
                grdData.DisplayLayout.Override.RowSelectorStyle = HeaderStyle.Standard
                grdData.DisplayLayout.Override.CellAppearance.ThemedElementAlpha = Alpha.Transparent
                grdData.DisplayLayout.Override.BorderStyleCell = UIElementBorderStyle.Dotted
                grdData.DisplayLayout.Override.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005Toolbar

                grdData.DisplayLayout.AddNewBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.None

                grdData.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
                grdData.DisplayLayout.Override.BorderStyleRowSelector = Infragistics.Win.UIElementBorderStyle.Dotted
            Next

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

#End Region

End Class
End Namespace
