Imports briteZo.briteZoForms
Imports Xunit

''' <summary>
''' Add new on the grids the navigation opens (issue 22), behind the licence check: the grid's
''' Add new button as the user clicks it, the form filled and saved from its own toolbar.
''' </summary>
Public Class AddNewJobTests
    <Fact>
    Public Sub ExpenseTypeAddedWithTheNextCode()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO ExpenseTypes (csl_Company, Code, Expenses) VALUES (1, '2', 'Travel')")
            s.Main.Show()
            Application.DoEvents()
            MainWindowTests.OpenFromNavigation(s.Main, "Setup", "Expense types")
            Dim log As New Dialogs()
            log.Run(Sub() GridToolbarJobTests.ClickTool(s.Main, "talvilix_DetailGrid", "talvilix_AddNew"))
            Dim detail As talvilixDetailViewForm = CType(s.Main.ActiveMdiChild, talvilixDetailViewForm)
            MasterDataJobTests.SetText(detail, "Expenses", "Meals")
            Assert.Empty(MasterDataJobTests.Save(detail, log))
            Assert.Equal("3", s.Scalar("SELECT Code FROM ExpenseTypes WHERE Expenses = 'Meals'"))
        End Using
    End Sub
End Class
