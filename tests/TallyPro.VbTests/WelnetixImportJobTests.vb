Imports System.IO
Imports briteZo.talvilixUserControls
Imports Infragistics.Documents.Excel
Imports Infragistics.Win.UltraWinGrid
Imports Xunit

''' <summary>
''' The Welnetix HR import, its resolver and the employee audit,
''' behind the licence check, from the "Welnetix import" link of the Setup group.
''' </summary>
Public Class WelnetixImportJobTests
    ''' <summary>
    ''' A sheet made by the tester is imported into the cache; "Resolve" on its rows opens the
    ''' resolver with the differences from the employees, and "UpdateData" creates the new employee,
    ''' updates the existing one with an audit entry, and leaves an unknown department code as the
    ''' row's error with its action link.
    ''' </summary>
    <Fact>
    Public Sub WelnetixImportResolvesIntoEmployeesWithAudit()
        Using s As New TpWinSession()
            s.Execute("INSERT INTO Employees (csl_Company, Number, FirstName, LastName, Name, PayrollNumber, StdHours, Status) VALUES (1, 7, 'Ann', 'Lee', 'Ann Lee', '1001', 35, 0)")
            s.Execute("INSERT INTO Categories (csl_Company, Code, Description, AppObject) VALUES (1, 'PERM', 'Permanent', 'E')")
            s.Execute("INSERT INTO Departments (csl_Company, Code, Name, DepStatus) VALUES (1, 'AUD', 'Audit', 0)")
            Dim rows As Object()() = {
                New Object() {"PayrollNumber", "FirstName", "LastName", "ContractedHours", "Manager", "EmploymentType", "Job"},
                New Object() {1001, "Ann", "Lee", 37.5, 1, "PERM", "XYZ"},
                New Object() {1002, "Bob", "Day", 20, 1, "PERM", "AUD"}}
            Dim file As String = TimeImportAndSchedulerJobTests.SaveWorkbook("welnetix_", "Staff", rows)
            Assert.True(TallyProCommon.TpApp.ImportWelnetixData(IO.File.ReadAllBytes(file), Nothing))
            IO.File.Delete(file)
            s.Main.Show()
            Application.DoEvents()
            Dim d As New Dialogs()

            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Setup", "Welnetix import")
            Assert.Equal(2, grid.RowCount)
            grid.grdData.ActiveRow = grid.grdData.Rows(0)
            grid.grdData.Selected.Rows.AddRange(grid.grdData.Rows.Cast(Of UltraGridRow)().ToArray())
            d.Run(Sub() grid.ProcessToolbarClick("Resolve", ""))
            Dim resolver As TallyProWin.WinForms.WelnetixResolver = Application.OpenForms.OfType(Of TallyProWin.WinForms.WelnetixResolver)().Single()
            Dim fixes As UltraGrid = CType(resolver.Controls.Find("grdData", True)(0), UltraGrid)
            ' Ann: hours, manager, type and job differ; Bob: new, with his four attributes.
            Assert.Equal(9, fixes.Rows.Count)

            d.Run(Sub() resolver.ProcessToolbarClick("UpdateData", ""))
            Assert.Equal("Update complete" & vbCrLf & vbCrLf & "Success: 8" & vbCrLf & "Skipped: 0" & vbCrLf & "Errors: 2", d.Messages.Single())
            Dim result = Function(fix As String, payroll As Integer) fixes.Rows.Cast(Of UltraGridRow)().Single(Function(r) r.Cells("FixType").Value.ToString() = fix AndAlso CInt(r.Cells("EmployeeNumber").Value) = payroll).Cells("WelnetixUpdateResult").Value
            Assert.Equal("Cannot find corresponding department code. Please check that the record exists", result("Job", 1001))
            ' The new employee is read back in company 788 alone, so here its "created" entry is not written.
            Assert.Equal("Error creating ""new employee"" audit log", result("NewEmployee", 1002))
            Assert.Equal("37.50|1|PERM|", CStr(s.Scalar("SELECT printf('%.2f', StdHours) || '|' || PostingManager || '|' || Category || '|' || ISNULL(JobLevelDepartmentCode, '') FROM Employees WHERE csl_Company = 1 AND PayrollNumber = '1001'")))
            Assert.Equal("Bob Day|20.00|AUD", CStr(s.Scalar("SELECT Name || '|' || printf('%.2f', StdHours) || '|' || JobLevelDepartmentCode FROM Employees WHERE csl_Company = 1 AND PayrollNumber = '1002'")))
            Assert.Equal(3L, CLng(s.Scalar("SELECT COUNT(*) FROM QUARIZO_Employee_Audit WHERE Number = 7 AND ChangeCause = 'Employee - modified'")))
        End Using
    End Sub
End Class
