Imports briteZo.talvilixUserControls
Imports Xunit

''' <summary>
''' Issue 24: the screens and messages read as plain text, with no {Key} of the UI texts left.
''' </summary>
Public Class UiTextTests
    <Fact>
    Public Sub HomePageAndAMessageBoxReadTheirTexts()
        Using s As New TpWinSession()
            s.Main.Show()
            Application.DoEvents()
            Dim home As Form = s.Main.MdiChildren.Single(Function(f) f.Name = "frmHome")
            Dim shown As New List(Of String)
            AddTexts(home, shown)
            Assert.Contains("Current user:", shown)
            Assert.Contains("To-do list:", shown)
            Assert.Empty(shown.Where(Function(t) t.Contains("{")))

            ' Accounting link "Years", toolbar "CreateYear": the confirmation it asks, answered No.
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Accounting", "Years")
            Assert.Equal({"Create the next year?"}, New Dialogs().Reply(DialogResult.No).Run(Sub() grid.ProcessToolbarClick("CreateYear", "")))
            Assert.Equal(1, grid.RowCount)
        End Using
    End Sub

    Private Shared Sub AddTexts(c As Control, shown As List(Of String))
        If c.Visible AndAlso c.Text <> "" Then shown.Add(c.Text)
        For Each child As Control In c.Controls
            AddTexts(child, shown)
        Next
    End Sub
End Class
