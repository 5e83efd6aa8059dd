Imports briteZo
Imports briteZo.briteZoForms
Imports briteZo.talvilixUserControls
Imports Xunit

''' <summary>
''' Master data on TallyPro's data forms, behind the licence check: employees,
''' users, client status rules, departments, work types and cost defaults through their data views and forms.
''' </summary>
Public Class MasterDataEmployeeAndUserJobTests
    ''' <summary>
    ''' A user number can be given to only one employee. A fresh user links on save, while the
    ''' administrator's user, already held by employee 1, is refused and nothing is written.
    ''' </summary>
    <Fact>
    Public Sub EmployeeAddedAndAUserLinkedToAnotherEmployeeIsRefused()
        Using s As New TpWinSession()
            s.Main.Show()
            Application.DoEvents()
            ' User 2 is written straight into the table, so the form's UserNumber field has a user
            ' that no employee holds yet.
            s.Execute("INSERT INTO csl_Users (csl_Company, Number, LogCode, FirstName, LastName, AccessLevel) VALUES (1, 2, 'ANN', 'Ann', 'Smith', 5)")
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Setup", "Employees")
            Dim log As New Dialogs()
            log.Run(Sub() grid.ProcessToolbarClick("talvilix_AddNew", ""))
            Dim detail As talvilixDetailViewForm = CType(s.Main.ActiveMdiChild, talvilixDetailViewForm)
            MasterDataJobTests.SetText(detail, "Name", "Ann Smith")
            ' SetNumber is used rather than SetText because UserNumber is a numeric control, not a
            ' text box.
            SetNumber(detail, "UserNumber", "2")
            Assert.Empty(MasterDataJobTests.Save(detail, log))
            ' Scalar returns the column as an Object, and CLng turns it into a Long so it compares
            ' with 2L.
            Assert.Equal(2L, CLng(s.Scalar("SELECT UserNumber FROM Employees WHERE Name = 'Ann Smith'")))

            ' The administrator's user belongs to the company's first employee: the IsLinkedUserValid procedure's message stops the save.
            log.Run(Sub() grid.ProcessToolbarClick("talvilix_AddNew", ""))
            detail = CType(s.Main.ActiveMdiChild, talvilixDetailViewForm)
            MasterDataJobTests.SetText(detail, "Name", "Bob Jones")
            SetNumber(detail, "UserNumber", "1")
            Assert.Contains(MasterDataJobTests.Save(detail, log), Function(m) m.Contains("The user is already linked to another employee."))
            Assert.Equal(0L, CLng(s.Scalar("SELECT COUNT(*) FROM Employees WHERE Name = 'Bob Jones'")))
        End Using
    End Sub

    ''' <summary>Employees grid, toolbar "Email", then the editor's send and save: the e-mail and its action are filed under the employee.</summary>
    <Fact>
    Public Sub EmailFromTheEmployeesGridIsFiledUnderTheEmployee()
        Using s As New TpWinSession()
            ' The employee is seeded before the main window is shown, so the Employees grid loads
            ' it, and its EMail becomes the editor's only To recipient.
            s.Execute("INSERT INTO Employees (csl_Company, Number, FirstName, LastName, Status, EMail) VALUES (1, 5, 'Ann', 'Lee', 0, 'ann@example.com')")
            s.Main.Show()
            Application.DoEvents()
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Setup", "Employees")
            CrmJobTests.SelectRow(grid, "Number", 5)
            Dim log As New Dialogs()
            log.Run(Sub() grid.ProcessToolbarClick("Email", ""))
            Assert.Empty(log.Messages)
            Dim editor = CType(s.Main.ActiveMdiChild, TallyProWin.WinForms.EmailEditor)
            Assert.Equal({"ann@example.com"}, editor.ToRecipients.Cast(Of String)())
            editor.Subject = "Rota"
            ' The save-options dialog opens during the send, so its handler must be registered
            ' before the click below; pressing btnAccept lets the send and save go on.
            log.Answer(Of TallyProWin.WinForms.StandardEmailSaveOptions)(Sub(f) CType(f.Controls.Find("btnAccept", True)(0), Button).PerformClick())
            log.Run(Sub() editor.ProcessToolbarClick("EmailSendPrint", ""))
            Assert.Equal({"Email(s) Sent and Saved."}, log.Messages)
            ' ObjectCode holds the employee's Number as text, and both the document and the action
            ' are found by it and carry the code "T".
            Assert.Equal("T", s.Scalar("SELECT Code FROM Documents WHERE ObjectCode = '5' AND Title = 'Email: Rota'"))
            Assert.Equal("T", s.Scalar("SELECT AppObject FROM Actions WHERE ObjectCode = '5' AND Description = 'New Standard Email Sent and Saved: Rota'"))
        End Using
    End Sub

    ''' <summary>
    ''' With hashing on, a user added from the Users form is stored with a password that differs
    ''' from the typed one and is flagged hashed. The server's login takes the typed password but
    ''' not the same letters in another case.
    ''' </summary>
    <Fact>
    Public Sub NewUserSavedWithItsPasswordHashedAndTheServerAcceptsIt()
        Using s As New TpWinSession()
            s.Main.Show()
            Application.DoEvents()
            ' The company flags are changed in the table, and GetData("1") must succeed before the
            ' Users grid opens so the save runs under them.
            s.Execute("UPDATE csl_Companies SET HashPasswords = 1, PasswordRegExRandomReset = 1 WHERE csl_Company = 1")
            Assert.True(talvilixAppVars.ThisApp.CurrentUser.Company.GetData("1"))
            Dim grid As talvilixDataGrid = MainWindowTests.OpenFromNavigation(s.Main, "Setup", "Users")
            Dim log As New Dialogs()
            log.Run(Sub() grid.ProcessToolbarClick("talvilix_AddNew", ""))
            Dim detail As talvilixDetailViewForm = CType(s.Main.ActiveMdiChild, talvilixDetailViewForm)
            MasterDataJobTests.SetText(detail, "LogCode", "CAROL")
            MasterDataJobTests.SetText(detail, "FirstName", "Carol")
            MasterDataJobTests.SetText(detail, "LastName", "King")
            MasterDataJobTests.SetText(detail, "EMail", "carol@example.com")
            MasterDataJobTests.SetText(detail, "Password", "Secret12")
            Assert.Equal({"A random password has been generated and emailed to the new user"}, MasterDataJobTests.Save(detail, log))
            Dim stored As String = CStr(s.Scalar("SELECT Password FROM csl_Users WHERE LogCode = 'CAROL'"))
            Assert.NotEqual("Secret12", stored)
            Assert.True(CBool(s.Scalar("SELECT PasswordHashed FROM csl_Users WHERE LogCode = 'CAROL'")))
            ' CompanyNotRegistered is the sign these tests use that the password check passed. The
            ' typed "Secret12" gets it, but "secret12" does not, so the comparison is
            ' case-sensitive.
            Assert.True(fenmeVex.talvilixLoginResponse.FromXml(CStr(fenmeVex.talvilixWs.Authenticate("DEMO", "CAROL", "Secret12", False, 1, "", "", "", "", ""))).CompanyNotRegistered)
            Assert.False(fenmeVex.talvilixLoginResponse.FromXml(CStr(fenmeVex.talvilixWs.Authenticate("DEMO", "CAROL", "secret12", False, 1, "", "", "", "", ""))).CompanyNotRegistered)
        End Using
    End Sub

    ''' <summary>
    ''' Numeric fields use talvilixNumericalInput, not the text box that SetText casts to, and the
    ''' cast throws if the named field's control is of another type.
    ''' </summary>
    Private Shared Sub SetNumber(detail As talvilixDetailViewForm, field As String, text As String)
        CType(detail.DataEntryInst.DataFormInst.GetControl(field).Control, talvilixNumericalInput).Text = text
    End Sub
End Class
