Imports briteZo.briteZoForms
Imports briteZo.talvilixUserControls
Imports Xunit

''' <summary>
''' The screens and messages read as plain text, with no {Key} of the UI texts left.
''' </summary>
Public Class UiTextTests
    ''' <summary>
    ''' Each test opens its own TpWinSession, whose Dispose clears the entry assembly, the TallyPro
    ''' app object and the recorded 'Posting For' employee, so no test inherits another's state.
    ''' </summary>
    <Fact>
    Public Sub HomePageAndAMessageBoxReadTheirTexts()
        Using s As New TpWinSession()
            s.Main.Show()
            ' Lets queued window messages run before the MDI children are inspected.
            Application.DoEvents()
            ' Single fails the test unless exactly one child is named frmHome.
            Dim home As Form = s.Main.MdiChildren.Single(Function(f) f.Name = "frmHome")
            Dim shown As New List(Of String)
            AddTexts(home, shown)
            Assert.Contains("Current user:", shown)
            Assert.Contains("To-do list:", shown)
            ' Any text still holding "{" counts as an unreplaced {Key}, so braces in genuine text
            ' would fail this too.
            Assert.Empty(shown.Where(Function(t) t.Contains("{")))

            ' Accounting link "Years", toolbar "CreateYear": the confirmation it asks, answered No.
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Accounting", "Years")
            ' Run returns the messages shown during the click; exactly one confirmation is
            ' expected, and it is answered No.
            Assert.Equal({"Create the next year?"}, New Dialogs().Reply(DialogResult.No).Run(Sub() grid.ProcessToolbarClick("CreateYear", "")))
            ' After the No, the grid must still show its single row.
            Assert.Equal(1, grid.RowCount)
        End Using
    End Sub

    ''' <summary>The small dialogs translate their header and title: the menu's Connection settings and its Test.</summary>
    <Fact>
    Public Sub DialogHeadersReadTheirTexts()
        Using s As New TpWinSession()
            s.Main.Show()
            Application.DoEvents()
            Dim headers As New List(Of String)
            ' Answer handlers are chained per dialog type; the Test click inside the first handler
            ' opens the second dialog, so headers fill in that order.
            Call New Dialogs().Answer(Of talvilixConnectionSettings)(
                Sub(f)
                    headers.Add(f.Header)
                    PasswordTests.Click(f, "btnTest")
                    f.Close()
                End Sub).Answer(Of talvilixConnectionTest)(
                Sub(f)
                    ' Title and header are joined so one entry checks both.
                    headers.Add(f.Text & " / " & f.Header)
                    f.Close()
                End Sub).Run(Sub() s.Main.OpenLinkTarget(New fenmeVex.talvilixLink("0#talvilix_ConnSetting")))
            Assert.Equal({"Connection settings", "Connection test / Connection test"}, headers)
        End Using
    End Sub

    ''' <summary>Weekly timesheet, toolbar "PopulateTs": the populate assistant reads its header and options.</summary>
    <Fact>
    Public Sub PopulateAssistantReadsItsOptions()
        Using s As New TpWinSession()
            s.Main.Show()
            Application.DoEvents()
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Time and expenses", "Weekly timesheet")
            Dim d As New Dialogs()
            d.Run(Sub() grid.ProcessToolbarClick("PopulateTs", ""))
            Dim shown As New List(Of String)
            ' Find searches nested controls, and the loop climbs from the OK button to the
            ' enclosing PopulateTimesheet.
            Dim assistant As Control = s.Main.ActiveMdiChild.Controls.Find("btnOk", True).Single()
            Do Until TypeOf assistant Is TallyProWin.UserControls.PopulateTimesheet
                assistant = assistant.Parent
            Loop
            AddTexts(assistant, shown)
            Assert.Empty(d.Messages)
            Assert.Contains("Populate timesheet", shown)
            Assert.Contains("Load from the previous week", shown)
            Assert.Empty(shown.Where(Function(t) t.Contains("{")))
        End Using
    End Sub

    ''' <summary>
    ''' Walks the tree depth-first. Children of hidden controls are still visited, but WinForms
    ''' reports them as not Visible, so their text is skipped.
    ''' </summary>
    Private Shared Sub AddTexts(c As Control, shown As List(Of String))
        If c.Visible AndAlso c.Text <> "" Then shown.Add(c.Text)
        For Each child As Control In c.Controls
            AddTexts(child, shown)
        Next
    End Sub
End Class
