Imports briteZo.briteZoForms
Imports briteZo.talvilixUserControls
Imports Xunit

''' <summary>
''' Add new on the grids the navigation opens, behind the licence check: the grid's
''' Add new button as the user clicks it, the form filled and saved from its own toolbar.
''' </summary>
Public Class AddNewJobTests
    ''' <summary>
    ''' Expense types: the grid names the seeded defaults (codes 1-3); the user's first type
    ''' gets the next code, 4, and opens again from Details with its name editable.
    ''' </summary>
    <Fact>
    Public Sub ExpenseTypeAddedWithTheNextCode()
        Using s As New TpWinSession()
            s.Main.Show()
            Application.DoEvents()
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Setup", "Expense types")
            Dim log As New Dialogs()
            log.Run(Sub() GridToolbarJobTests.ClickTool(s.Main, "talvilix_DetailGrid", "talvilix_AddNew"))
            MasterDataJobTests.SetText(CType(s.Main.ActiveMdiChild, talvilixDetailViewForm), "Expenses", "Meals")
            Assert.Empty(log.Run(Sub() GridToolbarJobTests.ClickTool(s.Main, "talvilix_DataForm", "talvilix_SaveClose")))
            Assert.Equal("4", s.Scalar("SELECT Code FROM ExpenseTypes WHERE Expenses = 'Meals'"))
            Assert.Equal({"General", "Meals", "Mileage", "Other"}, grid.GetAllDisplay().OrderBy(Function(d) d))

            CrmJobTests.SelectRow(grid, "Code", "4")
            log.Run(Sub() GridToolbarJobTests.ClickTool(s.Main, "talvilix_DetailGrid", "talvilix_ViewDetails"))
            Dim control As talvilixTextBox = CType(CType(s.Main.ActiveMdiChild, talvilixDetailViewForm).DataEntryInst.DataFormInst.GetControl("Expenses").Control, talvilixTextBox)
            Assert.Equal("Meals", control.Text)
            Assert.True(control.Enabled)
        End Using
    End Sub
End Class
