Imports briteZo.talvilixUserControls
Imports Xunit

''' <summary>
''' Workflow jobs, behind the licence check, from where the main window offers them.
''' </summary>
Public Class WorkflowJobTests
    <Fact>
    Public Sub WorkflowPhasesAreSavedAndReadBack()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO Workflows (csl_Company, Code, Name, AppObject, WorkflowType) VALUES (1, 'APPROVE', 'Approval', 'S', 1)")
            s.Main.Show()
            Application.DoEvents()

            ' Documents and actions, Workflows: toolbar "WorkflowDesigner"; two rows added, filled and saved.
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Documents and actions", "Workflows")
            ' The count of two matches the two phases filled in below, at grid rows 1 and 2.
            Dim log As Dialogs = AddingRows(grid, 2)
            log.Answer(Of TallyProWin.WinForms.WorkflowDesigner)(
                Sub(f)
                    Dim g = Ctl(Of C1.Win.C1FlexGrid.C1FlexGrid)(f, "flgWorkflow")
                    ' The click opens the AddRows dialog, which the handler set up by AddingRows
                    ' answers, so rows 1 and 2 exist before they are filled. Column 0 is left
                    ' alone and the designer numbers it, as the read-back shows.
                    Ctl(Of Button)(f, "btnAddRows").PerformClick()
                    g.Item(1, 1) = "Prepare" : g.Item(1, 2) = "D" : g.Item(1, 3) = 5
                    g.Item(2, 1) = "Review" : g.Item(2, 2) = "W" : g.Item(2, 3) = 1
                    Ctl(Of Button)(f, "btnAccept").PerformClick()
                End Sub)
            log.Run(Sub() grid.ProcessToolbarClick("WorkflowDesigner", ""))
            ' Only the save confirmation appears, and the log answers it Yes. The count then shows
            ' that both phases reached WorkflowPhases.
            Assert.Equal({"Save Workflow Phases?"}, log.Messages)
            Assert.Equal(2, CInt(s.Scalar("SELECT COUNT(*) FROM WorkflowPhases WHERE WorkflowCode = 'APPROVE'")))

            ' Opened again, the designer reads the phases back in order.
            Dim phases As New List(Of String)
            Dim again As New Dialogs()
            again.Answer(Of TallyProWin.WinForms.WorkflowDesigner)(
                Sub(f)
                    Dim g = Ctl(Of C1.Win.C1FlexGrid.C1FlexGrid)(f, "flgWorkflow")
                    ' Row 0 is skipped as the heading row. Each later row joins columns 0 to 3
                    ' with spaces, for example "1 Prepare D 5".
                    For r As Integer = 1 To g.Rows.Count - 1
                        phases.Add(g.Item(r, 0) & " " & g.Item(r, 1) & " " & g.Item(r, 2) & " " & g.Item(r, 3))
                    Next
                    Ctl(Of Button)(f, "btnClose").PerformClick()
                End Sub)
            again.Run(Sub() grid.ProcessToolbarClick("WorkflowDesigner", ""))
            ' Closing with btnClose instead of accepting raises no prompt, so this log stays
            ' empty.
            Assert.Empty(again.Messages)
            Assert.Equal({"1 Prepare D 5", "2 Review W 1"}, phases)
        End Using
    End Sub

    <Fact>
    Public Sub OverdueStepBothAcceptedAndRejectedGivesTheCodesOwnMessage()
        Using s As New TpWinSession()
            ' Anticipated action '2' is what the grid shows as type "Accept/Reject", which is
            ' checked below.
            s.Execute("INSERT INTO WorkflowActuals (csl_Company, ActualsKey, AppObject, ObjectKey, WorkflowCode, Phase, Description, ActualUser, DateDue, AnticipatedAction) VALUES (1, 1, 'S', 'ACME', 'APPROVE', 1, 'Review', 1, '2020-01-01', '2')")
            s.Main.Show()
            Application.DoEvents()

            ' Documents and actions, Overdue workflow steps: the step ticked both ways, toolbar "Submit".
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Documents and actions", "Overdue workflow steps")
            ' The grid is bound to a DataSet, so the step is edited through its DataRow. Single
            ' requires the overdue list to hold exactly this one step.
            Dim step1 As DataRow = CType(grid.grdData.DataSource, DataSet).Tables(0).Rows.Cast(Of DataRow)().Single()
            Assert.Equal("Accept/Reject", step1("Type"))
            step1("Accept") = True
            step1("Reject") = True
            Dim log As New Dialogs()
            ' Submit stops on the row ticked both ways and reports only this message.
            log.Run(Sub() grid.ProcessToolbarClick("Submit", ""))
            Assert.Equal({"Cannot Both Accept And Reject"}, log.Messages)
        End Using
    End Sub

    ''' <summary>The grid's one workflow made active, and a dialog log that confirms saving and adds the rows to the designer.</summary>
    Friend Shared Function AddingRows(grid As talvilixDataGrid, rows As Integer) As Dialogs
        ' Single throws unless the grid holds exactly one workflow, as the calling test sets up.
        grid.grdData.ActiveRow = grid.grdData.Rows.Single()
        Dim log As New Dialogs()
        ' Yes answers the "Save Workflow Phases?" prompt that the caller asserts.
        log.Reply(DialogResult.Yes)
        log.Answer(Of TallyProWin.WinForms.AddRows)(
            Sub(f)
                Ctl(Of NumericUpDown)(f, "nudRows").Value = rows
                Ctl(Of Button)(f, "btnAccept").PerformClick()
            End Sub)
        Return log
    End Function

    Private Shared Function Ctl(Of T As Control)(f As Control, name As String) As T
        ' The search covers all nested controls and takes the first match. A missing name throws
        ' at index 0, and a control of another type fails the cast.
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function
End Class
