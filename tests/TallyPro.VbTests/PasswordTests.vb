Imports briteZo
Imports briteZo.briteZoForms

Imports Xunit

''' <summary>
''' Change password, behind the licence check: from the main window's menu target the
''' dialog refuses a wrong current password with its own message, then stores the new one, which
''' the server's credential check then takes in place of the old.
''' </summary>
Public Class PasswordTests
    <Fact>
    Public Sub ChangePasswordFromTheMainWindowAndTheNewOneLogsIn()
        Using session As New LoggedInSession()
            talvilixAppVars.MainFormRef = New talvilixMain
            Dim main As talvilixMain = talvilixAppVars.MainFormRef
            main.Show()
            Application.DoEvents()

            Dim shown = New Dialogs().Answer(Of talvilixChangePassword)(
                Sub(f)
                    Type(f, "txtCurrent", "wrong")
                    Type(f, "txtNew", "S3cret!")
                    Type(f, "txtNewRepeat", "S3cret!")
                    Click(f, "btnAccept")
                    Type(f, "txtCurrent", "admin")
                    Click(f, "btnAccept")
                End Sub).Run(Sub() main.OpenLinkTarget(New fenmeVex.talvilixLink("0#talvilix_ChangePassword")))
            Assert.Equal({"Current password is not valid.", "Your password has been changed."}, shown)

            Assert.True(LogsIn("S3cret!"))
            Assert.False(LogsIn("admin"))
        End Using
    End Sub

    ''' <summary>The server's answer to a login as the login form sends it: right credentials meet the licence check.</summary>
    Friend Shared Function LogsIn(password As String) As Boolean
        Return fenmeVex.talvilixLoginResponse.FromXml(CStr(fenmeVex.talvilixWs.Authenticate("DEMO", "ADMIN", password, False, 1, "", "", "", "", ""))).CompanyNotRegistered
    End Function

    Friend Shared Sub Type(f As Form, name As String, text As String)
        f.Controls.Find(name, True)(0).Text = text
    End Sub

    Friend Shared Sub Click(f As Form, name As String)
        ' As a mouse click: PerformClick does nothing while the dialog has not been activated.
        Dim button As Control = f.Controls.Find(name, True)(0)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(button, {EventArgs.Empty})
    End Sub
End Class
