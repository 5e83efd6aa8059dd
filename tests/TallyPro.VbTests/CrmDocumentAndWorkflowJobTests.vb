Imports briteZo
Imports briteZo.talvilixUserControls
Imports Xunit

''' <summary>
''' CRM, documents, e-mail and workflow jobs, behind the licence check, from
''' where the main window offers them.
''' </summary>
Public Class CrmDocumentAndWorkflowJobTests
    <Fact>
    Public Sub EditingAStoredDocumentCopiesItUnderTheNewTitleAndSavesTheCopy()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status) VALUES (1, 'ACME', 'Acme Ltd', 0)")
            AddLetter("ACME", "Engagement letter", "Original text")
            s.Main.Show()
            Application.DoEvents()

            ' The client's Documents tab, toolbar "EditDocument": the copy dialog asks for a title and author.
            Dim docs As talvilixDataGrid = DocumentsTab(s)
            ' Rows.Single fails the test unless the client has exactly one stored document, so the
            ' letter from AddLetter is the row that EditDocument acts on.
            docs.grdData.ActiveRow = docs.grdData.Rows.Single()
            ' These locals are filled inside the dialog callbacks and checked only after Run
            ' returns.
            Dim proposed As String = Nothing, opened As String = Nothing, copyForm As Form = Nothing
            Dim log As New Dialogs()
            log.Answer(Of TallyProWin.WinForms.CopyDocument)(
                Sub(f)
                    copyForm = f
                    ' The title is read before anything is typed; the dialog proposes the original
                    ' title with " - Copy" appended, so "Engagement letter" becomes "Engagement
                    ' letter - Copy".
                    proposed = Ctl(Of Control)(f, "txtTitle").Text
                    Ctl(Of Control)(f, "txtAuthor").Text = ""
                    ' The first accept has an empty author, and log.Messages must then hold
                    ' exactly the author message, so the dialog has to stay open for the values
                    ' set next.
                    Ctl(Of Button)(f, "btnAccept").PerformClick()
                    Ctl(Of Control)(f, "txtTitle").Text = "Engagement letter 2025"
                    Ctl(Of Control)(f, "txtAuthor").Text = "JS"
                    ' The second accept is posted with BeginInvoke rather than clicked directly,
                    ' so it runs from the form's message loop after this callback and the first
                    ' refusal have finished.
                    f.BeginInvoke(Sub() Ctl(Of Button)(f, "btnAccept").PerformClick())
                End Sub)
            log.Answer(Of TallyProWin.WinForms.DocumentEditor)(
                Sub(f)
                    ' The editor has loaded the copy, and its text is recorded to show that the
                    ' copy starts from the original's text before it is overwritten.
                    Dim editor = Ctl(Of TXTextControl.TextControl)(f, "textControl1")
                    opened = editor.Text
                    editor.Text = "Copied and changed"
                    ' Save and close writes the changed text to the new document row, while the
                    ' original row must keep "Original text".
                    MenuItem(f, "mnuFile", "mnuFile_SaveClose").PerformClick()
                End Sub)
            ' Both answers are registered before Run, because the copy dialog and then the editor
            ' open while ProcessToolbarClick is still running.
            log.Run(Sub() docs.ProcessToolbarClick("EditDocument", ""))
            ' EditDocument leaves the copy dialog undisposed; disposed here, as Mono's finalizer of it fails at unload.
            copyForm.Dispose()
            Assert.Equal({"You must enter an author for the new document"}, log.Messages)
            Assert.Equal("Engagement letter - Copy", proposed)
            Assert.Equal("Original text", opened)
            ' The query matches both title and client code, so it shows that the copy was stored
            ' on the same client with the author given in the second attempt.
            Assert.Equal("JS", s.Scalar("SELECT Author FROM Documents WHERE Title = 'Engagement letter 2025' AND ObjectCode = 'ACME'"))
            ' Each StoredText call loads one row's saved bytes, so this pair of checks shows that
            ' the edit went to the copy only.
            Assert.Equal("Copied and changed", StoredText(CInt(s.Scalar("SELECT ID FROM Documents WHERE Title = 'Engagement letter 2025'"))))
            Assert.Equal("Original text", StoredText(CInt(s.Scalar("SELECT ID FROM Documents WHERE Title = 'Engagement letter'"))))
        End Using
    End Sub

    ''' <summary>A letter with a header and no footer, edited: in its header, the toolbar's switch to the footer does nothing, and the copy is saved.</summary>
    <Fact>
    Public Sub SwitchingFromTheHeaderOfALetterWithoutAFooterKeepsTheEditorWorking()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status) VALUES (1, 'ACME', 'Acme Ltd', 0)")
            Dim letter As New TXTextControl.TextControl With {.Text = "Dear client"}
            ' A header but no footer is added before saving, so the stored letter has exactly the
            ' layout that the editor's footer switch must handle.
            letter.HeadersAndFooters.Add(TXTextControl.HeaderFooterType.Header)
            Dim content() As Byte = Nothing
            ' Save fills the byte array in TX Text Control's internal format, the same format the
            ' Document record declares in DocumentType.
            letter.Save(content, TXTextControl.BinaryStreamType.InternalFormat)
            ' An empty id is treated as a failed store.
            Assert.NotEqual("", New TallyProCommon.Document With {.AppObject = "S", .ObjectCode = "ACME", .Title = "Letter", .FileName = "letter.txt",
                .DocDate = Date.Today, .Author = "ADMIN", .DocumentType = TXTextControl.StreamType.InternalFormat}.AddDocumentGetDocId(content))
            s.Main.Show()
            Application.DoEvents()

            Dim docs As talvilixDataGrid = DocumentsTab(s)
            docs.grdData.ActiveRow = docs.grdData.Rows.Single()
            Dim copyForm As Form = Nothing, thrown As Exception = Nothing
            Dim log As New Dialogs()
            log.Answer(Of TallyProWin.WinForms.CopyDocument)(
                Sub(f)
                    copyForm = f
                    ' Only the author is filled and the proposed title is kept, which is why the
                    ' copy is later looked up as "Letter - Copy".
                    Ctl(Of Control)(f, "txtAuthor").Text = "ADMIN"
                    Ctl(Of Button)(f, "btnAccept").PerformClick()
                End Sub)
            log.Answer(Of TallyProWin.WinForms.DocumentEditor)(
                Sub(f)
                    ' The View menu's headers-and-footers item is clicked first, so the toolbar
                    ' button below is pressed while header editing is active.
                    MenuItem(f, "mnuView", "mnuView_HeadersAndFooters").PerformClick()
                    ' An exception from the toolbar click is stored instead of thrown, so save and
                    ' close still run and Assert.Null reports the exception after the dialogs end.
                    Try
                        Ctl(Of ToolStrip)(f, "toolStrip1").Items("toolStripButton13").PerformClick()
                    Catch ex As Exception
                        thrown = ex
                    End Try
                    MenuItem(f, "mnuFile", "mnuFile_SaveClose").PerformClick()
                End Sub)
            log.Run(Sub() docs.ProcessToolbarClick("EditDocument", ""))
            copyForm.Dispose()
            Assert.Null(thrown)
            Assert.Empty(log.Messages)
            ' The copy's stored text must still be the body text, so saving went ahead after the
            ' footer switch.
            Assert.Equal("Dear client", StoredText(CInt(s.Scalar("SELECT ID FROM Documents WHERE Title = 'Letter - Copy'"))))
        End Using
    End Sub

    <Fact>
    Public Sub StandardLetterIsMergedSavedWithItsActionAndMailedAsPdfFromTheViewer()
        Using s As New TpWinSession()
            ' The client row carries an Email value because the e-mail step at the end of this
            ' test takes its recipient from it.
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Email, Status) VALUES (1, 'ACME', 'Acme Ltd', 'info@acme.example', 0)")
            ' The template has type 1, app object S and a field on the client's Title, so merging
            ' against the client gives "Dear " followed by the client's title.
            AddTemplate(1, "Year end letter", 1, "S", "Clients|Clients|Title|Title|False")
            s.Main.Show()
            Application.DoEvents()

            ' Clients grid, toolbar "StandardLetter": the only letter is preselected and accepted.
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Clients and jobs", "Clients")
            Dim log As New Dialogs()
            ' The selection dialog is accepted as soon as it opens, which relies on the only
            ' template being preselected.
            log.Answer(Of TallyProWin.WinForms.SelectDocument)(Sub(f) Ctl(Of Button)(f, "btnAccept").PerformClick())
            log.Run(Sub() grid.ProcessToolbarClick("StandardLetter", ""))
            ' The merged letter opens as the main window's active MDI child, and the later toolbar
            ' clicks go to this same viewer.
            Dim viewer = CType(s.Main.ActiveMdiChild, TallyProWin.WinForms.DocumentViewer)
            Assert.Equal("Dear Acme Ltd", Ctl(Of TXTextControl.TextControl)(viewer, "txcDoc").Text)
            ' One letter: no paging buttons, but "PrintSave".
            Assert.Equal({False, False, True}, {ToolShown(s, "DocPreview", "DocPrevDoc"), ToolShown(s, "DocPreview", "DocNextDoc"), ToolShown(s, "DocPreview", "DocSavePrint")})

            ' Toolbar "PrintSave": saved onto the client with an action, not printed.
            log.Answer(Of TallyProWin.WinForms.StandardLetterSaveOptions)(
                Sub(f)
                    ' Unticking print leaves only the save, so no print job starts during the
                    ' test.
                    Ctl(Of CheckBox)(f, "chkPrint").Checked = False
                    Ctl(Of Button)(f, "btnAccept").PerformClick()
                End Sub)
            log.Run(Sub() viewer.ProcessToolbarClick("PrintSave", ""))
            Assert.Empty(log.Messages)
            ' The saved document's title is the template name prefixed with "Standard Document: ",
            ' stored under app object S and the client's code.
            Dim id As Integer = CInt(s.Scalar("SELECT ID FROM Documents WHERE Code = 'S' AND ObjectCode = 'ACME' AND Title = 'Standard Document: Year end letter'"))
            Assert.Equal("Dear Acme Ltd", StoredText(id))
            ' Exactly one action row naming the template is expected for the single save.
            Assert.Equal(1L, CLng(s.Scalar("SELECT COUNT(*) FROM Actions WHERE ObjectCode = 'ACME' AND Description = 'New Standard Document Saved: Year end letter'")))

            ' Toolbar "EmailPDF": saved as a PDF where the save dialog points, attached to an e-mail to the client.
            Dim pdf As String = IO.Path.Combine(IO.Path.GetTempPath(), "TallyProLetter_" & Guid.NewGuid().ToString("N") & ".pdf")
            ' The save dialog is modal and blocks inside Run, so a 50 ms Timer answers it; the
            ' Timer's Tick still fires on the UI thread from the dialog's message loop.
            Dim saveAs As New Timer With {.Interval = 50}
            AddHandler saveAs.Tick, Sub() AnswerSaveDialog(saveAs, pdf)
            saveAs.Start()
            log.Run(Sub() viewer.ProcessToolbarClick("EmailPDF", ""))
            saveAs.Dispose()
            Dim mail = CType(s.Main.ActiveMdiChild, TallyProWin.WinForms.EmailEditor)
            ' A PDF file begins with the "%PDF" marker, so this shows the export wrote a PDF
            ' rather than the internal format.
            Assert.StartsWith("%PDF", IO.File.ReadAllText(pdf))
            ' The file is deleted before the remaining assertions, because those compare only the
            ' path string held in the attachment list.
            IO.File.Delete(pdf)
            Assert.Equal({pdf}, mail.Attachments.Cast(Of String)())
            Assert.Equal({"info@acme.example"}, mail.ToRecipients.Cast(Of String)())
            Assert.Equal("Year end letter", mail.Subject)
        End Using
    End Sub

    <Fact>
    Public Sub StandardEmailIsSentIntoThePickupFolderAndSavedAsADocument()
        Using s As New TpWinSession()
            ' The pickup folder of the server stand-in's App.config: the editor sends through the server.
            Dim folder As String = "/tmp/TallyPro/Mail"
            ' Files already in the pickup folder are recorded so that the later lookup considers
            ' only mail sent by this test; a missing folder counts as empty.
            Dim before As String() = If(IO.Directory.Exists(folder), IO.Directory.GetFiles(folder), {})
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status) VALUES (1, 'ACME', 'Acme Ltd', 0)")
            ' Contact number 7 belongs to the client through SalesCode, and its documents and
            ' actions are later found by ObjectCode '7', the number as text.
            s.Execute("INSERT INTO ClientContacts (csl_Company, Number, Name, FirstName, SalesCode, Email) VALUES (1, 7, 'Jane Smith', 'Jane', 'ACME', 'jane@acme.example')")
            ' The template has type 2, app object O and a FirstName field, so the merged mail
            ' reads "Dear " followed by the contact's first name.
            AddTemplate(1, "Reminder", 2, "O", "Contacts|Contacts|FirstName|FirstName|False")
            s.Main.Show()
            Application.DoEvents()

            ' All contacts grid, toolbar "StandardEmail": TallyPro's e-mail editor with the merged text.
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Clients and jobs", "All contacts")
            Dim log As New Dialogs()
            log.Answer(Of TallyProWin.WinForms.SelectDocument)(Sub(f) Ctl(Of Button)(f, "btnAccept").PerformClick())
            log.Run(Sub() grid.ProcessToolbarClick("StandardEmail", ""))
            Dim editor = CType(s.Main.ActiveMdiChild, TallyProWin.WinForms.EmailEditor)
            ' With one recipient, only the send-and-save tool is visible, and both plain send and
            ' next are hidden.
            Assert.Equal({False, True, False}, {ToolShown(s, "EmailEditor", "EmailSend"), ToolShown(s, "EmailEditor", "EmailSendSave"), ToolShown(s, "EmailEditor", "EmailNext")})

            ' Toolbar "EmailSendPrint": sent, saved and stored as an action.
            log.Answer(Of TallyProWin.WinForms.StandardEmailSaveOptions)(Sub(f) Ctl(Of Button)(f, "btnAccept").PerformClick())
            log.Run(Sub() editor.ProcessToolbarClick("EmailSendPrint", ""))
            Assert.Equal({"Email(s) Sent and Saved."}, log.Messages)
            ' Single with the recipient filter fails unless exactly one new mail file is addressed
            ' to the contact.
            Dim mail As String = IO.Directory.GetFiles(folder).Except(before).Select(AddressOf IO.File.ReadAllText).Single(Function(m) m.Contains("To: jane@acme.example"))
            Assert.Contains("Dear Jane", mail)
            ' The sent mail is kept as a document titled "Email: " plus the template name, stored
            ' under app object O.
            Assert.Equal(1L, CLng(s.Scalar("SELECT COUNT(*) FROM Documents WHERE Code = 'O' AND ObjectCode = '7' AND Title = 'Email: Reminder'")))
            Assert.Equal(1L, CLng(s.Scalar("SELECT COUNT(*) FROM Actions WHERE ObjectCode = '7' AND Description = 'New Standard Email Sent and Saved: Reminder'")))

            ' The contact merge fields Initials and Mobile come with the contact's merge data.
            s.Execute("UPDATE ClientContacts SET Initials = 'JS', Mobile = '07700 900123' WHERE Number = 7")
            ' The contact fields are changed after sending and then read through
            ' GetMergeData(False); the first row of its first table must carry both columns.
            Dim merged As DataRow = New TallyProCommon.Contact With {.Number = "7"}.GetMergeData(False).Tables(0).Rows(0)
            Assert.Equal({"JS", "07700 900123"}, {CStr(merged("Initials")), CStr(merged("Mobile"))})
        End Using
    End Sub

    <Fact>
    Public Sub JobAddedToFavouritesIsListedInMyJobsAndRemovedAgain()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status) VALUES (1, 'ACME', 'Acme Ltd', 0)")
            s.Execute("INSERT INTO CostLedger (csl_Company, Code, Title, SalesCode, Status) VALUES (1, 'ACME01', 'Year end', 'ACME', 0)")
            s.Main.Show()
            Application.DoEvents()

            ' Jobs grid, toolbar "AddMyJobs"; then My jobs lists it, and its toolbar "Remove" takes it off.
            Dim log As New Dialogs()
            Dim jobs As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Clients and jobs", "Jobs")
            ' Only one job exists, so Rows.Single makes it the active row that the toolbar acts
            ' on.
            jobs.grdData.ActiveRow = jobs.grdData.Rows.Single()
            log.Run(Sub() jobs.ProcessToolbarClick("AddMyJobs", ""))
            ' The favourite is stored for employee 1, with the job code as MainCode.
            Assert.Equal(1L, CLng(s.Scalar("SELECT COUNT(*) FROM Favourites WHERE Employee = 1 AND MainCode = 'ACME01'")))
            Dim mine As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Clients and jobs", "My jobs")
            ' My jobs displays the job by its title.
            Assert.Equal({"Year end"}, mine.GetAllDisplay())
            mine.grdData.ActiveRow = mine.grdData.Rows.Single()
            log.Run(Sub() mine.ProcessToolbarClick("Remove", ""))
            Assert.Empty(log.Messages)
            ' The table is empty afterwards, and the already open grid drops to zero rows without
            ' being reopened.
            Assert.Equal(0L, CLng(s.Scalar("SELECT COUNT(*) FROM Favourites")))
            Assert.Equal(0, mine.RowCount)
        End Using
    End Sub

    <Fact>
    Public Sub ChangeLogPanelShowsThisMonthUnlessShowAllIsTicked()
        Using s As New TpWinSession()
            ' Today's entry uses a date-only timestamp in the yyyy-MM-dd form these inserts use.
            s.Execute("INSERT INTO csl_ChangeLog (csl_Company, ID, ChangeTimestamp, ChangeType, UserID, AppObject, AppObjectCode, Description) VALUES (1, 1, '" & Date.Today.ToString("yyyy-MM-dd") & "', 1, 1, 'S', 'ACME', 'Acme Ltd')")
            ' An entry from a past year falls outside this month's range, so only Show all lists
            ' it.
            s.Execute("INSERT INTO csl_ChangeLog (csl_Company, ID, ChangeTimestamp, ChangeType, UserID, AppObject, AppObjectCode, Description) VALUES (1, 2, '2020-01-15', 1, 1, 'S', 'OLD', 'Old Ltd')")
            ' A change made in the afternoon of the month's last day is still this month's.
            s.Execute("INSERT INTO csl_ChangeLog (csl_Company, ID, ChangeTimestamp, ChangeType, UserID, AppObject, AppObjectCode, Description) VALUES (1, 3, '" & New Date(Date.Today.Year, Date.Today.Month, Date.DaysInMonth(Date.Today.Year, Date.Today.Month), 17, 30, 0).ToString("yyyy-MM-dd HH:mm:ss") & "', 1, 1, 'S', 'LATE', 'Late Ltd')")
            s.Main.Show()
            Application.DoEvents()

            ' Documents and actions, Change log: the panel's range is this month; "Show all" and Go list all three.
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Documents and actions", "Change log")
            ' The default range is this month, which includes today's entry and the 17:30 entry on
            ' the last day but excludes the old one; a range ending at the start of the last day
            ' would miss the late entry.
            Assert.Equal({"Acme Ltd", "Late Ltd"}, grid.GetAllDisplay())
            Ctl(Of talvilixCheckBox)(grid.CustomGridPanel, "chkShowAll").Checked = True
            ' The Go button is a picture box: clicked as a mouse click raises Click.
            GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Ctl(Of PictureBox)(grid.CustomGridPanel, "btnGo"), {EventArgs.Empty})
            ' After Go, all three rows appear, because the ticked box lifts the date limit.
            Assert.Equal(3, grid.RowCount)
        End Using
    End Sub

    <Fact>
    Public Sub MergingTwoJobsMovesTheTimeToTheJobKept()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status) VALUES (1, 'ACME', 'Acme Ltd', 0)")
            s.Execute("INSERT INTO CostLedger (csl_Company, Code, Title, SalesCode, Status) VALUES (1, 'ACME01', 'Year end', 'ACME', 0)")
            s.Execute("INSERT INTO CostLedger (csl_Company, Code, Title, SalesCode, Status) VALUES (1, 'ACME02', 'Year end again', 'ACME', 0)")
            ' One cost-ledger transaction of 120 is booked on the job that the merge will remove.
            s.Execute("INSERT INTO TransactionsLive (csl_Company, tID, tLedger, tMainCode, tValue1) VALUES (1, 1, 'C', 'ACME02', 120)")
            s.Main.Show()
            Application.DoEvents()

            ' "Merge data", jobs: ACME02 merged into ACME01, confirmed.
            MainWindowTests.OpenLink(s.Main, "Clients and jobs", "Merge data")
            Dim f = CType(s.Main.ActiveMdiChild, TallyProWin.WinForms.MergeData)
            ' Jobs mode is chosen before the merge helper runs; the helper returns the messages
            ' shown, first the confirmation and then the success notice.
            Ctl(Of RadioButton)(f, "rbnJobs").Checked = True
            Assert.Equal({"Merge job [ACME02 - Year end again] into [ACME01 - Year end]? [ACME02 - Year end again] will be removed.", "The change has been made."}, CrmClientJobTests.Merge(f, "ACME02", "ACME01"))
            ' The transaction now points at the kept job, and the merged job's row is gone.
            Assert.Equal("ACME01", s.Scalar("SELECT tMainCode FROM TransactionsLive WHERE tID = 1"))
            Assert.Equal(0L, CLng(s.Scalar("SELECT COUNT(*) FROM CostLedger WHERE Code = 'ACME02'")))
        End Using
    End Sub

    <Fact>
    Public Sub WorkflowPhaseKeepsTheEmailAndFieldActionChosenInItsDialogs()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO Workflows (csl_Company, Code, Name, AppObject, WorkflowType) VALUES (1, 'APPROVE', 'Approval', 'S', 3)")
            s.Main.Show()
            Application.DoEvents()

            ' Workflows grid, toolbar "WorkflowDesigner": one phase whose e-mail and action cells open their dialogs.
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Documents and actions", "Workflows")
            Dim log As Dialogs = WorkflowJobTests.AddingRows(grid, 1)
            ' The answers are registered before Run, because the designer opens from the toolbar
            ' and its clicks on columns 8 and 10 open these two dialogs while Run is still active.
            log.Answer(Of TallyProWin.WinForms.WorkflowEmails)(
                Sub(f)
                    ' Index 0 in both option sets produces the "0" and "Default User" parts of the
                    ' =EMAIL(...) value asserted below.
                    Ctl(Of Infragistics.Win.UltraWinEditors.UltraOptionSet)(f, "opsOptions").CheckedIndex = 0
                    Ctl(Of Infragistics.Win.UltraWinEditors.UltraOptionSet)(f, "opsUser").CheckedIndex = 0
                    Ctl(Of Control)(f, "txtMessage").Text = "Please review"
                    ' Add is pressed before Accept, and the stored value ends with the message
                    ' text typed here.
                    Ctl(Of Button)(f, "btnAdd").PerformClick()
                    Ctl(Of Button)(f, "btnAccept").PerformClick()
                End Sub)
            log.Answer(Of TallyProWin.WinForms.WorkflowActions)(
                Sub(f)
                    Ctl(Of Infragistics.Win.UltraWinEditors.UltraOptionSet)(f, "opsOptions").CheckedIndex = 0
                    Ctl(Of Control)(f, "txtTableName").Text = "CostLedger"
                    Ctl(Of Control)(f, "txtFieldName").Text = "Text1"
                    ' Field type index 0 is stored as T in the =UPDATE FIELD(table|field|T|value)
                    ' value.
                    Ctl(Of Infragistics.Win.UltraWinEditors.UltraOptionSet)(f, "opsFieldType").CheckedIndex = 0
                    Ctl(Of Control)(f, "txtValue").Text = "Reviewed"
                    Ctl(Of Button)(f, "btnAdd").PerformClick()
                    Ctl(Of Button)(f, "btnAccept").PerformClick()
                End Sub)
            log.Answer(Of TallyProWin.WinForms.WorkflowDesigner)(
                Sub(f)
                    Dim g = Ctl(Of C1.Win.C1FlexGrid.C1FlexGrid)(f, "flgWorkflow")
                    Ctl(Of Button)(f, "btnAddRows").PerformClick()
                    ' Row 1 is the phase that btnAddRows added; it gets text, a period code and an
                    ' integer in columns 1 to 3, and a Byte in column 5.
                    g.Item(1, 1) = "Review" : g.Item(1, 2) = "D" : g.Item(1, 3) = 5 : g.Item(1, 5) = CByte(2)
                    ' The click on column 8 leads to the value in EmailOnAccept, and the click on
                    ' column 10 leads to the value in ActionOnAccept.
                    ClickCell(g, 1, 8)
                    ClickCell(g, 1, 10)
                    Ctl(Of Button)(f, "btnAccept").PerformClick()
                End Sub)
            log.Run(Sub() grid.ProcessToolbarClick("WorkflowDesigner", ""))
            ' Only the save question is shown, and the phase row is written with both encoded
            ' values.
            Assert.Equal({"Save Workflow Phases?"}, log.Messages)
            Assert.Equal("=EMAIL(0|Default User|Please review)", s.Scalar("SELECT EmailOnAccept FROM WorkflowPhases WHERE WorkflowCode = 'APPROVE'"))
            Assert.Equal("=UPDATE FIELD(CostLedger|Text1|T|Reviewed)", s.Scalar("SELECT ActionOnAccept FROM WorkflowPhases WHERE WorkflowCode = 'APPROVE'"))
        End Using
    End Sub

    ''' <summary>Clicks a cell of the flex grid as the mouse does (its cell button for "..." columns).</summary>
    Private Shared Sub ClickCell(g As C1.Win.C1FlexGrid.C1FlexGrid, row As Integer, col As Integer)
        ' The flex grid hosts a DataGridView, and the first one found among its controls receives
        ' the click.
        Dim view As DataGridView = BriteZoScreenTests.AllControls(g).OfType(Of DataGridView)().First()
        ' Flex grid indices count fixed rows and columns but the inner view's indices do not, so
        ' the fixed counts are subtracted; with one fixed row and one fixed column, cell (1, 8)
        ' becomes column 7, row 0, and the event arguments take the column first.
        GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(view, {New DataGridViewCellEventArgs(col - g.Cols.Fixed, row - g.Rows.Fixed)})
    End Sub

    <Fact>
    Public Sub WorkflowAddedToAClientGetsItsPhaseDatesAndAStepIsConfirmedFromTheOverdueList()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status) VALUES (1, 'ACME', 'Acme Ltd', 0)")
            s.Execute("INSERT INTO Workflows (csl_Company, Code, Name, AppObject, WorkflowType) VALUES (1, 'APPROVE', 'Approval', 'S', 1)")
            ' The first phase runs 5 days (D) and the second runs 2 weeks (W), both for default
            ' user 1.
            s.Execute("INSERT INTO WorkflowPhases (csl_Company, PhaseKey, Phase, AppObject, WorkflowCode, Description, PeriodType, PeriodLength, DefaultUser, ActionType) VALUES (1, 1, 1, 'S', 'APPROVE', 'Prepare', 'D', 5, 1, '1')")
            s.Execute("INSERT INTO WorkflowPhases (csl_Company, PhaseKey, Phase, AppObject, WorkflowCode, Description, PeriodType, PeriodLength, DefaultUser, ActionType) VALUES (1, 2, 2, 'S', 'APPROVE', 'Review', 'W', 2, 1, '2')")
            s.Main.Show()
            Application.DoEvents()

            ' Clients grid, toolbar "AddWorkflow": the workflow from 1 March 2024, confirmed.
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Clients and jobs", "Clients")
            Dim log As New Dialogs()
            ' Yes answers the confirmation question asserted below.
            log.Reply(DialogResult.Yes)
            log.Answer(Of TallyProWin.WinForms.AddWorkflow)(
                Sub(f)
                    Ctl(Of talvilixDropDownList)(f, "ddlWorkflow").SelectedIndex = 0
                    Ctl(Of talvilixDatePicker)(f, "dtpStartDate").Value = New Date(2024, 3, 1)
                    Ctl(Of Button)(f, "btnAccept").PerformClick()
                End Sub)
            log.Run(Sub() grid.ProcessToolbarClick("AddWorkflow", ""))
            Assert.Equal({"Continue with creation of new Workflow?", "Workflow created!"}, log.Messages)
            ' Phase 1 is due 5 days after the chosen start date.
            Assert.Equal(New Date(2024, 3, 6), CDate(s.Scalar("SELECT DateDue FROM WorkflowActuals WHERE ObjectKey = 'ACME' AND Phase = 1")))
            ' Phase 2 is due 2 weeks after phase 1's due date, so 5 + 14 = 19 days after the
            ' start; each phase counts on from the previous one rather than from the start.
            Assert.Equal(New Date(2024, 3, 20), CDate(s.Scalar("SELECT DateDue FROM WorkflowActuals WHERE ObjectKey = 'ACME' AND Phase = 2")))

            ' Overdue workflow steps, toolbar "UpdateWorkflow" on the first step: confirmed with a comment, it leaves the list.
            Dim overdue As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Documents and actions", "Overdue workflow steps")
            ' The row is chosen by description because both phases are listed as overdue at this
            ' point.
            overdue.grdData.ActiveRow = overdue.grdData.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow)().Single(Function(r) CStr(r.Cells("Description").Value) = "Prepare")
            ' A fresh Dialogs log is used so that update.Messages holds only this step's messages.
            Dim update As New Dialogs()
            update.Answer(Of TallyProWin.WinForms.UpdateWorkflow)(
                Sub(f)
                    Ctl(Of Control)(f, "txtComments").Text = "Accounts prepared"
                    Ctl(Of Button)(f, "btnAccept").PerformClick()
                End Sub)
            update.Run(Sub() overdue.ProcessToolbarClick("UpdateWorkflow", ""))
            Assert.Empty(update.Messages)
            ' The confirmed phase gets Action "1" and the comment, then drops out of the list,
            ' leaving only the second phase.
            Assert.Equal("1", CStr(s.Scalar("SELECT Action FROM WorkflowActuals WHERE Phase = 1")))
            Assert.Equal("Accounts prepared", s.Scalar("SELECT Comments FROM WorkflowActuals WHERE Phase = 1"))
            Assert.Equal({"Review"}, overdue.GetAllDisplay())
        End Using
    End Sub

    <Fact>
    Public Sub TemplateDesignedWithAClientMergeFieldIsSaved()
        Using s As New TpWinSession()
            ' The template starts with a Code field, and the designer's retyping replaces all of
            ' its content, so only the Title field inserted later remains.
            AddTemplate(1, "Welcome letter", 1, "S", "Clients|Clients|Code|Code|False")
            s.Main.Show()
            Application.DoEvents()

            ' Documents and actions, Standard documents, toolbar "EditDoc": the letter retyped, the client's title from the Merge Fields menu.
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Documents and actions", "Standard documents")
            grid.grdData.ActiveRow = grid.grdData.Rows.Single()
            Dim log As New Dialogs()
            log.Answer(Of TallyProWin.WinForms.DocumentDesigner)(
                Sub(f)
                    Dim editor = Ctl(Of TXTextControl.TextControl)(f, "textControl1")
                    ' Setting Text drops the earlier content, and the caret is placed after the
                    ' five characters of "Dear " so the field lands at the end.
                    editor.Text = "Dear "
                    editor.Selection.Start = 5
                    ' The menus are found by display text (Merge Fields, then Clients, then
                    ' Title), and Single fails if any of these texts is missing or duplicated.
                    Dim clients = CType(f.MainMenuStrip.Items("mnuMergeFields"), ToolStripMenuItem).DropDownItems.OfType(Of ToolStripMenuItem)().Single(Function(m) m.Text = "Clients")
                    clients.DropDownItems.OfType(Of ToolStripMenuItem)().Single(Function(m) m.Text = "Title").PerformClick()
                    MenuItem(f, "mnuFile", "mnuFile_SaveClose").PerformClick()
                End Sub)
            log.Run(Sub() grid.ProcessToolbarClick("EditDoc", ""))
            Assert.Empty(log.Messages)
            Dim err As Boolean
            Dim stored As New TXTextControl.TextControl()
            ' Reading the template back with Id "1" returns its saved bytes; err is not checked.
            stored.Load(New TallyProCommon.StandardDocument With {.Id = "1"}.GetDocument(err), TXTextControl.BinaryStreamType.InternalFormat)
            ' In the plain text the field shows as {Title}, while its Name keeps the full
            ' pipe-separated key.
            Assert.Equal("Dear {Title}", stored.Text)
            Assert.Equal({"Clients|Clients|Title|Title|False"}, stored.TextFields.Cast(Of TXTextControl.TextField)().Select(Function(t) t.Name))
        End Using
    End Sub

    ''' <summary>Whether the main window's toolbar shows the tool, as the screen's SetToolbars left it.</summary>
    Private Shared Function ToolShown(s As TpWinSession, toolbar As String, tool As String) As Boolean
        ' The toolbar manager is a non-public property of the main window, so it is read by
        ' reflection.
        Dim manager = CType(s.Main.GetType().GetProperty("tlbManager", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(s.Main), Infragistics.Win.UltraWinToolbars.UltraToolbarsManager)
        ' A tool's key is its name with a "tlb_" prefix.
        Return manager.Toolbars(toolbar).Tools("tlb_" & tool).SharedProps.Visible
    End Function

    ''' <summary>Answers the file save dialog (Mono's dialog form) with the path, as the user types it and presses Save.</summary>
    Private Shared Sub AnswerSaveDialog(watch As Timer, path As String)
        ' This runs on every 50 ms tick and returns early until a visible form of Mono's
        ' DialogForm type exists.
        Dim f As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.GetType().Name = "DialogForm" AndAlso x.Visible)
        If f Is Nothing Then Return
        ' The timer is stopped first so that later ticks do not answer the same dialog again.
        watch.Stop()
        Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        ' The form's private owner field leads back to the FileDialog, whose file-name combo box
        ' is then filled as if the path were typed.
        Dim dlg As FileDialog = CType(f.GetType().GetField("owner", flags).GetValue(f), FileDialog)
        CType(GetType(FileDialog).GetField("fileNameComboBox", flags).GetValue(dlg), ComboBox).Text = path
        ' BeginInvoke lets the Tick handler return before the Save handler runs and closes the
        ' modal dialog from its own message loop.
        f.BeginInvoke(Sub() GetType(FileDialog).GetMethod("OnClickOpenSaveButton", flags).Invoke(dlg, {Nothing, EventArgs.Empty}))
    End Sub

    ''' <summary>A template "Dear " and the merge field, stored as the document designer stores it.</summary>
    Private Shared Sub AddTemplate(id As Integer, name As String, type As Integer, appObject As String, field As String)
        ' The StandardDocuments row must exist before SaveDocument stores the content under the
        ' same ID.
        Assert.True(fenmeVex.talvilixWsHelper.ExecuteSqlStatement("INSERT INTO StandardDocuments (csl_Company, ID, Name, Type, AppObject) VALUES (1, " & id & ", '" & name & "', " & type & ", '" & appObject & "')"))
        Dim template As New TXTextControl.TextControl With {.Text = "Dear "}
        template.Selection.Start = 5
        ' The field's visible text is the third pipe-separated part of the key, so
        ' "Clients|Clients|Title|Title|False" shows "Title", and the full key becomes its Name.
        template.TextFields.Add(New TXTextControl.TextField(field.Split("|"c)(2)) With {.Name = field})
        Dim content() As Byte = Nothing
        template.Save(content, TXTextControl.BinaryStreamType.InternalFormat)
        Assert.True(New TallyProCommon.StandardDocument With {.Id = CStr(id)}.SaveDocument(content))
    End Sub

    ''' <summary>Stores a letter for the client as the program's upload does.</summary>
    Private Shared Sub AddLetter(client As String, title As String, text As String)
        Dim tx As New TXTextControl.TextControl With {.Text = text}
        Dim content() As Byte = Nothing
        ' The content is saved in internal format and declared as such in DocumentType, so
        ' StoredText can reload it the same way.
        tx.Save(content, TXTextControl.BinaryStreamType.InternalFormat)
        Dim doc As New TallyProCommon.Document With {.AppObject = "S", .ObjectCode = client, .Title = title, .FileName = "letter.txt",
            .DocDate = Date.Today, .Author = "ADMIN", .DocumentType = TXTextControl.StreamType.InternalFormat}
        Assert.NotEqual("", doc.AddDocumentGetDocId(content))
    End Sub

    ''' <summary>
    ''' This loads the document row by id, loads its stored bytes into a fresh TextControl and
    ''' returns the plain text; GetData must succeed, while err is ignored.
    ''' </summary>
    Private Shared Function StoredText(id As Integer) As String
        Dim doc As New TallyProCommon.Document With {.Id = id}
        Assert.True(doc.GetData())
        Dim err As Boolean
        Dim tx As New TXTextControl.TextControl()
        tx.Load(doc.GetDocument(err), TXTextControl.BinaryStreamType.InternalFormat)
        Return tx.Text
    End Function

    ''' <summary>The first client's detail view, opened from the Clients grid; returns its Documents tab grid.</summary>
    Private Shared Function DocumentsTab(s As TpWinSession) As talvilixDataGrid
        Dim clients As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Clients and jobs", "Clients")
        ' This opens the details of the Clients grid's active row, and the detail view must
        ' contain exactly one grid whose DataViewInst ID is Documents.
        clients.ProcessToolbarClick("talvilix_ViewDetails", "")
        Return BriteZoScreenTests.AllControls(s.Main.ActiveMdiChild).OfType(Of talvilixDataGrid)().Single(Function(g) g.DataViewInst.ID = "Documents")
    End Function

    Private Shared Function MenuItem(f As Form, menu As String, name As String) As ToolStripItem
        ' The menu and its item are both looked up by name key.
        Return CType(f.MainMenuStrip.Items(menu), ToolStripMenuItem).DropDownItems(name)
    End Function

    Private Shared Function Ctl(Of T As Control)(f As Control, name As String) As T
        ' The search covers all nested controls and uses the first match, and finding nothing
        ' throws.
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function
End Class
