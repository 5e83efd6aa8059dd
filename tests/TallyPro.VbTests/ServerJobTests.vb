Imports Xunit

''' <summary>
''' Jobs that rest on what the server stand-in answers, driven through TallyProWin's own code behind the licence check:
''' the desktop-access check after login reads the company's DUAL level under the access model the app structure's
''' Settings name.
''' </summary>
Public Class ServerJobTests
    <Fact>
    Public Sub DesktopAccessIsRefusedToAUserBelowTheCompanysDesktopLevel()
        Using s As New TpWinSession()
            Assert.Empty(New Dialogs().Run(Sub() s.App.GetFullData()))

            ' A user holding a desktop role (DUAR) but at level 0, below DUAL, signs in as talvilixLogin hands on a session.
            s.Execute("INSERT INTO csl_Users (csl_Company, Number, LogCode, FirstName, LastName, AccessLevel, Roles) VALUES (1, 2, 'TEMP', 'Tim', 'Temp', 0, '10')")
            Dim user As New fenmeVex.talvilixUser("DEMO", "TEMP") With {.IsMultiCompany = s.App.IsMultiCompany}
            user.AuthenticationToken = s.Host.OpenForTest(1, 2)
            s.App.SetTalvilixServerWs("1", "2", user.AuthenticationToken)
            Assert.True(user.GetData())
            s.App.CurrentUser = user
            Assert.Contains(New Dialogs().Run(Sub() s.App.GetFullData()), Function(m) m.Contains("You don't have permission to use the desktop version of this application."))
        End Using
    End Sub
End Class
