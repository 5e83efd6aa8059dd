Imports briteZo
Imports briteZo.briteZoForms
Imports briteZo.talvilixUserControls
Imports Xunit

''' <summary>
''' Master data on TallyPro's data forms (issue 16, continued), behind the licence check: employees,
''' users, client status rules, departments, work types and cost defaults through their data views and forms.
''' </summary>
Public Class MasterDataJobTests2
    <Fact>
    Public Sub EmployeeAddedAndAUserLinkedToAnotherEmployeeIsRefused()
        Using s As New TpWinSession()
            s.Main.Show()
            Application.DoEvents()
            s.Execute("INSERT INTO csl_Users (csl_Company, Number, LogCode, FirstName, LastName, AccessLevel) VALUES (1, 2, 'ANN', 'Ann', 'Smith', 5)")
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Setup", "Employees")
            Dim log As New Dialogs()
            log.Run(Sub() grid.ProcessToolbarClick("talvilix_AddNew", ""))
            Dim detail As talvilixDetailViewForm = CType(s.Main.ActiveMdiChild, talvilixDetailViewForm)
            SetText(detail, "Name", "Ann Smith")
            SetNumber(detail, "UserNumber", "2")
            Assert.Empty(Save(detail, log))
            Assert.Equal(2L, CLng(s.Scalar("SELECT UserNumber FROM Employees WHERE Name = 'Ann Smith'")))

            ' The administrator's user belongs to the company's first employee: the IsLinkedUserValid procedure's message stops the save.
            log.Run(Sub() grid.ProcessToolbarClick("talvilix_AddNew", ""))
            detail = CType(s.Main.ActiveMdiChild, talvilixDetailViewForm)
            SetText(detail, "Name", "Bob Jones")
            SetNumber(detail, "UserNumber", "1")
            Assert.Contains(Save(detail, log), Function(m) m.Contains("The user is already linked to another employee."))
            Assert.Equal(0L, CLng(s.Scalar("SELECT COUNT(*) FROM Employees WHERE Name = 'Bob Jones'")))
        End Using
    End Sub

    <Fact>
    Public Sub NewUserSavedWithItsPasswordHashedAndTheServerAcceptsIt()
        Using s As New TpWinSession()
            s.Main.Show()
            Application.DoEvents()
            s.Execute("UPDATE csl_Companies SET HashPasswords = 1, PasswordRegExRandomReset = 1 WHERE csl_Company = 1")
            Assert.True(talvilixAppVars.ThisApp.CurrentUser.Company.GetData("1"))
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Setup", "Users")
            Dim log As New Dialogs()
            log.Run(Sub() grid.ProcessToolbarClick("talvilix_AddNew", ""))
            Dim detail As talvilixDetailViewForm = CType(s.Main.ActiveMdiChild, talvilixDetailViewForm)
            SetText(detail, "LogCode", "CAROL")
            SetText(detail, "FirstName", "Carol")
            SetText(detail, "LastName", "King")
            SetText(detail, "EMail", "carol@example.com")
            SetText(detail, "Password", "Secret12")
            Assert.Equal({"A random password has been generated and emailed to the new user"}, Save(detail, log))
            Dim stored As String = CStr(s.Scalar("SELECT Password FROM csl_Users WHERE LogCode = 'CAROL'"))
            Assert.NotEqual("Secret12", stored)
            Assert.True(CBool(s.Scalar("SELECT PasswordHashed FROM csl_Users WHERE LogCode = 'CAROL'")))
            Assert.True(fenmeVex.talvilixLoginResponse.FromXml(CStr(fenmeVex.talvilixWs.Authenticate("DEMO", "CAROL", "Secret12", False, 1, "", "", "", "", ""))).CompanyNotRegistered)
            Assert.False(fenmeVex.talvilixLoginResponse.FromXml(CStr(fenmeVex.talvilixWs.Authenticate("DEMO", "CAROL", "secret12", False, 1, "", "", "", "", ""))).CompanyNotRegistered)
        End Using
    End Sub

    Private Shared Sub SetText(detail As talvilixDetailViewForm, field As String, text As String)
        CType(detail.DataEntryInst.DataFormInst.GetControl(field).Control, talvilixTextBox).Text = text
    End Sub

    Private Shared Sub SetNumber(detail As talvilixDetailViewForm, field As String, text As String)
        CType(detail.DataEntryInst.DataFormInst.GetControl(field).Control, talvilixNumericalInput).Text = text
    End Sub

    ''' <summary>Saves as the toolbar does; returns the messages the save shows.</summary>
    Private Shared Function Save(detail As talvilixDetailViewForm, log As Dialogs) As List(Of String)
        log.Messages.Clear()
        Return log.Run(Sub() detail.ProcessToolbarClick("talvilix_Save", "0"))
    End Function
End Class
