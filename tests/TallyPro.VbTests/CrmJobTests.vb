Imports briteZo
Imports briteZo.talvilixUserControls
Imports Xunit

''' <summary>
''' CRM, documents, e-mail and workflow jobs, behind the licence check, from where the
''' main window offers them.
''' </summary>
Public Class CrmJobTests
    <Fact>
    Public Sub ActionWithFollowUpIsSavedAndTheToDoListMarksItDone()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status) VALUES (1, 'ACME', 'Acme Ltd', 0)")
            s.Execute("INSERT INTO ActionTypes (csl_Company, Id, Description, Source) VALUES (1, 1, 'Phone call', 'S')")
            s.Main.Show()
            Application.DoEvents()

            ' Clients grid, toolbar "Actions": this action and a follow-up for tomorrow, with no reminder e-mail.
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Clients and jobs", "Clients")
            Dim log As New Dialogs()
            log.Answer(Of TallyProWin.WinForms.Action)(Sub(f) FillAction(f, False))
            log.Run(Sub() grid.ProcessToolbarClick("Actions", ""))
            Assert.Empty(log.Messages)
            ' Two rows are expected, the action and its follow-up, both filed on the client.
            Assert.Equal(2L, CLng(s.Scalar("SELECT COUNT(*) FROM Actions WHERE AppObject = 'S' AND ObjectCode = 'ACME'")))

            ' The to-do list: the follow-up is marked done.
            Dim todo As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Documents and actions", "To do")
            ' The number is read as Object; CLng turns it into the SQL text, while SelectRow
            ' compares it as a string.
            Dim followUp As Object = s.Scalar("SELECT Number FROM Actions WHERE Description = 'Chase the accounts'")
            Assert.True(CBool(s.Scalar("SELECT ToDo FROM Actions WHERE Number = " & CLng(followUp))))
            SelectRow(todo, "Number", followUp)
            log.Run(Sub() todo.ProcessToolbarClick("MarkDone", ""))
            Assert.False(CBool(s.Scalar("SELECT ToDo FROM Actions WHERE Number = " & CLng(followUp))))
        End Using
    End Sub

    <Fact>
    Public Sub NewDocumentFromATemplateWithNoTitleGivesTheFormsMessage()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status) VALUES (1, 'ACME', 'Acme Ltd', 0)")
            s.Execute("INSERT INTO StandardDocuments (csl_Company, ID, Name, Type, AppObject) VALUES (1, 1, 'Welcome letter', '0', 'S')")
            s.Main.Show()
            Application.DoEvents()

            ' Clients grid, toolbar "AddDocument": build from the template, title cleared.
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Clients and jobs", "Clients")
            Dim log As New Dialogs()
            log.Answer(Of TallyProWin.WinForms.NewDocument)(
                Sub(f)
                    ' "D" picks the template option, and index 0 is the only template.
                    Ctl(Of Infragistics.Win.UltraWinEditors.UltraOptionSet)(f, "rblSelect").Value = "D"
                    Ctl(Of Infragistics.Win.UltraWinEditors.UltraComboEditor)(f, "ddlStandardDocuments").SelectedIndex = 0
                    Ctl(Of Control)(f, "txtTitle").Text = ""
                    Ctl(Of Button)(f, "btnAccept").PerformClick()
                    ' Close is posted so that it runs after the refusal message, and the dialog
                    ' then ends without creating a document.
                    f.BeginInvoke(Sub() Ctl(Of Button)(f, "btnClose").PerformClick())
                End Sub)
            log.Run(Sub() grid.ProcessToolbarClick("AddDocument", ""))
            Assert.Equal({"No Title Given"}, log.Messages)
            Assert.Equal(0L, CLng(s.Scalar("SELECT COUNT(*) FROM Documents")))
        End Using
    End Sub

    ''' <summary>Clients grid, toolbar "AddDocument": a template picked, a typed file under External File refused, the template taken again.</summary>
    <Fact>
    Public Sub NewDocumentTakesTheTemplateAgainAfterATypedFileIsRefused()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status) VALUES (1, 'ACME', 'Acme Ltd', 0)")
            s.Execute("INSERT INTO StandardDocuments (csl_Company, ID, Name, Type, AppObject) VALUES (1, 2, 'Welcome letter', '0', 'S')")
            ' The template is saved as "Dear " with the caret at 5 and two Title fields.
            CrmClientJobTests.SaveTemplate("2", "Dear ", 5, New TXTextControl.TextField("Title") With {.Name = "Clients|Clients|Title|Title|False"}, New TXTextControl.TextField("Title") With {.Name = "Clients|Clients|Title|Title|False"})
            ' GetTempFileName creates an empty file that exists, so a missing path is not what
            ' causes the refusal below.
            Dim file As String = IO.Path.GetTempFileName()
            s.Main.Show()
            Application.DoEvents()
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Clients and jobs", "Clients")
            Dim log As New Dialogs()
            log.Answer(Of TallyProWin.WinForms.NewDocument)(
                Sub(f)
                    Ctl(Of Infragistics.Win.UltraWinEditors.UltraOptionSet)(f, "rblSelect").Value = "D"
                    Ctl(Of Infragistics.Win.UltraWinEditors.UltraComboEditor)(f, "ddlStandardDocuments").SelectedIndex = 0
                    Ctl(Of Infragistics.Win.UltraWinEditors.UltraOptionSet)(f, "rblSelect").Value = "F"
                    Ctl(Of Control)(f, "txtFileName").Text = file
                    Ctl(Of Button)(f, "btnAccept").PerformClick()
                    ' Switching back to the template must pick up the earlier choice, so the
                    ' second accept stores a document titled with the template name.
                    Ctl(Of Infragistics.Win.UltraWinEditors.UltraOptionSet)(f, "rblSelect").Value = "D"
                    Ctl(Of Button)(f, "btnAccept").PerformClick()
                End Sub)
            log.Run(Sub() grid.ProcessToolbarClick("AddDocument", ""))
            IO.File.Delete(file)
            Assert.Equal({"No File Selected"}, log.Messages)
            Assert.Equal("Welcome letter", s.Scalar("SELECT Title FROM Documents WHERE Code = 'S' AND ObjectCode = 'ACME'"))
        End Using
    End Sub

    ''' <summary>
    ''' To do, from its link: no Add new; Details, Clone and a double-click on the action throw nothing and the
    ''' screen keeps its toolbars; toolbar "UpdateAction" edits the action, its dialog naming the client.
    ''' </summary>
    <Fact>
    Public Sub ToDoEditsTheActionThroughUpdateActionAndItsOtherButtonsThrowNothing()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO SalesLedger (csl_Company, Code, Title, Status) VALUES (1, 'ACME', 'Acme Ltd', 0)")
            s.Execute("INSERT INTO ActionTypes (csl_Company, Id, Description, Source) VALUES (1, 1, 'Phone call', 'S')")
            ' One open to-do action for user 1 is filed on the client.
            s.Execute("INSERT INTO Actions (csl_Company, ToDo, UserNumber, Number, Description, AppObject, ObjectCode, ActionDateTime, Type) VALUES (1, 1, 1, 1, 'Call', 'S', 'ACME', '2026-01-05', 1)")
            s.Main.Show()
            Application.DoEvents()
            Dim todo As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Documents and actions", "To do")
            SelectRow(todo, "Number", 1)
            ' Available is false, so the Add new tool is not offered at all.
            Assert.False(CType(s.Main.Controls.Find("talvilix_DetailGrid", True).Single(), ToolStrip).Items("tlb_talvilix_AddNew").Available)
            ' The grid hosts a DataGridView, and its OnCellDoubleClick is invoked by reflection to
            ' act as a double-click on the first cell.
            Dim cells As DataGridView = todo.grdData.Controls.OfType(Of DataGridView)().Single()
            Dim log As New Dialogs()
            ' All three clicks run inside one Run, so a message from any of them would appear in
            ' log.Messages.
            log.Run(Sub()
                        GridToolbarJobTests.ClickTool(s.Main, "talvilix_DetailGrid", "talvilix_ViewDetails")
                        GridToolbarJobTests.ClickTool(s.Main, "talvilix_DetailGrid", "talvilix_Clone")
                        GetType(DataGridView).GetMethod("OnCellDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(cells, {New DataGridViewCellEventArgs(0, 0)})
                    End Sub)
            Assert.Empty(log.Messages)
            Dim header As String = Nothing
            log.Answer(Of TallyProWin.WinForms.Action)(
                Sub(f)
                    ' The dialog header is captured here and checked afterwards; it ends with the
                    ' client's code and name.
                    header = f.Header
                    Ctl(Of talvilixTextBox)(f, "txtAction1").Text = "Called Acme"
                    Ctl(Of Button)(f, "btnAccept").PerformClick()
                End Sub)
            log.Run(Sub() GridToolbarJobTests.ClickTool(s.Main, "TLB_ToDo", "UpdateAction"))
            Assert.Equal("Called Acme", s.Scalar("SELECT Description FROM Actions WHERE Number = 1"))
            Assert.EndsWith("Number: ACME Name: Acme Ltd", header)
        End Using
    End Sub

    ''' <summary>Makes the grid row whose column holds the value the active row, as a click on it does.</summary>
    Friend Shared Sub SelectRow(grid As talvilixDataGrid, column As String, value As Object)
        Dim g As Infragistics.Win.UltraWinGrid.UltraGrid = grid.grdData
        ' Both sides are compared as strings so that an Integer or Long value matches the cell,
        ' and Single throws when no row or several rows match.
        g.ActiveRow = g.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow)().Single(Function(r) CStr(r.Cells(column).Value) = CStr(value))
    End Sub

    ''' <summary>Fills the Action dialog: this action, a follow-up for tomorrow, with or without its reminder e-mail; accepts.</summary>
    Friend Shared Sub FillAction(f As TallyProWin.WinForms.Action, sendEmail As Boolean)
        Ctl(Of talvilixTextBox)(f, "txtAction1").Text = "Called about year end"
        Ctl(Of talvilixDropDownList)(f, "ddlActionType1").SelectedIndex = 0
        Ctl(Of talvilixCheckBox)(f, "chkNextAction").Checked = True
        Ctl(Of talvilixTextBox)(f, "txtAction2").Text = "Chase the accounts"
        Ctl(Of talvilixDropDownList)(f, "ddlActionType2").SelectedIndex = 0
        ' The follow-up is set for tomorrow at the current time of day.
        Ctl(Of talvilixDatePicker)(f, "dtpDateTime2").Value = Now.AddDays(1)
        Ctl(Of talvilixCheckBox)(f, "chkSendEmail").Checked = sendEmail
        Ctl(Of Button)(f, "btnAccept").PerformClick()
    End Sub

    Private Shared Function Ctl(Of T As Control)(f As Control, name As String) As T
        ' The same lookup as the other test class: a recursive search that uses the first match
        ' and throws when nothing is found.
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function
End Class
