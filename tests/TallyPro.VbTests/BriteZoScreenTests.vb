Imports briteZo
Imports briteZo.talvilixUserControls
Imports Xunit

''' <summary>
''' briteZo's document, template, e-mail, export and saved-report screens, behind the
''' licence check, from where the program opens them.
''' </summary>
Public Class BriteZoScreenTests
    ''' <summary>The client's Documents tab, toolbar "EditDocument": the copy is named, edited and saved; opening the copy shows the edit.</summary>
    <Fact>
    Public Sub DocumentEditorSavesAnEditThatShowsWhenReopened()
        Using s As New TpWinSession()
            Dim letter As New TallyProCommon.Document With {.AppObject = "S", .ObjectCode = "ACME", .Title = "Letter", .Author = "ADMIN",
                .FileName = "Letter.rtf", .DocDate = Today, .DocumentType = TXTextControl.StreamType.RichTextFormat}
            s.Main.Show()
            Application.DoEvents()
            ' The stored bytes are a minimal RTF body whose only text is the words the later edit
            ' is anchored to; AddDocument returns True when the document is stored.
            Assert.True(letter.AddDocument(Text.Encoding.ASCII.GetBytes("{\rtf1\ansi Dear client\par}")))
            ' The client's Code matches the document's ObjectCode, and AppObject "S" ties the
            ' document to clients, so the letter is listed on this client's Documents tab.
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status) VALUES (1, 'ACME', 'Acme Ltd', 0)")
            ' The client's details, tab Documents.
            Dim clients As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Clients and jobs", "Clients")
            ' No row is picked first: the only client row is the grid's current row, and the
            ' details form it opens becomes the active MDI child read below.
            clients.ProcessToolbarClick("talvilix_ViewDetails", "")
            Dim detail As Form = s.Main.ActiveMdiChild
            ' The details form can hold several grids, so the one whose data view is "Documents"
            ' is picked; grids with no data view are skipped before the ID is read.
            Dim grid As talvilixDataGrid = AllControls(detail).OfType(Of talvilixDataGrid)().Single(Function(g) g.DataViewInst IsNot Nothing AndAlso g.DataViewInst.ID = "Documents")
            CrmJobTests.SelectRow(grid, "Title", "Letter")

            ' Set from inside the editor's answer, because the editor runs modally within log.Run
            ' and its text is gone once it closes.
            Dim shown As String = Nothing
            Dim log As New Dialogs()
            ' Each Answer handles the dialog of its form type when log.Run shows it: the copy
            ' dialog gets the copy's title, and the editor gets the edit.
            log.Answer(Of TallyProWin.WinForms.CopyDocument)(
                Sub(f)
                    Ctl(Of Control)(f, "txtTitle").Text = "Letter v2"
                    f.DialogResult = DialogResult.OK
                End Sub)
            log.Answer(Of TallyProWin.WinForms.DocumentEditor)(
                Sub(f)
                    Dim tx = Ctl(Of TXTextControl.TextControl)(f, "textControl1")
                    shown = tx.Text
                    ' The caret goes just past the word "client": in "Dear client" the word starts
                    ' at 5 and is 6 long, so the caret lands at 11, and the typed text makes "Dear
                    ' client - thank you".
                    tx.Selection.Start = tx.Text.IndexOf("client") + "client".Length
                    tx.Selection.Text = " - thank you"
                    ' Member reads the menu item by reflection, because the test cannot reach the
                    ' form's own field directly.
                    CType(Member(f, "mnuFile_SaveClose"), ToolStripMenuItem).PerformClick()
                End Sub)
            log.Run(Sub() grid.ProcessToolbarClick("EditDocument", ""))
            Assert.Empty(log.Messages)
            Assert.Contains("Dear client", shown)

            ' The copy, opened the same way, shows the saved edit.
            grid.GetData()
            CrmJobTests.SelectRow(grid, "Title", "Letter v2")
            log = New Dialogs()
            ' The copy dialog appears again on the copy; accepting without a new title is enough
            ' to get to the editor.
            log.Answer(Of TallyProWin.WinForms.CopyDocument)(Sub(f) f.DialogResult = DialogResult.OK)
            log.Answer(Of TallyProWin.WinForms.DocumentEditor)(
                Sub(f)
                    shown = Ctl(Of TXTextControl.TextControl)(f, "textControl1").Text
                    ' Closed without saving, so the copy keeps exactly what the first edit saved.
                    f.Close()
                End Sub)
            log.Run(Sub() grid.ProcessToolbarClick("EditDocument", ""))
            Assert.Empty(log.Messages)
            Assert.Contains("Dear client - thank you", shown)
        End Using
    End Sub

    ''' <summary>Standard documents view, "EditDoc": the client's Title merge field is put in the letter and saved; the client's "StandardLetter" shows it merged.</summary>
    <Fact>
    Public Sub TemplateDesignerMergeFieldIsFilledFromTheClient()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status) VALUES (1, 'ACME', 'Acme Ltd', 0)")
            ' Type 1 with AppObject "S" makes the template one the client grid's StandardLetter
            ' can pick.
            s.Execute("INSERT INTO StandardDocuments (csl_Company, ID, Name, Type, AppObject) VALUES (1, 1, 'Welcome letter', 1, 'S')")
            s.Main.Show()
            Application.DoEvents()
            Dim templates As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Documents and actions", "Standard documents")
            CrmJobTests.SelectRow(templates, "Name", "Welcome letter")
            Dim log As New Dialogs()
            log.Answer(Of TallyProWin.WinForms.DocumentDesigner)(
                Sub(f)
                    ' Typed at the caret, so the merge field inserted next follows "Dear ".
                    Ctl(Of TXTextControl.TextControl)(f, "textControl1").Selection.Text = "Dear "
                    Dim fields = CType(Member(f, "mnuMergeFields"), ToolStripMenuItem)
                    ' The merge-field menu is nested as group, then field; Single fails if the
                    ' Clients group or its Title item is missing or appears twice.
                    fields.DropDownItems.OfType(Of ToolStripMenuItem)().Single(Function(m) m.Text = "Clients").DropDownItems.OfType(Of ToolStripMenuItem)().Single(Function(m) m.Text = "Title").PerformClick()
                    CType(Member(f, "mnuFile_SaveClose"), ToolStripMenuItem).PerformClick()
                End Sub)
            log.Run(Sub() templates.ProcessToolbarClick("EditDoc", ""))
            Assert.Empty(log.Messages)

            Dim clients As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Clients and jobs", "Clients")
            log = New Dialogs()
            log.Answer(Of TallyProWin.WinForms.SelectDocument)(
                Sub(f)
                    ' The template is chosen by typing its name into the drop-down list, then
                    ' accepting, as a user would.
                    f.Controls.Find("ddlDocument", True)(0).Text = "Welcome letter"
                    Ctl(Of Button)(f, "btnAccept").PerformClick()
                End Sub)
            log.Run(Sub() clients.ProcessToolbarClick("StandardLetter", ""))
            Assert.Empty(log.Messages)
            Dim viewer = s.Main.MdiChildren.OfType(Of TallyProWin.WinForms.DocumentViewer)().Single()
            ' The merge field is replaced by the client's Title, so the viewer shows the greeting
            ' followed by the client name.
            Assert.Contains("Dear Acme Ltd", Ctl(Of TXTextControl.TextControl)(viewer, "txcDoc").Text)
        End Using
    End Sub

    ''' <summary>Standard documents view, "EditDoc": a template given only a header (Format, headers and footers) switches from that header to the missing footer without an error.</summary>
    <Fact>
    Public Sub TemplateDesignerSwitchesFromAHeaderThatHasNoFooter()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO StandardDocuments (csl_Company, ID, Name, Type, AppObject) VALUES (1, 1, 'Welcome letter', 1, 'S')")
            s.Main.Show()
            Application.DoEvents()
            Dim templates As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Documents and actions", "Standard documents")
            CrmJobTests.SelectRow(templates, "Name", "Welcome letter")
            Dim thrown As Exception = Nothing
            Dim log As New Dialogs()
            ' Only the header box is ticked, so the template gets a header and no footer; the
            ' designer's Format menu opens this dialog.
            log.Answer(Of briteZoForms.talvilixHeaderSettings)(
                Sub(f)
                    Ctl(Of CheckBox)(f, "chkHeader").Checked = True
                    Ctl(Of Button)(f, "btnOK").PerformClick()
                End Sub)
            log.Answer(Of TallyProWin.WinForms.DocumentDesigner)(
                Sub(f)
                    CType(Member(f, "mnuFormat_HeadersAndFooters"), ToolStripMenuItem).PerformClick()
                    CType(Member(f, "mnuView_HeadersAndFooters"), ToolStripMenuItem).PerformClick()
                    ' The exception is caught and kept, so Save and close still runs and ends the
                    ' modal designer; the failure is then reported by the assertion after log.Run.
                    Try
                        ' toolStripButton13 is the button that switches from the header to the
                        ' footer.
                        CType(Member(f, "toolStripButton13"), ToolStripButton).PerformClick()
                    Catch ex As Exception
                        thrown = ex
                    End Try
                    CType(Member(f, "mnuFile_SaveClose"), ToolStripMenuItem).PerformClick()
                End Sub)
            log.Run(Sub() templates.ProcessToolbarClick("EditDoc", ""))
            Assert.Null(thrown)
            Assert.Empty(log.Messages)
        End Using
    End Sub

    ''' <summary>
    ''' Depth-first and parent before children: each control is yielded, then everything inside it,
    ''' so controls in nested panels and tabs are found too.
    ''' </summary>
    Friend Shared Iterator Function AllControls(parent As Control) As IEnumerable(Of Control)
        For Each c As Control In parent.Controls
            Yield c
            For Each inner In AllControls(c)
                Yield inner
            Next
        Next
    End Function

    Private Shared Function Ctl(Of T As Control)(f As Control, name As String) As T
        ' Finds the control at any depth; the first match is cast to T, and a name with no match
        ' fails on the index.
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function

    Private Shared Function Member(owner As Object, name As String) As Object
        Dim flags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic
        Dim t = owner.GetType()
        Do
            ' DeclaredOnly at each level of the type chain finds private members that base classes
            ' declare, which a lookup on the derived type alone would not return.
            Dim p = t.GetProperty(name, flags Or Reflection.BindingFlags.DeclaredOnly)
            ' On each type a property is tried before a field; once the chain runs out past
            ' Object, the member is reported missing.
            If p IsNot Nothing Then Return p.GetValue(owner)
            Dim fld = t.GetField(name, flags Or Reflection.BindingFlags.DeclaredOnly)
            If fld IsNot Nothing Then Return fld.GetValue(owner)
            t = t.BaseType
        Loop While t IsNot Nothing
        Throw New MissingMemberException(owner.GetType().Name, name)
    End Function
End Class
