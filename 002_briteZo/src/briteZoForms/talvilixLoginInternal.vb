' Re-authenticates the current user by password in a popup that returns OK on success and Cancel
' when closed. When the form loads, it runs a version check, and if an update is required it turns
' the form into a notice with login disabled. On accept, it asks the web service whether these
' credentials already have a session, and lets the user back out before any other session is
' disconnected. It then authenticates and parses the XML reply. On success it passes the token,
' company number and user number to the application before closing.
Imports System.IO
Imports System.Reflection

Namespace briteZoForms
Public Class talvilixLoginInternal
    Inherits talvilixPopup


#Region " Windows Form Designer generated code "


    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region
    Private NoAcceptOnEnter As Boolean = False

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    Private Sub btnAccept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAccept.Click
        TestLogin()
    End Sub

    Private Sub TestLogin()

        Dim response As fenmeVex.talvilixLoginResponse
        Dim TalvilixPlatform As String = ""
        Dim TalvilixDotNetVersion As String = ""
        Dim TalvilixMacAddress As String = ""
        Dim TalvilixClientMachineUserProfile As String = ""
        Dim TalvilixAppVersion As String = ""

        TalvilixPlatform = briteZoApp.GetPlatform
        TalvilixDotNetVersion = briteZoApp.GetDotNetVersion
        TalvilixMacAddress = briteZoApp.GetMachineMacAddress
        TalvilixClientMachineUserProfile = briteZoApp.GetClientMachineUserProfile
        TalvilixAppVersion = talvilixAppVars.ThisApp.GetVersionNumberRevision(True)

        ' Counts running processes with the same name as the entry executable; the count is sent
        ' with the session check.
        Dim processesCount As Short = CShort(Process.GetProcessesByName(Path.GetFileNameWithoutExtension(Assembly.GetEntryAssembly.Location)).Count())
        Dim existingSessionFound As Boolean = fenmeVex.talvilixWs.CheckForExistingSession(talvilixAppVars.ThisApp.CurrentUser.CompanyCode, talvilixAppVars.ThisApp.CurrentUser.LogCode, txtPassword.Text, talvilixAppVars.ThisApp.IsMultiCompany, TalvilixMacAddress, processesCount)
        If existingSessionFound Then
            ' Button2 makes No the default answer, so pressing Enter keeps the other session.
            If briteZoGeneral.talvilixMsg("An existing session has been detected using the same login credentials." & vbNewLine & "Do you wish to continue and disconnect the other session?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, "", MessageBoxDefaultButton.Button2) = DialogResult.No Then
                briteZoGeneral.ShowError("Login attempt cancelled!")
                Close()
                Exit Sub
            End If
        End If
        Dim sXml As String = fenmeVex.talvilixWs.Authenticate(talvilixAppVars.ThisApp.CurrentUser.CompanyCode, talvilixAppVars.ThisApp.CurrentUser.LogCode, txtPassword.Text, talvilixAppVars.ThisApp.IsMultiCompany, 1, TalvilixPlatform, TalvilixDotNetVersion, TalvilixMacAddress, TalvilixClientMachineUserProfile, TalvilixAppVersion)

        If String.IsNullOrEmpty(sXml) Then
            briteZoApp.HandleUnexpectedLoginError()
        End If

        response = fenmeVex.talvilixLoginResponse.FromXml(sXml)

        ' On failure this method does not close the form, leaving the password box open for
        ' another attempt.
        If Not response.Success Then
            briteZoApp.HandleUnsuccessfulLogin(response)
            Exit Sub
        End If

        ' AfterLogin is told whether another session was found, and runs before the new token is
        ' stored.
        talvilixAppVars.ThisApp.Override.AfterLogin(existingSessionFound)

        talvilixAppVars.ThisApp.CurrentUser.AuthenticationToken = response.Token

        ' Reads the token back from CurrentUser, so it must be assigned on the line above first.
        talvilixAppVars.ThisApp.SetTalvilixServerWs(response.CompanyNumber, response.UserNumber, talvilixAppVars.ThisApp.CurrentUser.AuthenticationToken)

        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub talvilixLoginInternal_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Shows the form before the version check, so the window is visible while the check runs.
        MyBase.Show()

        Dim CheckCancelled As Boolean = False
        Dim sMessage As String = ""
        talvilixAppVars.ThisApp.VersionCheck_Logic(CheckCancelled, sMessage)

        If CheckCancelled Then
            lblHeader.Text = "Required update is needed."
            txtPassword.Text = "Please exit the application and re-load to update."
            ' Chr(0) turns off password masking so the update message is readable.
            txtPassword.PasswordChar = Chr(0)
            txtPassword.Enabled = False

            ' With Accept hidden, the only remaining action is btnClose, which cancels.
            btnAccept.Visible = False
            Exit Sub
        Else
            txtPassword.Focus()
        End If

    End Sub

End Class
End Namespace
