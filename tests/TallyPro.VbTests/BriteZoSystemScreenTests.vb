Imports briteZo
Imports briteZo.briteZoForms
Imports Xunit

''' <summary>
''' briteZo's data export, reports and system screens, behind the licence check, from where
''' the program opens them.
''' </summary>
Public Class BriteZoSystemScreenTests
    ''' <summary>Main menu "Data export": no title is refused; chosen definition, title and password export a zip that opens with the e-mailed password.</summary>
    <Fact>
    Public Sub DataExportZipOpensWithItsPassword()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status) VALUES (1, 'ACME', 'Acme Ltd', 0)")
            ' The definition exposes the SalesLedger view, so the exported file holds the client
            ' row inserted above.
            s.Execute("INSERT INTO csl_DataExportDefinitions (csl_Company, ID, [View], Name) VALUES (1, 7, 'SalesLedger', 'Clients')")
            s.Main.Show()
            Application.DoEvents()
            s.Main.OpenLinkTarget(New fenmeVex.talvilixLink("0#talvilix_DataExport"))
            Dim export = s.Main.MdiChildren.OfType(Of talvilixDataExport)().Single()
            Dim tables = Ctl(Of CheckedListBox)(export, "chklstTables")
            ' Ticks the first definition in the list and gives a password, but leaves the title
            ' empty for the first attempt.
            tables.SetItemChecked(0, True)
            Ctl(Of Control)(export, "txtPassword").Text = "s3cret"

            Dim log As New Dialogs()
            ' With no title the export shows one message and writes no csl_DataExports row.
            log.Run(Sub() ClickLink(export))
            Assert.Single(log.Messages)
            Assert.Null(s.Scalar("SELECT TOP 1 ID FROM csl_DataExports"))

            ' The title holds a space and "!"; the stored title checked below starts with
            ' "1_Yearend_", so both characters are dropped.
            Ctl(Of Control)(export, "txtTitle").Text = "Year end!"
            log = New Dialogs()
            log.Run(Sub() ClickLink(export))
            Assert.Equal({"The export has started. You will be e-mailed a link to the file when it is ready."}, log.Messages)
            ' The export finishes in the background, so Status is polled every 100 ms for up to 10
            ' s; DoEvents keeps the window's messages flowing meanwhile.
            Dim waited = Stopwatch.StartNew()
            ' A missing row reads as Nothing and counts as 0, so the loop keeps waiting until the
            ' row exists and its Status changes.
            Do While CInt(If(s.Scalar("SELECT Status FROM csl_DataExports"), 0)) = 0 AndAlso waited.ElapsedMilliseconds < 10000
                Threading.Thread.Sleep(100)
                Application.DoEvents()
            Loop
            Dim title = CStr(s.Scalar("SELECT Title FROM csl_DataExports"))
            ' Status 1 after the wait shows the export finished; if the 10 s ran out, the
            ' assertion fails here.
            Assert.Equal(1, CInt(s.Scalar("SELECT Status FROM csl_DataExports")))
            Assert.StartsWith("1_Yearend_", title)

            ' The download link is mailed to the user with the password; it opens the zip in the server's export folder.
            Dim mail = IO.Directory.GetFiles("/tmp/TallyPro/Mail").Select(Function(f) IO.File.ReadAllText(f)).Single(Function(m) m.Contains(title & ".zip"))
            Assert.Contains("s3cret", mail)
            ' The first href in the mail is the download link; LocalPath turns a file URI into a
            ' path that can be opened.
            Dim zipPath = New Uri(Text.RegularExpressions.Regex.Match(mail, "href=""([^""]+)""").Groups(1).Value).LocalPath
            Using zip = Ionic.Zip.ZipFile.Read(zipPath)
                Dim entry = zip.Entries.Single()
                ' Extracting without a password throws BadPasswordException, which shows the entry
                ' is encrypted.
                Assert.Throws(Of Ionic.Zip.BadPasswordException)(Sub() entry.Extract(New IO.MemoryStream()))
                Dim csv As New IO.MemoryStream()
                ' The correct password writes the CSV into memory, where it is decoded as UTF-8
                ' and searched for the client's title.
                entry.ExtractWithPassword(csv, "s3cret")
                Assert.Contains("Acme Ltd", Text.Encoding.UTF8.GetString(csv.ToArray()))
            End Using
            ' Deletes the zip so it is not left behind in the export folder.
            IO.File.Delete(zipPath)
        End Using
    End Sub

    ''' <summary>Reports group "Report views": no status is refused; the typed status is saved as a named set and loaded back; the report lists the clients with it, refreshes and goes to Excel (printing: PrintJobTests).</summary>
    <Fact>
    Public Sub ReportViewRunsWithItsSavedParameterSet()
        Using s As New TpWinSession()
            ' Two clients with statuses 0 and 1, so a report run for status 1 can list just one of
            ' them.
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status) VALUES (1, 'ACME', 'Acme Ltd', 0), (1, 'BETA', 'Beta plc', 1)")
            s.Main.Show()
            Application.DoEvents()
            Dim views = MainWindowTests.OpenFromNavigation(s.Main, "Reports", "Report views")
            ' Setting ActiveRow picks the report view that talvilix_RunRepView then opens.
            views.grdData.ActiveRow = views.grdData.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow)().Single(Function(r) CStr(r.Cells("Name").Value) = "Clients by status")
            Dim log As New Dialogs()
            log.Run(Sub() views.ProcessToolbarClick("talvilix_RunRepView", ""))
            Dim params = s.Main.MdiChildren.OfType(Of talvilixReportParams)().Single()
            ' The first run, with Status still empty, is refused with one message.
            log.Run(Sub() params.ProcessToolbarClick("talvilix_RunRep", ""))
            Assert.Single(log.Messages)
            Dim entry = Ctl(Of talvilixUserControls.talvilixDataEntry)(params, "dtaParams")
            ' GetControl returns a holder; its Control is the editor whose Text is typed into.
            Dim status = CType(entry.DataFormInst.GetControl("Status").Control, Control)
            status.Text = "1"

            ' Opens the saved-reports panel on the parameter form; Ctl with an empty name then
            ' takes the first talvilixSavedReports found anywhere on the form.
            params.ProcessToolbarClick("talvilix_SavedReportParams", "")
            Dim saved = Ctl(Of talvilixUserControls.talvilixSavedReports)(params, "")
            Dim tabs = Ctl(Of talvilixUserControls.talvilixTabControl)(saved, "tabMain")
            ' The second tab is where a new named set is saved.
            tabs.SelectedTab = tabs.Tabs(1)
            ' Saving with no name gives one message; with a name it gives none and writes a
            ' csl_SavedReports row for report 1 and user 1.
            Assert.Single(New Dialogs().Run(Sub() Ctl(Of Button)(saved, "btnSaveNew").PerformClick()))
            Ctl(Of Control)(saved, "txtName_New").Text = "Inactive"
            Assert.Empty(New Dialogs().Run(Sub() Ctl(Of Button)(saved, "btnSaveNew").PerformClick()))
            Assert.Equal("Inactive", s.Scalar("SELECT Name FROM csl_SavedReports WHERE ReportID = '1' AND csl_User = 1"))
            ' Status is changed to 0 first, so reading 1 after loading the first saved set proves
            ' the load wrote the saved value back.
            status.Text = "0"
            Ctl(Of ListBox)(saved, "lstSavedReports").SelectedIndex = 0
            Ctl(Of Button)(saved, "btnLoadSavedReport").PerformClick()
            Assert.Equal("1", status.Text)

            log = New Dialogs()
            log.Run(Sub() params.ProcessToolbarClick("talvilix_RunRep", ""))
            Assert.Empty(log.Messages)
            Dim report = s.Main.MdiChildren.OfType(Of talvilixReportViewForm)().Single()
            Dim grid = Ctl(Of Infragistics.Win.UltraWinGrid.UltraGrid)(report, "grdData")
            ' Only the client with status 1 is listed.
            Assert.Equal({"BETA"}, Codes(grid))
            ' A second status-1 client is added after the report has run; refreshing queries
            ' again, and it appears after the first.
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status) VALUES (1, 'GAMMA', 'Gamma LLP', 1)")
            report.ProcessToolbarClick("talvilix_RefreshData", "")
            Assert.Equal({"BETA", "GAMMA"}, Codes(grid))
            report.ProcessToolbarClick("talvilix_ExpandAll", "")

            ' Excel: the file name typed into the save dialog gets the listed rows.
            Dim file = IO.Path.Combine(IO.Path.GetTempPath(), "ClientsByStatus_" & Guid.NewGuid().ToString("N") & ".xlsx")
            ' The timer starts before the export opens its modal save dialog, because the toolbar
            ' call does not return until that dialog is answered.
            Using SaveDialogAnswer(file)
                log.Run(Sub() report.ProcessToolbarClick("talvilix_ExportExcel", ""))
            End Using
            Assert.Empty(log.Messages)
            Using book As New ClosedXML.Excel.XLWorkbook(file)
                ' The last used cell in column 1 holds the last listed code, so both rows reached
                ' the sheet.
                Assert.Equal("GAMMA", book.Worksheet(1).Column(1).CellsUsed().Last().GetString())
            End Using
            IO.File.Delete(file)
        End Using
    End Sub

    ''' <summary>Main menu "Roles and access levels": the app structure's menu items are listed with their roles or access level, and go to Excel.</summary>
    <Fact>
    Public Sub RolesAndAccessLevelReportListsMenuItemsAndGoesToExcel()
        Using s As New TpWinSession()
            s.Main.Show()
            Application.DoEvents()
            s.Main.OpenLinkTarget(New fenmeVex.talvilixLink("0#talvilix_RolesAndAccessLevelReport"))
            Dim report = s.Main.MdiChildren.OfType(Of WinForms.RolesAndAccessLevelReport)().Single()
            Dim flg = Ctl(Of C1.Win.C1FlexGrid.C1FlexGrid)(report, "flg")
            ' Column 3 holds the menu item's text and column 4 its roles; Single requires exactly
            ' one "Change password" row.
            Dim row = Enumerable.Range(0, flg.Rows.Count).Single(Function(r) CStr(flg(r, 3)) = "Change password")
            Assert.Equal("All Roles/Access Levels", CStr(flg(row, 4)))

            Dim file = IO.Path.Combine(IO.Path.GetTempPath(), "Roles_" & Guid.NewGuid().ToString("N") & ".xls")
            Using SaveDialogAnswer(file)
                Assert.Empty(New Dialogs().Run(Sub() report.ProcessToolbarClick("talvilix_ExportExcel", "")))
            End Using
            Using book As New ClosedXML.Excel.XLWorkbook(IO.File.OpenRead(file))
                ' Grid rows and columns count from 0 and sheet cells from 1, so grid cell (row, 4)
                ' is sheet cell (row + 1, 5), for example grid row 10 maps to sheet row 11.
                Assert.Equal("All Roles/Access Levels", book.Worksheet(1).Cell(row + 1, 5).GetString())
            End Using
            IO.File.Delete(file)
        End Using
    End Sub

    ''' <summary>Setup "Configuration", a row double-clicked: the company's configuration form refuses an empty name and saves the typed one.</summary>
    <Fact>
    Public Sub ConfigurationFormSavesTheCompanyName()
        Using s As New TpWinSession()
            ' Another company's configuration form is stored too; this company's list still opens.
            s.Execute("INSERT INTO csl_AppStructure (csl_Company, Section, Data) VALUES (NULL, 'ConfigurationForms', '<ConfigurationForm companies=""2""><ID>CFG_Other</ID><Type>1</Type><Title>Other company</Title><DataFormID>CFD_Company</DataFormID></ConfigurationForm>')")
            Assert.True(s.App.GetFullData())
            s.Main.Show()
            Application.DoEvents()
            Dim list = MainWindowTests.OpenFromNavigation(s.Main, "Setup", "Configuration")
            ' The list's grid holds a DataGridView child, and the double-click is raised on that
            ' child.
            Dim cells = list.grdData.Controls.OfType(Of DataGridView)().Single()
            ' FindIndex gives the CFG_Company row's position, which is used as the row index of
            ' the double-click.
            Dim row = list.grdData.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow)().ToList().FindIndex(Function(r) CStr(r.Cells("ID").Value) = "CFG_Company")
            ' OnCellDoubleClick is protected, so it is invoked by reflection with column 0 and
            ' that row, as a user's double-click would raise it.
            GetType(DataGridView).GetMethod("OnCellDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(cells, {New DataGridViewCellEventArgs(0, row)})
            Dim config = s.Main.MdiChildren.OfType(Of talvilixConfigForm)().Single()
            Dim name = CType(Ctl(Of talvilixUserControls.talvilixDataEntry)(config, "dtaConfig").DataFormInst.GetControl("Name").Control, Control)
            ' The Name field opens holding company 1's stored name.
            Assert.Equal(CStr(s.Scalar("SELECT Name FROM csl_Companies WHERE csl_Company = 1")), name.Text)

            name.Text = ""
            ' An empty name is refused with one message before the typed name is saved.
            Assert.Single(New Dialogs().Run(Sub() config.ProcessToolbarClick("talvilix_Save", "")))
            name.Text = "Acme Partners"
            Assert.Equal({"The settings have been saved. Please restart the program for them to take effect."}, New Dialogs().Run(Sub() config.ProcessToolbarClick("talvilix_Save", "")))
            Assert.Equal("Acme Partners", s.Scalar("SELECT Name FROM csl_Companies WHERE csl_Company = 1"))
        End Using
    End Sub

    ''' <summary>Help menu: "FAQ" opens its topic in the help browser; "About" shows the program's name and version.</summary>
    <Fact>
    Public Sub HelpPageAndAboutBoxOpenFromTheHelpMenu()
        Using s As New TpWinSession()
            s.Main.Show()
            Application.DoEvents()
            s.Main.OpenLinkTarget(New fenmeVex.talvilixLink("0#talvilix_Help_Faq"))
            Dim help = s.Main.MdiChildren.OfType(Of talvilixHelpForm)().Single()
            ' Mono's WebBrowser draws no page here, so the topic the browser was sent to is what is checked.
            Assert.Equal("Frequently_Asked_Questions", help.HelpTopicId)

            Dim shown As String = Nothing
            Dim log As New Dialogs()
            ' The about box runs modally, so its two labels are read and joined with a space
            ' inside the answer, and the box is closed so Run can return.
            log.Answer(Of talvilixAboutBox)(Sub(f)
                                                shown = Ctl(Of Control)(f, "lblProgramName").Text & " " & Ctl(Of Control)(f, "lblVersion").Text
                                                f.Close()
                                            End Sub)
            log.Run(Sub() s.Main.OpenLinkTarget(New fenmeVex.talvilixLink("0#talvilix_About")))
            ' The joined text must be the program name, then " Version " and the version number,
            ' so the version label starts with "Version".
            Assert.Equal(s.App.Name & " Version " & s.App.GetVersionNumber(), shown)
        End Using
    End Sub

    ''' <summary>A report view whose query fails shows the error box; its "test connection" link tries the service address and shows the answer.</summary>
    <Fact>
    Public Sub ErrorBoxTestsTheConnection()
        Using s As New TpWinSession()
            ' The query names a table that does not exist, so running the view ends in the error
            ' box.
            s.Execute("INSERT INTO csl_ReportViews (csl_Company, ID, Name, CommandText) VALUES (1, 2, 'Broken', 'SELECT * FROM NoSuchTable')")
            s.Main.Show()
            Application.DoEvents()
            Dim shown As String = Nothing
            Dim results As String = Nothing
            ' A WinForms timer ticks on the UI thread while the modal boxes pump messages, so it
            ' can read and close them as they appear.
            Dim watch As New Timer With {.Interval = 50}
            AddHandler watch.Tick, Sub()
                                       ' ToList copies the open forms first, because closing a
                                       ' form while enumerating would change the collection.
                                       For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                           If TypeOf f Is talvilixConnectionTest Then
                                               results = Ctl(Of Control)(f, "txtResults").Text
                                               f.Close()
                                           ElseIf TypeOf f Is talvilixErrorBox AndAlso shown Is Nothing Then
                                               shown = Ctl(Of Control)(f, "lblError").Text
                                               f.BeginInvoke(Sub() ClickLink(f, "hplTestConnection"))
                                           ElseIf TypeOf f Is talvilixErrorBox AndAlso results IsNot Nothing Then
                                               f.Close()
                                           End If
                                       Next
                                   End Sub
            watch.Start()
            Dim views = MainWindowTests.OpenFromNavigation(s.Main, "Reports", "Report views")
            views.grdData.ActiveRow = views.grdData.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow)().Single(Function(r) CStr(r.Cells("Name").Value) = "Broken")
            views.ProcessToolbarClick("talvilix_RunRepView", "")
            ' Disposing stops further ticks once the error run is over.
            watch.Dispose()
            Assert.Equal(s.App.TranslateText(fenmeVex.talvilixErrorMsg.GeneralSystem("")), shown)
            ' The results name the service address, then "answered 200" for the HTTP status.
            Assert.Matches("^http://127\.0\.0\.1:\d+/talvilixAppServices\.asmx: answered 200 ", results)
        End Using
    End Sub

    ''' <summary>Reports group "Server reports": the report's parameter screen hands the company and the typed status to the report server viewer, at the report server the program's Config.xml names.</summary>
    <Fact>
    Public Sub ServerReportGetsItsParametersFromTheParameterScreen()
        Using s As New TpWinSession()
            s.Main.Show()
            Application.DoEvents()
            Dim reports = MainWindowTests.OpenFromNavigation(s.Main, "Reports", "Server reports")
            reports.grdData.ActiveRow = reports.grdData.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow)().Single(Function(r) CStr(r.Cells("Name").Value) = "Clients by status")
            reports.ProcessToolbarClick("talvilix_RunRep", "")
            Dim params = s.Main.MdiChildren.OfType(Of talvilixReportParams)().Single()
            CType(Ctl(Of talvilixUserControls.talvilixDataEntry)(params, "dtaParams").DataFormInst.GetControl("Status").Control, Control).Text = "1"
            Assert.Empty(New Dialogs().Run(Sub() params.ProcessToolbarClick("talvilix_RunRep", "")))
            Dim viewer = s.Main.MdiChildren.OfType(Of talvilixReportViewer)().Single()
            ' The viewer's first child control shows as text the report server, the report path
            ' and the parameters it was given.
            Dim shown = Ctl(Of Microsoft.Reporting.WinForms.ReportViewer)(viewer, "rptViewer").Controls(0).Text
            Assert.Contains("Report server: http://127.0.0.1/ReportServer", shown)
            ' The report path is the program code followed by the report's name.
            Assert.Contains("Report: /" & s.App.ProgramCode & "/ClientsByStatus", shown)
            Assert.Contains("talvilix_Company = 1", shown)
            Assert.Contains("Status = 1", shown)
        End Using
    End Sub

    ''' <summary>Login window "Forgotten password": no user code is refused; for ADMIN a new password is mailed, and the server's credential check takes it in place of the old.</summary>
    <Fact>
    Public Sub ForgottenPasswordMailsANewPasswordThatLogsIn()
        Using s As New TpWinSession()
            Dim folder As String = "/tmp/TallyPro/Mail"
            Dim before As String() = If(IO.Directory.Exists(folder), IO.Directory.GetFiles(folder), {})
            Using login As New talvilixLogin()
                login.Show()
                Application.DoEvents()
                ' With company and user still empty, the link is refused with one message.
                Assert.Single(New Dialogs().Run(Sub() ClickLink(login, "hplForgottenPassword")))
                Ctl(Of Control)(login, "txtCompanyCode").Text = "DEMO"
                Ctl(Of Control)(login, "txtUserName").Text = "ADMIN"
                ' Reply answers Yes to the box that asks; the link shows two messages in all.
                Dim shown = New Dialogs().Reply(DialogResult.Yes).Run(Sub() ClickLink(login, "hplForgottenPassword"))
                Assert.Equal(2, shown.Count)
            End Using
            ' Except(before) leaves only mail written during this test, and of that mail the one
            ' addressed to the admin user is read.
            Dim mail As String = IO.File.ReadAllText(IO.Directory.GetFiles(folder).Except(before).Single(Function(f) IO.File.ReadAllText(f).Contains("To: admin@example.com")))
            ' \S+ takes the password up to the first whitespace after the phrase.
            Dim password = Text.RegularExpressions.Regex.Match(mail, "Your new password is: (\S+)").Groups(1).Value
            Assert.True(PasswordTests.LogsIn(password))
            ' The old password no longer logs in once the mailed one has replaced it.
            Assert.False(PasswordTests.LogsIn("admin"))
        End Using
    End Sub

    ''' <summary>The login's version check, called as the login calls it after the licence check: a newer version published beside the server shows the new-version message, whose Install downloads the installer; with the company's BPVC setting on, the check refuses access with its own message.</summary>
    <Fact>
    Public Sub ANewerVersionOnTheServerOffersItsInstaller()
        Using s As New TpWinSession()
            Dim updates = IO.Path.Combine(IO.Path.GetTempPath(), "Updates")
            IO.Directory.CreateDirectory(updates)
            Try
                ' The prompt names 99.0.0, the second of the three version lines, as the version
                ' on offer.
                IO.File.WriteAllLines(IO.Path.Combine(updates, "VersionInfo.txt"), {"0.0.0", "99.0.0", "0.0.0"})
                IO.File.WriteAllText(IO.Path.Combine(updates, "Update.msi"), "installer")
                Dim prompt As String = Nothing
                ' Both flags are set by TestVersionNumber and read back after each call.
                Dim updating, errors As Boolean
                Dim shown = New Dialogs().Answer(Of talvilixNewVersionMessage)(
                    Sub(f)
                        prompt = Ctl(Of Control)(f, "lblPrompt").Text
                        ' Install downloads the installer into UpdateTemporaryFileFolder, where
                        ' its content is checked below.
                        PasswordTests.Click(f, "btnInstall")
                        f.Close()
                    End Sub).Run(Sub() s.App.TestVersionNumber("DEMO", "", updating, errors))
                Assert.Contains("you can optionally download and install version 99.0.0", prompt)
                Assert.Equal("installer", IO.File.ReadAllText(IO.Path.Combine(s.App.UpdateTemporaryFileFolder, "Update.msi")))
                ' Nothing on this machine opens an .msi: the installer is downloaded but cannot be started.
                Assert.Equal({"Error loading file updater application."}, shown)
                Assert.False(updating)

                ' With BPVC on, the same newer version is required and access is refused.
                s.Execute("INSERT INTO csl_Config (csl_Company, Code, Data) VALUES (1, 'BPVC', 'True')")
                ' Cleared so that the assertion after the call shows this call set it.
                errors = False
                shown = New Dialogs().Run(Sub() s.App.TestVersionNumber("DEMO", "", updating, errors))
                Assert.StartsWith("A newer version of the program is available and must be installed", shown.Single())
                Assert.True(errors)
            Finally
                ' Runs even when an assertion fails, and removes the folder with its files.
                IO.Directory.Delete(updates, True)
            End Try
        End Using
    End Sub

    ''' <summary>Change password (main menu) and the e-mail editor's recipient dialog each refuse their one empty required field with its own message.</summary>
    <Fact>
    Public Sub ChangePasswordAndRecipientNameTheirEmptyField()
        Using s As New TpWinSession()
            s.Main.Show()
            Application.DoEvents()
            Dim shown = New Dialogs().Answer(Of talvilixChangePassword)(
                Sub(f)
                    ' Only the current password is given, so accepting is refused with the
                    ' new-password message; Close ends the modal form so Run returns.
                    PasswordTests.Type(f, "txtCurrent", "admin")
                    PasswordTests.Click(f, "btnAccept")
                    f.Close()
                End Sub).Run(Sub() s.Main.OpenLinkTarget(New fenmeVex.talvilixLink("0#talvilix_ChangePassword")))
            Assert.Equal({"New password must be entered."}, shown)

            s.Main.OpenLinkTarget(New fenmeVex.talvilixLink("0#talvilix_SendEmail"))
            Dim editor = s.Main.MdiChildren.OfType(Of talvilixEmailEditor)().Single()
            shown = New Dialogs().Answer(Of talvilixEmailRecipient)(
                Sub(f)
                    ' Only a display name is given and no address, so accepting is refused.
                    Ctl(Of Control)(f, "txtDisplayName").Text = "Jane Smith"
                    Ctl(Of Button)(f, "btnAccept").PerformClick()
                    f.Close()
                End Sub).Run(Sub() Ctl(Of Button)(editor, "btnTo").PerformClick())
            Assert.Equal({"Address must be entered."}, shown)
        End Using
    End Sub

    ''' <summary>Types the file name into the next save dialog and presses Save, as the user does.</summary>
    Friend Shared Function SaveDialogAnswer(file As String) As Timer
        ' Polls every 100 ms for the save dialog, found by its form type name DialogForm; the
        ' caller starts the call that opens it afterwards and disposes the timer.
        Dim watch As New Timer With {.Interval = 100}
        AddHandler watch.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form)().Where(Function(d) d.GetType().Name = "DialogForm").ToList()
                                       ' Stopped before anything else, so a tick while the dialog
                                       ' is being filled does not handle it a second time.
                                       watch.Stop()
                                       ' The file-name box is the one plain ComboBox with empty
                                       ' text; derived combo types are excluded by the exact type
                                       ' check.
                                       BriteZoScreenTests.AllControls(f).OfType(Of ComboBox)().Single(Function(c) c.Text = "" AndAlso c.GetType() Is GetType(ComboBox)).Text = file
                                       BriteZoScreenTests.AllControls(f).OfType(Of Button)().Single(Function(b) b.Text = "Save").PerformClick()
                                   Next
                               End Sub
        watch.Start()
        Return watch
    End Function

    ''' <summary>
    ''' Lists the Code cell of each row in the grid's display order, so order matters in the
    ''' comparisons.
    ''' </summary>
    Private Shared Function Codes(grid As Infragistics.Win.UltraWinGrid.UltraGrid) As String()
        Return grid.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow)().Select(Function(r) CStr(r.Cells("Code").Value)).ToArray()
    End Function

    Private Shared Sub ClickLink(f As Control, Optional name As String = "hplExport")
        ' OnLinkClicked is protected, so it is invoked by reflection with no particular link,
        ' which raises the link's click handler; the default name is the export form's link.
        GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f.Controls.Find(name, True)(0), {New LinkLabelLinkClickedEventArgs(Nothing)})
    End Sub

    ''' <summary>The control of the name, or with no name the first control of the type, anywhere on the form.</summary>
    Private Shared Function Ctl(Of T As Control)(f As Control, name As String) As T
        ' With an empty name the first control of type T is taken, parent before children, as
        ' AllControls yields them.
        If name = "" Then Return BriteZoScreenTests.AllControls(f).OfType(Of T)().First()
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function
End Class
