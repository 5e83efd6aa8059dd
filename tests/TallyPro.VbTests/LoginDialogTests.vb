Imports briteZo
Imports briteZo.briteZoForms
Imports Xunit

''' <summary>
''' The connection and login dialogs (issue 9), behind the licence check, each from where the program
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
                    PasswordTests.Click(f, "btnAccept")
                End Sub).Answer(Of talvilixConnectionTest)(
                Sub(f)
                    results = f.Controls.Find("txtResults", True)(0).Text
                    f.Close()
                End Sub).Run(Sub() main.OpenLinkTarget(New fenmeVex.talvilixLink("0#talvilix_ConnSetting")))
            Assert.Equal({"Proxy server must be entered."}, shown)
            Assert.Matches("^http://127\.0\.0\.1:\d+/talvilixAppServices\.asmx: answered 200 ", results)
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
End Class
