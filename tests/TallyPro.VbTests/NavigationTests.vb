Imports briteZo
Imports briteZo.briteZoForms
Imports briteZo.talvilixUserControls
Imports Infragistics.Win.UltraWinExplorerBar
Imports Infragistics.Win.UltraWinTree
Imports Xunit

''' <summary>
''' Behind the licence check, each navigation group's links open their screens from the
''' main window with no error box, message box or exception, and close again.
''' </summary>
Public Class NavigationTests
    ''' <summary>Links whose screen the code itself refuses on a fresh database, with its box.</summary>
    Private Shared ReadOnly Refusals As New Dictionary(Of String, String) From {
        {"TsWeekly_Review", "There are currently no postings to be submitted"},
        {"Adhoc_JR", "You do not have any unsubmitted journal data. In order to edit and submit journal data you must first right click and negate a transaction from Past Postings."}
    }

    <Fact>
    Public Sub EveryNavigationLinkOpensItsScreen()
        ' Each link is opened and judged one at a time against this single session's main window,
        ' so any screen a link leaves open is closed before the next link is tried.
        Using s As New TpWinSession()
            s.Main.Show()
            ' Lets the shown main window process its pending messages before its navigation
            ' controls are searched.
            Application.DoEvents()
            Dim d As New Dialogs()
            Dim failures As New List(Of String)
            Dim threadErrors As New List(Of String)
            ' Collects UI-thread exceptions raised through Application.ThreadException, which
            ' never reach the Catch around OpenLinkTarget; the list is cleared for each link.
            Dim onThreadError As Threading.ThreadExceptionEventHandler = Sub(sender, e) threadErrors.Add(e.Exception.ToString())
            AddHandler Application.ThreadException, onThreadError
            Dim modals As New List(Of String)
            ' A screen the link opens as a dialog is noted and closed, as Dialogs closes message boxes.
            Dim closer As New Timer With {.Interval = 50}
            AddHandler closer.Tick, Sub()
                                        ' ToList takes a snapshot because closing a form changes
                                        ' Application.OpenForms during the loop.
                                        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                            ' Error boxes and message boxes are left open so
                                            ' Dialogs can record them as messages instead of this
                                            ' timer counting them as screens.
                                            If f.Modal AndAlso Not TypeOf f Is talvilixErrorBox AndAlso f.GetType().Name <> "MessageBoxForm" Then
                                                modals.Add(f.Name)
                                                f.Close()
                                            End If
                                        Next
                                    End Sub
            Dim count As Integer = 0
            Try
                Dim nav As UltraExplorerBar = CType(s.Main.Controls.Find("expNav", True)(0), UltraExplorerBar)
                Assert.NotEmpty(nav.Groups)
                For Each grp As UltraExplorerBarGroup In nav.Groups.Cast(Of UltraExplorerBarGroup)().ToList()
                    ' Single throws unless the group's container holds exactly one
                    ' talvilixLinkGroup, which makes the test fail.
                    Dim links As UltraTree = CType(grp.Container.Controls.OfType(Of talvilixLinkGroup)().Single().Controls.Find("treeLinks", True)(0), UltraTree)
                    For Each node As UltraTreeNode In links.Nodes.Cast(Of UltraTreeNode)().ToList()
                        Dim name As String = grp.Text & " / " & node.Text
                        ' The target parsed from the node's Tag is the key looked up in Refusals.
                        Dim target As String = New fenmeVex.talvilixLink(CStr(node.Tag)).Target
                        count += 1
                        ' Messages, thread errors and noted dialogs are reset so each check below
                        ' sees only what this link caused.
                        d.Messages.Clear()
                        threadErrors.Clear()
                        modals.Clear()
                        ' Snapshot of the MDI children before the click; Except below leaves only
                        ' the forms this link opened.
                        Dim before As Form() = s.Main.MdiChildren
                        Dim thrown As Exception = Nothing
                        ' The closer only runs while the link is being opened, so a dialog shown
                        ' during the click is noted and closed, letting d.Run return.
                        closer.Start()
                        d.Run(Sub()
                                  Try
                                      s.Main.OpenLinkTarget(New fenmeVex.talvilixLink(CStr(node.Tag)))
                                      Application.DoEvents()
                                  Catch ex As Exception
                                      thrown = ex
                                  End Try
                              End Sub)
                        closer.Stop()
                        Dim opened As Form() = s.Main.MdiChildren.Except(before).ToArray()
                        ' Checks run in order and only the first that matches is recorded; for
                        ' example, Adhoc_JR passes only with exactly its one refusal text and no
                        ' new MDI child, and any other box counts as a failure.
                        If thrown IsNot Nothing Then
                            failures.Add(name & ": " & thrown.ToString())
                        ElseIf Refusals.ContainsKey(target) Then
                            If Not (d.Messages.Count = 1 AndAlso d.Messages(0) = Refusals(target) AndAlso opened.Length = 0) Then failures.Add(name & ": expected its box, saw: " & String.Join(" | ", d.Messages))
                        ElseIf d.Messages.Count > 0 Then
                            failures.Add(name & ": box: " & String.Join(" | ", d.Messages))
                        ElseIf threadErrors.Count > 0 Then
                            failures.Add(name & ": " & threadErrors(0))
                        ElseIf opened.Length = 0 AndAlso modals.Count = 0 Then
                            failures.Add(name & ": no screen opened; open: " & String.Join(",", Application.OpenForms.Cast(Of Form)().Select(Function(f) f.Name & If(f.Visible, "", "(hidden)"))))
                        End If
                        d.Messages.Clear()
                        ' Screens are closed inside d.Run so any box raised while closing is
                        ' captured and reported.
                        d.Run(Sub()
                                  For Each f As Form In opened
                                      f.Close()
                                  Next
                              End Sub)
                        If d.Messages.Count > 0 Then failures.Add(name & ": on close: " & String.Join(" | ", d.Messages))
                    Next
                Next
            Finally
                ' Unhooked in Finally so the handler cannot outlive this test even when an
                ' assertion throws.
                RemoveHandler Application.ThreadException, onThreadError
                closer.Dispose()
            End Try
            ' A low click count means the navigation bar yielded too few links, which would make a
            ' passing result meaningless.
            Assert.True(count > 50, "links clicked: " & count)
            Assert.True(failures.Count = 0, failures.Count & " of " & count & " links failed:" & vbLf & String.Join(vbLf, failures))
        End Using
    End Sub
End Class
