Imports briteZo
Imports briteZo.briteZoForms
Imports briteZo.talvilixUserControls
Imports Xunit

''' <summary>
''' Grid views and detail forms, behind the licence check: the Clients grid and the
''' client detail form driven through the toolbar buttons the main window shows, as the user clicks them.
''' </summary>
Public Class GridToolbarJobTests
    <Fact>
    Public Sub ClientSavedSavedAndNewSavedAndClosedFromTheFormsToolbar()
        Using s As New TpWinSession()
            ' One Dialogs serves every save below, and Run returns its Messages list, which keeps
            ' growing across calls, so each later empty assertion also covers every earlier save.
            Dim grid As talvilixDataGrid = Nothing, log As New Dialogs()
            ' grid starts as Nothing and is read at the end of the test without being set here, so
            ' AddNew hands back the grid it opened through this argument.
            Dim detail As talvilixDetailViewForm = MasterDataJobTests.AddNew(s, "Clients and jobs", "Clients", grid, log)

            ' Save and new: saved, and the form is empty for the next client.
            MasterDataJobTests.SetText(detail, "Code", "ACME")
            MasterDataJobTests.SetText(detail, "Title", "Acme Ltd")
            MasterDataJobTests.SetText(detail, "Postcode", "AB1 2CD")
            Assert.Empty(log.Run(Sub() ClickTool(s.Main, "talvilix_DataForm", "talvilix_SaveNext")))
            ' Scalar reads the table directly, so this proves the save reached the database and
            ' not just the form.
            Assert.Equal("Acme Ltd", s.Scalar("SELECT Title FROM SalesLedger WHERE Code = 'ACME'"))
            ' The active child is fetched again after Save and new; its empty Code box shows the
            ' form is ready for the next client.
            detail = CType(s.Main.ActiveMdiChild, talvilixDetailViewForm)
            Assert.Equal("", CType(detail.DataEntryInst.DataFormInst.GetControl("Code").Control, talvilixTextBox).Text)

            ' Save: the second client is saved and the form stays open on it; an edit is then saved and the form closed.
            MasterDataJobTests.SetText(detail, "Code", "BETA")
            MasterDataJobTests.SetText(detail, "Title", "Beta plc")
            MasterDataJobTests.SetText(detail, "Postcode", "BT1 1AA")
            Assert.Empty(log.Run(Sub() ClickTool(s.Main, "talvilix_DataForm", "talvilix_Save")))
            ' A plain Save writes the second client and keeps the form open, so the same form can
            ' then be edited and saved again.
            Assert.Equal("Beta plc", s.Scalar("SELECT Title FROM SalesLedger WHERE Code = 'BETA'"))
            detail = CType(s.Main.ActiveMdiChild, talvilixDetailViewForm)
            MasterDataJobTests.SetText(detail, "Title", "Beta Limited")
            Assert.Empty(log.Run(Sub() ClickTool(s.Main, "talvilix_DataForm", "talvilix_SaveClose")))
            Assert.Equal("Beta Limited", s.Scalar("SELECT Title FROM SalesLedger WHERE Code = 'BETA'"))
            ' SaveClose both writes the edit and disposes the form, which the IsDisposed check
            ' confirms.
            Assert.True(detail.IsDisposed)
            Assert.Equal({"Acme Ltd", "Beta Limited"}, grid.GetAllDisplay())

            ' The audit log: the adds and the edit, the edit with its changed field.
            Assert.Equal(2L, CLng(s.Scalar("SELECT COUNT(*) FROM csl_ChangeLog WHERE AppObject = 'S' AND ChangeType = 1")))
            ' Each detail row holds one field's old and new value; joining it to its header by
            ' ChangeLogID and concatenating around ">" checks both in one string, here "Beta
            ' plc>Beta Limited".
            Assert.Equal("Beta plc>Beta Limited", s.Scalar("SELECT d.OldValue + '>' + d.NewValue FROM csl_ChangeLogDetail d JOIN csl_ChangeLog h ON h.ID = d.ChangeLogID WHERE h.ChangeType = 2 AND h.AppObjectCode = 'BETA' AND d.Field = 'Title'"))

            ' Details of the first client, then Next and Previous move the form through the grid's rows.
            CrmJobTests.SelectRow(grid, "Code", "ACME")
            ' ViewDetails opens the row selected on the line above, so the form starts on ACME.
            ClickTool(s.Main, "talvilix_DetailGrid", "talvilix_ViewDetails")
            detail = CType(s.Main.ActiveMdiChild, talvilixDetailViewForm)
            ' NextRec moves one grid row down, from ACME to BETA, and the Title box must show the
            ' new record's value; PrevRec then returns to ACME.
            ClickTool(s.Main, "talvilix_DataForm", "talvilix_NextRec")
            Assert.Equal("Beta Limited", CType(detail.DataEntryInst.DataFormInst.GetControl("Title").Control, talvilixTextBox).Text)
            ClickTool(s.Main, "talvilix_DataForm", "talvilix_PrevRec")
            Assert.Equal("Acme Ltd", CType(detail.DataEntryInst.DataFormInst.GetControl("Title").Control, talvilixTextBox).Text)
        End Using
    End Sub

    <Fact>
    Public Sub ClientAddedWithCtrlSPressedInItsTitleIsSavedOnce()
        Using s As New TpWinSession()
            Dim grid As talvilixDataGrid = Nothing, log As New Dialogs()
            Dim detail As talvilixDetailViewForm = MasterDataJobTests.AddNew(s, "Clients and jobs", "Clients", grid, log)
            MasterDataJobTests.SetText(detail, "Code", "ACME")
            MasterDataJobTests.SetText(detail, "Postcode", "AB1 2CD")
            ' The Title control is focused before its text is set so the typed value is still in
            ' the focused box when the keys are released.
            Dim title As Control = detail.DataEntryInst.DataFormInst.GetControl("Title").Control
            title.Focus()
            title.Text = "Acme Ltd"
            Assert.Empty(log.Run(Sub() PressKeys(title, Keys.Control Or Keys.S)))
            ' A count of exactly 1 shows that the key press saved the new client and did not save
            ' it a second time.
            Assert.Equal(1L, CLng(s.Scalar("SELECT COUNT(*) FROM SalesLedger WHERE Code = 'ACME'")))
            Assert.Equal({"Acme Ltd"}, grid.GetAllDisplay())
        End Using
    End Sub

    ''' <summary>Sends the keys' release to the focused control as the keyboard does, through the form's key preview.</summary>
    Friend Shared Sub PressKeys(target As Control, keys As Keys)
        ' Builds the key-release message (&H101) for the target's window handle with the key
        ' combination as its wParam.
        Dim m As Message = Message.Create(target.Handle, &H101, New IntPtr(CInt(keys)), IntPtr.Zero)
        ' ProcessKeyMessage is non-public, so reflection invokes it; it routes the message through
        ' the control's parents, where the form's key preview handles it without a real keyboard.
        GetType(Control).GetMethod("ProcessKeyMessage", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(target, {m})
        ' Work the key handler posted runs here before the caller checks the database.
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub ClientClonedFromTheGridsToolbar()
        Using s As New TpWinSession()
            ' Code and Postcode are changed on the clone, so the expected "Acme Ltd|Leeds" later
            ' shows that Title and PostTown were carried over from this row.
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status, PostTown, Postcode) VALUES (1, 'ACME', 'Acme Ltd', 0, 'Leeds', 'LS1 1AA')")
            s.Main.Show()
            Application.DoEvents()
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Clients and jobs", "Clients")
            CrmJobTests.SelectRow(grid, "Code", "ACME")
            Dim log As New Dialogs()
            ' Clone opens a detail form filled from the selected row; Dialogs catches any box it
            ' shows.
            log.Run(Sub() ClickTool(s.Main, "talvilix_DetailGrid", "talvilix_Clone"))
            Dim detail As talvilixDetailViewForm = CType(s.Main.ActiveMdiChild, talvilixDetailViewForm)
            MasterDataJobTests.SetText(detail, "Code", "ACME2")
            MasterDataJobTests.SetText(detail, "Postcode", "LS2 2BB")
            Assert.Empty(MasterDataJobTests.Save(detail, log))
            Assert.Equal("Acme Ltd|Leeds", s.Scalar("SELECT Title + '|' + PostTown FROM SalesLedger WHERE Code = 'ACME2'"))
            ' The reloaded grid lists the original and the clone, both titled "Acme Ltd".
            Assert.Equal({"Acme Ltd", "Acme Ltd"}, grid.GetAllDisplay())
        End Using
    End Sub

    <Fact>
    Public Sub ClientDeletedFromTheGridsToolbar()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status) VALUES (1, 'ACME', 'Acme Ltd', 0)")
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status) VALUES (1, 'BETA', 'Beta plc', 0)")
            s.Main.Show()
            Application.DoEvents()
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Clients and jobs", "Clients")
            CrmJobTests.SelectRow(grid, "Code", "BETA")
            ' The question answered No, then closed: the client stays; answered Yes: it goes.
            Dim shown As List(Of String) = New Dialogs().Reply(DialogResult.No).Run(Sub() ClickTool(s.Main, "talvilix_DetailGrid", "talvilix_Delete"))
            shown.AddRange(New Dialogs().Run(Sub() ClickTool(s.Main, "talvilix_DetailGrid", "talvilix_Delete")))
            ' Checked after the No and the closed box but before the Yes run, so neither of those
            ' answers may delete the client.
            Assert.Equal(1L, CLng(s.Scalar("SELECT COUNT(*) FROM SalesLedger WHERE Code = 'BETA'")))
            ' Each run uses a new Dialogs, so shown gains each run's question once: three
            ' identical texts in all.
            shown.AddRange(New Dialogs().Reply(DialogResult.Yes).Run(Sub() ClickTool(s.Main, "talvilix_DetailGrid", "talvilix_Delete")))
            Assert.Equal({"Delete the selected items?", "Delete the selected items?", "Delete the selected items?"}, shown)
            Assert.Equal(0L, CLng(s.Scalar("SELECT COUNT(*) FROM SalesLedger WHERE Code = 'BETA'")))
            Assert.Equal({"Acme Ltd"}, grid.GetAllDisplay())
        End Using
    End Sub

    <Fact>
    Public Sub ClientsGridPrintedAndExportedFromItsToolbar()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status) VALUES (1, 'ACME', 'Acme Ltd', 0)")
            s.Main.Show()
            Application.DoEvents()
            MainWindowTests.OpenFromNavigation(s.Main, "Clients and jobs", "Clients")
            ' PrintedLines runs the print click and returns the printed text lines; the test only
            ' checks that the client's title appears in one of them.
            Dim lines = PrintJobTests.PrintedLines(Sub() ClickTool(s.Main, "talvilix_DetailGrid", "talvilix_Print"))
            Assert.Contains(lines, Function(l) l.Contains("Acme Ltd"))

            ' A GUID in "N" format (32 hex digits, no hyphens) makes the temporary file name
            ' unique, so repeated runs never read an old export.
            Dim file = IO.Path.Combine(IO.Path.GetTempPath(), "Clients_" & Guid.NewGuid().ToString("N") & ".xlsx")
            ' The export's save dialog is meant to receive this path while the Using block is
            ' open, and Run catches any error box.
            Using BriteZoSystemScreenTests.SaveDialogAnswer(file)
                Assert.Empty(New Dialogs().Run(Sub() ClickTool(s.Main, "talvilix_DetailGrid", "talvilix_ExportExcel")))
            End Using
            Using book As New ClosedXML.Excel.XLWorkbook(file)
                ' ClosedXML counts rows and columns from 1, so this reads the second row, second
                ' column, where the one client's title is expected.
                Assert.Equal("Acme Ltd", book.Worksheet(1).Cell(2, 2).GetString())
            End Using
            ' The file is deleted only after the workbook has been disposed at the end of its
            ' Using block.
            IO.File.Delete(file)
        End Using
    End Sub

    <Fact>
    Public Sub ClientsGridNarrowedBySearchAndByTagFromItsToolbar()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status) VALUES (1, 'ACME', 'Acme Ltd', 0)")
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status) VALUES (1, 'BETA', 'Beta plc', 0)")
            s.Main.Show()
            Application.DoEvents()
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Clients and jobs", "Clients")

            ' Search: the criterion typed into the search panel narrows the grid; Level down widens it again.
            ClickTool(s.Main, "talvilix_DetailGrid", "talvilix_AdvSearch")
            ' The search panel is a child of the grid's AdvancedSearch control and is found there
            ' by name after AdvSearch has opened it.
            Dim criteria = CType(grid.AdvancedSearch.Controls.Find("grdCriteria_KeyWords", True)(0), C1.Win.C1FlexGrid.C1FlexGrid)
            ' The first criterion row takes the field name in column 0 and the sought value in
            ' column 2; column 1 is left as it stands.
            criteria(1, 0) = "Title"
            criteria(1, 2) = "Beta plc"
            Assert.Empty(New Dialogs().Run(Sub() CType(grid.AdvancedSearch.Controls.Find("btnSearch_KeyWords", True)(0), Button).PerformClick()))
            Assert.Equal({"Beta plc"}, grid.GetAllDisplay())
            ' Level down steps back out of the search, so both clients are listed again.
            ClickTool(s.Main, "talvilix_DetailGrid", "talvilix_AdvSearchLevelDown")
            Assert.Equal({"Acme Ltd", "Beta plc"}, grid.GetAllDisplay())

            ' Tag: the selected client is tagged, and showing the tagged ones narrows the grid to it.
            CrmJobTests.SelectRow(grid, "Code", "ACME")
            ' AdvSearchTag tags the row selected just before, ACME.
            ClickTool(s.Main, "talvilix_DetailGrid", "talvilix_AdvSearchTag")
            ' Index 1 of the tagged drop-down is the choice the test expects to narrow the grid to
            ' tagged rows; DoEvents lets the grid reload before the check.
            CType(grid.AdvancedSearch.Controls.Find("ddlTagged", True)(0), talvilixDropDownList).SelectedIndex = 1
            Application.DoEvents()
            Assert.Equal({"Acme Ltd"}, grid.GetAllDisplay())
        End Using
    End Sub

    <Fact>
    Public Sub NavigationPaneHiddenFromTheToolbarAndShownFromTheViewMenu()
        Using s As New TpWinSession()
            s.Main.Show()
            Application.DoEvents()
            Dim pane As Control = s.Main.Controls.Find("pnlNavContainer", True).Single()
            ClickTool(s.Main, "talvilix_Main", "talvilix_ToggleNavBar")
            ' The pane counts as hidden if it is invisible or no longer inside the main window, so
            ' either way of hiding passes.
            Assert.False(pane.Visible AndAlso s.Main.Contains(pane))

            Dim menuBar As MenuStrip = CType(s.Main.Controls.Find("talvilix_MenuBar", True).Single(), MenuStrip)
            Dim view As ToolStripMenuItem = menuBar.Items.OfType(Of ToolStripMenuItem)().Single(Function(m) m.Text = "View")
            ' The View menu item is named "mnu_" plus the same tool ID, so it drives the toggle
            ' the toolbar button used; the pane must then be visible and inside the window again.
            view.DropDownItems("mnu_talvilix_ToggleNavBar").PerformClick()
            Application.DoEvents()
            Assert.True(pane.Visible AndAlso s.Main.Contains(pane))
        End Using
    End Sub

    <Fact>
    Public Sub WeeklyTimesheetEditedInTheGridAndSavedWithCtrlS()
        Using s As New TpWinSession()
            ' LastTimeSheet gives employee 1 a timesheet week, and the favourites row makes C001
            ' one of that employee's clients.
            s.Execute("UPDATE Employees SET LastTimeSheet = '2024-01-07' WHERE csl_Company = 1 AND Number = 1")
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status) VALUES (1, 'C001', 'Acme Ltd', 0)")
            s.Execute("INSERT INTO Favourites (csl_Company, MainCode, Employee) VALUES (1, 'C001', 1)")
            s.Main.Show()
            Application.DoEvents()
            Dim d As New Dialogs()
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Time and expenses", "Weekly timesheet")
            d.Run(Sub() ClickTool(s.Main, "TLB_TsWeekly", "PopulateTs"))
            ' PopulateTs opens a form as the active MDI child; pressing its OK button fills the
            ' grid, which must then hold C001 alone.
            d.Run(Sub() CType(s.Main.ActiveMdiChild.Controls.Find("btnOk", True).Single(), Button).PerformClick())
            Assert.Equal({"C001"}, grid.GetAll("MainCode"))

            ' The user types the hours into Monday's cell and presses Ctrl+S.
            Dim table As DataGridView = grid.grdData.Controls.OfType(Of DataGridView)().Single()
            table.Focus()
            table.CurrentCell = table.Rows(0).Cells("Hours1")
            ' BeginEdit(True) returns True only when an editing control was created; text typed
            ' into it stays uncommitted, so the Ctrl+S handling itself must carry the pending edit
            ' into the save.
            Assert.True(table.BeginEdit(True))
            table.EditingControl.Text = "5"
            Dim keys As New KeyEventArgs(Windows.Forms.Keys.Control Or Windows.Forms.Keys.S)
            ' OnKeyUp is protected, so reflection invokes it to run the grid's own key handling
            ' for Ctrl+S.
            Assert.Empty(d.Run(Sub() GetType(Control).GetMethod("OnKeyUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(table, {keys})))
            Assert.Equal(5D, CDec(s.Scalar("SELECT Hours1 FROM TransactionsWeekly WHERE csl_Company = 1 AND Employee = 1 AND MainCode = 'C001'")))
        End Using
    End Sub

    ''' <summary>With work types in use (CLST=2), a work type typed into the Work type cell is saved with Ctrl+S and shown on review.</summary>
    <Fact>
    Public Sub WeeklyTimesheetWorkTypeTypedInItsCellIsSaved()
        Using s As New TpWinSession()
            s.Execute("UPDATE Employees SET LastTimeSheet = '2024-01-07' WHERE csl_Company = 1 AND Number = 1")
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status) VALUES (1, 'C001', 'Acme Ltd', 0)")
            s.Execute("INSERT INTO Favourites (csl_Company, MainCode, Employee) VALUES (1, 'C001', 1)")
            s.Execute("INSERT INTO WorkTypes (csl_Company, Code, Description, Chargeable, Status, Band) VALUES (1, 'BKP', 'Bookkeeping', 1, 0, 1)")
            s.Execute("UPDATE csl_Config SET Data = '2' WHERE csl_Company = 1 AND Code = 'CLST'")
            Dim d As New Dialogs()
            ' GetFullData reloads the configuration so the CLST value of 2 written above takes
            ' effect; running it inside Dialogs catches any box it shows.
            Assert.Empty(d.Run(Sub() s.App.GetFullData()))
            s.Main.Show()
            Application.DoEvents()
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Time and expenses", "Weekly timesheet")
            d.Run(Sub() ClickTool(s.Main, "TLB_TsWeekly", "PopulateTs"))
            d.Run(Sub() CType(s.Main.ActiveMdiChild.Controls.Find("btnOk", True).Single(), Button).PerformClick())

            ' The user types the code into the Work type cell, leaves it for Monday's, types the hours and presses Ctrl+S.
            Dim table As DataGridView = grid.grdData.Controls.OfType(Of DataGridView)().Single()
            table.Focus()
            ' The Work type column is found by its visible header text; Single() fails if none or
            ' more than one column matches.
            table.CurrentCell = table.Rows(0).Cells(table.Columns.Cast(Of DataGridViewColumn)().Single(Function(c) c.Visible AndAlso c.HeaderText = "Work type").Index)
            Assert.True(table.BeginEdit(True))
            table.EditingControl.Text = "BKP"
            ' Moving the current cell to Monday's column ends the Work type edit, as leaving a
            ' cell does, before the hours are typed.
            table.CurrentCell = table.Rows(0).Cells("Hours1")
            Assert.True(table.BeginEdit(True))
            table.EditingControl.Text = "5"
            Dim keys As New KeyEventArgs(Windows.Forms.Keys.Control Or Windows.Forms.Keys.S)
            Assert.Empty(d.Run(Sub() GetType(Control).GetMethod("OnKeyUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(table, {keys})))
            ' The row is matched on Hours1 = 5 as well, so the work type and the hours must have
            ' been saved on the same row.
            Assert.Equal("BKP", s.Scalar("SELECT WorkType FROM TransactionsWeekly WHERE csl_Company = 1 AND Employee = 1 AND MainCode = 'C001' AND Hours1 = 5"))
            Assert.Empty(d.Run(Sub() ClickTool(s.Main, "TLB_TsWeekly", "Post_Review")))
            ' Post_Review must open no box, and the review grid must show the work type in its
            ' filtWorkType column.
            Assert.Equal({"BKP"}, TimeJobTests.OpenGrid(s, "TsWeekly_Review").GetAll("filtWorkType"))
        End Using
    End Sub

    ''' <summary>With work types in use (CLST=2), the stopwatch, past time and past postings open without a box and show an entry's work type.</summary>
    <Fact>
    Public Sub PostingScreensOpenAndShowTheWorkTypeWhenWorkTypesAreUsed()
        Using s As New TpWinSession()
            ' The format string escapes the quotes, so the current time reaches the SQL as a
            ' quoted literal, for example '2024-01-08 09:30:00'.
            s.Execute("UPDATE Employees SET StopwatchDate = " & Format(Now, "\'yyyy-MM-dd HH:mm:ss\'") & " WHERE csl_Company = 1 AND Number = 1")
            s.Execute("INSERT INTO Stopwatch (csl_Company, ID, Employee, StartTime, EndTime, MainCode, WorkType, Hours) VALUES (1, 1, 1, '2024-01-08 09:00', '2024-01-08 10:00', 'C001', 'BKP', 1)")
            ' The posting carries the work type in tText3 and is dated today.
            s.Execute("INSERT INTO TransactionsLive (csl_Company, tID, EntryID, tSource, tLedger, tMainCode, tText3, tEmployee, tDate, tValue5, tConsolidation) VALUES (1, 1, 1, 'TS', 'C', 'C001', 'BKP', 1, " & Format(Today, "\'yyyy-MM-dd\'") & ", 2, 0)")
            s.Execute("UPDATE csl_Config SET Data = '2' WHERE csl_Company = 1 AND Code = 'CLST'")
            Dim d As New Dialogs()
            Assert.Empty(d.Run(Sub() s.App.GetFullData()))
            s.Main.Show()
            Dim grid As talvilixDataGrid = Nothing
            For Each link As String In {"Stopwatch", "Past postings", "Past time"}
                ' Run must return no box text for any of the three links; the lambda sets grid,
                ' which is then read for the row check.
                Assert.Empty(d.Run(Sub() grid = MainWindowTests.OpenFromNavigation(s.Main, "Time and expenses", link)))
                Dim row As Infragistics.Win.UltraWinGrid.UltraGridRow = grid.grdData.Rows.Single()
                ' Past time shows each entry as a child row, so the entry is the first child of
                ' the single top-level row.
                If link = "Past time" Then row = row.GetChild(Infragistics.Win.UltraWinGrid.ChildRow.First)
                Assert.Equal("BKP", row.Cells("filtWorkType").Value)
            Next
        End Using
    End Sub

    ''' <summary>Past time with a context menu on each band, both with an Actions submenu: a right-click on a week shows the week menu's actions alone.</summary>
    <Fact>
    Public Sub RightClickOnAWeekShowsItsOwnMenuWhenTheEntriesMenuRepeatsItsItemIds()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO TransactionsLive (csl_Company, tID, EntryID, tSource, tLedger, tMainCode, tEmployee, tDate, tValue5, tConsolidation) VALUES (1, 1, 1, 'TS', 'C', 'C001', 1, " & Format(Today, "\'yyyy-MM-dd\'") & ", 2, 0)")
            s.Execute("INSERT INTO csl_AppStructure (csl_Company, Section, Data) VALUES (NULL, 'Menus', '<Menu><ID>ctx_Weeks</ID><MenuItems><MenuItem><ID>Actions</ID><Text>Actions</Text><Type>8</Type><MenuItems><MenuItem><ID>GoHome</ID><Text>Home</Text><Type>0</Type><Target>talvilix_Home</Target></MenuItem></MenuItems></MenuItem></MenuItems></Menu>')")
            ' Both menus give their submenu the same ID, Actions, and differ only in the item
            ' inside it.
            s.Execute("INSERT INTO csl_AppStructure (csl_Company, Section, Data) VALUES (NULL, 'Menus', '<Menu><ID>ctx_Entries</ID><MenuItems><MenuItem><ID>Actions</ID><Text>Actions</Text><Type>8</Type><MenuItems><MenuItem><ID>SendMail</ID><Text>Send e-mail</Text><Type>0</Type><Target>talvilix_SendEmail</Target></MenuItem></MenuItems></MenuItem></MenuItems></Menu>')")
            ' Context menu IDs are inserted around the ChildBand tag, so the outer band gets
            ' ctx_Weeks and the child band gets ctx_Entries.
            s.Execute("UPDATE csl_AppStructure SET Data = REPLACE(Data, '<ChildBand>', '<ContextMenuID>ctx_Weeks</ContextMenuID><ChildBand><ContextMenuID>ctx_Entries</ContextMenuID>') WHERE Section = 'DataViews' AND Data LIKE '<DataView><ID>TsPast</ID>%'")
            Dim d As New Dialogs()
            Assert.Empty(d.Run(Sub() s.App.GetFullData()))
            s.Main.Show()
            Dim grid As talvilixDataGrid = Nothing
            Assert.Empty(d.Run(Sub() grid = MainWindowTests.OpenFromNavigation(s.Main, "Time and expenses", "Past time")))

            ' The user right-clicks the week's row.
            Dim table As DataGridView = grid.grdData.Controls.OfType(Of DataGridView)().Single()
            ' Takes the display rectangle of the first visible column in row 0, the week's row.
            Dim cell As Drawing.Rectangle = table.GetCellDisplayRectangle(table.Columns.Cast(Of DataGridViewColumn)().First(Function(c) c.Visible).Index, 0, False)
            ' A single right-button click is placed 2 pixels inside that cell, so it hits the cell
            ' and not its border.
            Dim click As New MouseEventArgs(MouseButtons.Right, 1, cell.X + 2, cell.Y + 2, 0)
            Assert.Empty(d.Run(Sub() GetType(Control).GetMethod("OnMouseUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(table, {click})))
            Application.DoEvents()
            ' ToolStripManager's non-public static toolstrips field holds weak references to the
            ' tool strips it tracks; reading it is how the open popup is found without a handle to
            ' it.
            Dim shown = CType(GetType(ToolStripManager).GetField("toolstrips", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing), IEnumerable(Of WeakReference))
            ' Single() requires exactly one visible context menu, so a second open popup would
            ' also fail the test.
            Dim popup As ContextMenuStrip = shown.Select(Function(w) TryCast(w.Target, ContextMenuStrip)).Single(Function(m) m IsNot Nothing AndAlso m.Visible)
            Dim actions As ToolStripMenuItem = popup.Items.OfType(Of ToolStripMenuItem)().Single(Function(m) m.Text = "Actions")
            ' Only Home, from the week menu, may appear; Send e-mail would mean the entries menu's
            ' Actions items had been mixed in through the shared ID.
            Assert.Equal({"Home"}, actions.DropDownItems.Cast(Of ToolStripItem)().Select(Function(i) i.Text))
            ' The popup is closed so it does not stay open after the test.
            popup.Close()
        End Using
    End Sub

    ''' <summary>Clicks the button of the main window's toolbar as the user does; a hidden or disabled button cannot be clicked.</summary>
    Friend Shared Sub ClickTool(main As talvilixMain, toolbar As String, item As String)
        ' Messages still pending from earlier actions are pumped first, so the toolbar shows its
        ' current buttons and state before lookup.
        Application.DoEvents()
        Dim strip As ToolStrip = CType(main.Controls.Find(toolbar, True).Single(), ToolStrip)
        ' Toolbar items are keyed by "tlb_" plus the tool ID, so "talvilix_Save" is found as
        ' "tlb_talvilix_Save".
        Dim tool As ToolStripItem = strip.Items("tlb_" & item)
        ' Available is false for a hidden button, so a button the user could not see or press
        ' fails the test instead of being clicked.
        Assert.True(tool.Available AndAlso tool.Enabled, item & " is not shown")
        tool.PerformClick()
        ' Work the click started runs here, so the caller sees its outcome.
        Application.DoEvents()
    End Sub
End Class
