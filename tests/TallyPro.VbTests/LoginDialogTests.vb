Imports briteZo
Imports briteZo.briteZoForms
Imports Xunit

''' <summary>
''' The connection and login dialogs, behind the licence check, each from where the program
''' opens it: the connection settings' test from the main window's menu, and the re-authentication
''' a 401 from the server opens.
''' </summary>
Public Class LoginDialogTests
    <Fact>
    Public Sub ConnectionSettingsTestTheServerAndNeedTheProxyServer()
        Using session As New LoggedInSession()
            talvilixAppVars.MainFormRef = New talvilixMain
            Dim main As talvilixMain = talvilixAppVars.MainFormRef
            main.Show()
            Application.DoEvents()

            Dim results As String = Nothing
            Dim shown = New Dialogs().Answer(Of talvilixConnectionSettings)(
                Sub(f)
                    CObj(f.Controls.Find("chkUseProxy", True)(0)).Checked = True
                    PasswordTests.Click(f, "btnTest")
                    CObj(f.Controls.Find("chkUseProxy", True)(0)).Checked = False
                    PasswordTests.Click(f, "btnTest")
                    ' A server box left empty keeps the address in use.
                    f.Controls.Find("txtServer_Online", True)(0).Text = ""
                    PasswordTests.Click(f, "btnAccept")
                End Sub).Answer(Of talvilixConnectionTest)(
                Sub(f)
                    results = f.Controls.Find("txtResults", True)(0).Text
                    f.Close()
                End Sub).Run(Sub() main.OpenLinkTarget(New fenmeVex.talvilixLink("0#talvilix_ConnSetting")))
            Assert.Equal({"Proxy server must be entered."}, shown)
            Assert.Matches("^http://127\.0\.0\.1:\d+/talvilixAppServices\.asmx: answered 200 ", results)
            Dim errors As Boolean = False
            Assert.Empty(New Dialogs().Run(Sub() fenmeVex.talvilixWsHelper.GetScalarValue("SELECT COUNT(*) FROM csl_Users", errors)))
            Assert.False(errors)
        End Using
    End Sub

    <Fact>
    Public Sub ASessionNoLongerValidAsksForThePasswordAgain()
        Using session As New TpWinSession()
            ' The server ends the session; the next data call is answered 401 and the program asks
            ' for the password. (Accept cannot run under the test runner, whose application domain
            ' has no entry assembly for the process count; Cancel carries on without the data.)
            fenmeVex.talvilixWs.CloseAuthenticatedSession()
            Dim asked As Boolean = False
            Dim errors As Boolean = False
            Call New Dialogs().Answer(Of talvilixLoginInternal)(
                Sub(f)
                    asked = True
                    PasswordTests.Click(f, "btnClose")
                End Sub).Run(Sub() fenmeVex.talvilixWsHelper.GetScalarValue("SELECT COUNT(*) FROM csl_Users", errors))
            Assert.True(asked)
            Assert.True(errors)
        End Using
    End Sub

    <Fact>
    Public Sub ARequiredUpdateOnTheServerLeavesTheReAuthenticationOnlyItsClose()
        Using s As New TpWinSession()
            ' A newer minimum version published beside the server: the re-authentication a 401 opens offers no login.
            Dim updates = IO.Path.Combine(IO.Path.GetTempPath(), "Updates")
            IO.Directory.CreateDirectory(updates)
            Try
                IO.File.WriteAllLines(IO.Path.Combine(updates, "VersionInfo.txt"), {"99.0.0", "99.0.0", "99.0.0"})
                fenmeVex.talvilixWs.CloseAuthenticatedSession()
                Dim header As String = Nothing, password As String = Nothing, canAccept As Boolean = True
                Dim errors As Boolean = False
                Call New Dialogs().Answer(Of talvilixLoginInternal)(
                    Sub(f)
                        header = f.Controls.Find("lblHeader", True)(0).Text
                        password = f.Controls.Find("txtPassword", True)(0).Text
                        canAccept = f.Controls.Find("btnAccept", True)(0).Visible
                        PasswordTests.Click(f, "btnClose")
                    End Sub).Run(Sub() fenmeVex.talvilixWsHelper.GetScalarValue("SELECT COUNT(*) FROM csl_Users", errors))
                Assert.Equal("Required update is needed.", header)
                Assert.Equal("Please exit the application and re-load to update.", password)
                Assert.False(canAccept)
            Finally
                IO.Directory.Delete(updates, True)
            End Try
        End Using
    End Sub
End Class

''' <summary>
''' The session takeover prompt: the login counts the processes named after the entry assembly,
''' which the runner's test application domain lacks, so this class runs with -appdomains denied.
''' </summary>
Public Class LoginTakeoverTests
    <Fact>
    Public Sub LoginNeedsThePasswordAndAsksToDisconnectTheUsersOtherSession()
        Using s As New TpWinSession()
            ' No password is refused; then the session's user logs in again: No cancels, Yes goes on to the licence check.
            Using login As New talvilixLogin()
                login.Show()
                Application.DoEvents()
                PasswordTests.Type(login, "txtCompanyCode", "DEMO")
                PasswordTests.Type(login, "txtUserName", "ADMIN")
                Assert.Equal({"Please enter your login details."}, New Dialogs().Run(Sub() PasswordTests.Click(login, "btnAccept")))
                PasswordTests.Type(login, "txtPassword", "admin")
                Dim cancelled = New Dialogs().Reply(DialogResult.No).Run(Sub() PasswordTests.Click(login, "btnAccept"))
                Assert.Equal(2, cancelled.Count)
                Assert.StartsWith("An existing session has been detected", cancelled(0))
                Assert.Equal("Login attempt cancelled!", cancelled(1))
                Dim refused = New Dialogs().Reply(DialogResult.Yes).Run(Sub() PasswordTests.Click(login, "btnAccept"))
                Assert.Equal(2, refused.Count)
                Assert.StartsWith("An existing session has been detected", refused(0))
                Assert.Equal("Your company is not registered.", refused(1))
            End Using
        End Using
    End Sub
End Class
