' A dialog for editing the application's web service, failover and help URLs and its proxy
' settings, shown as a talvilixPopup. On load, the controls are filled from
' talvilixAppVars.ThisApp and the controls that can be used are set. Accept and Test both run the
' same validation first. BuildProxy turns the current control values into a proxy object, so a
' test uses unsaved values. Save writes the settings to user settings, then updates ThisApp and
' refreshes its server web service.
Namespace briteZoForms
Public Class talvilixConnectionSettings
    Inherits talvilixPopup

#Region " Events and Methods "

    Private Sub talvilixConnectionSettings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        LoadSettings()
        SetEnabled()
    End Sub
    ''' <summary>
    ''' Proxy controls keep their designer defaults when ThisApp.Proxy is Nothing, so the dialog can
    ''' open before any proxy has been saved.
    ''' </summary>
    Private Sub LoadSettings()
        txtServer_Online.Text = talvilixAppVars.ThisApp.OnlineWebServiceUrl
        txtServer_Failover.Text = talvilixAppVars.ThisApp.OnlineWebServiceUrlFailover
        txtServer_Help.Text = talvilixAppVars.ThisApp.OnlineHelpUrl
        If talvilixAppVars.ThisApp.Proxy IsNot Nothing Then
            With talvilixAppVars.ThisApp.Proxy
                chkUseProxy.Checked = .UseProxy
                txtProxyServer.Text = .ProxyAddress
                chkBypassLocal.Checked = .BypassLocal
                chkUseDefaultProxy.Checked = .UseDefaultProxy
                chkUseDefaultCredentials.Checked = .UseDefaultCredentials
                chkUseCredentials.Checked = .UseCredentials
                txtUserName.Text = .UserName
                txtPassword.Text = .Password
                txtDomain.Text = .Domain
                chkSaveCredentials.Checked = .SaveCredentials
            End With
        End If
    End Sub
    Private Sub CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles chkUseProxy.CheckedChanged, chkUseCredentials.CheckedChanged
        SetEnabled()
    End Sub
    ''' <summary>
    ''' Disabling the credentials group also disables the inner credentials panel, whatever
    ''' chkUseCredentials says.
    ''' </summary>
    Private Sub SetEnabled()
        pnlProxyOuter.Enabled = chkUseProxy.Checked
        grpCredentials.Enabled = chkUseProxy.Checked
        pnlCredentialsOuter.Enabled = chkUseCredentials.Checked
    End Sub

    Private Sub btnAccept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAccept.Click
        If ValidateInput() Then
            If Save() Then Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Proxy fields are checked only when the proxy is in use. A server address is needed only
    ''' without the default proxy. Default and explicit credentials exclude each other, and a user
    ''' name is checked only when they do not clash. Every error is shown in a single message.
    ''' </summary>
    Private Function ValidateInput() As Boolean
        Dim errors As New fenmeVex.talvilixErrorCollection
        If chkUseProxy.Checked Then
            If chkUseDefaultProxy.Checked = False And txtProxyServer.Text.Trim = "" Then
                errors.Add(fenmeVex.talvilixErrorMsg.NotEntered("{ProxySvr}"))
            End If
            If chkUseDefaultCredentials.Checked And chkUseCredentials.Checked Then
                errors.Add(fenmeVex.talvilixErrorMsg.Invalid(String.Format("{0} Can Not be used with ", lblUseDefaultCred.Text) & "{UseCred}"))
            Else
                If chkUseCredentials.Checked AndAlso txtUserName.Text = "" Then
                    errors.Add(fenmeVex.talvilixErrorMsg.NotEntered("{UserName}"))
                End If
            End If
        End If
        If errors.Count > 0 Then
            briteZoGeneral.ShowError(errors)
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Returns False, leaving the dialog open, if a settings write fails.
    ''' </summary>
    Private Function Save() As Boolean
        Dim settings As New Hashtable
        ' A URL is written only when it is non-blank and differs from the current value. If all
        ' three match, for example, the count stays 0 and nothing is written.
        If txtServer_Online.Text <> "" AndAlso txtServer_Online.Text <> talvilixAppVars.ThisApp.OnlineWebServiceUrl Then
            settings.Add("OnlineWebServiceUrl", txtServer_Online.Text)
        End If
        If txtServer_Failover.Text <> "" AndAlso txtServer_Failover.Text <> talvilixAppVars.ThisApp.OnlineWebServiceUrlFailover Then
            settings.Add("OnlineWebServiceUrlFailover", txtServer_Failover.Text)
        End If
        If txtServer_Help.Text <> "" AndAlso txtServer_Help.Text <> talvilixAppVars.ThisApp.OnlineHelpUrl Then
            settings.Add("OnlineHelpUrl", txtServer_Help.Text)
        End If
        If settings.Count > 0 Then
            If Not talvilixAppVars.ThisApp.WriteUserSettings(settings, "") Then Return False
        End If

        With talvilixAppVars.ThisApp
            ' A blank URL box keeps the current value instead of clearing it.
            If txtServer_Online.Text <> "" Then .OnlineWebServiceUrl = txtServer_Online.Text
            If txtServer_Failover.Text <> "" Then .OnlineWebServiceUrlFailover = txtServer_Failover.Text
            If txtServer_Help.Text <> "" Then .OnlineHelpUrl = txtServer_Help.Text
            Dim proxy As fenmeVex.talvilixProxy = BuildProxy()
            ' The proxy settings are always written under "Proxy". ThisApp.Proxy is replaced only
            ' after that write succeeds.
            If Not talvilixAppVars.ThisApp.WriteUserSettings(proxy.GetUserSettings, "Proxy") Then Return False
            talvilixAppVars.ThisApp.Proxy = proxy
            ' Runs after the URLs and the proxy are assigned, so the service is refreshed with the
            ' new values.
            talvilixAppVars.ThisApp.SetTalvilixServerWs()
        End With
        Return True
    End Function
    Private Function BuildProxy() As fenmeVex.talvilixProxy
        Return New fenmeVex.talvilixProxy With {
            .UseProxy = chkUseProxy.Checked,
            .ProxyAddress = txtProxyServer.Text,
            .BypassLocal = chkBypassLocal.Checked,
            .UseDefaultProxy = chkUseDefaultProxy.Checked,
            .UseDefaultCredentials = chkUseDefaultCredentials.Checked,
            .UseCredentials = chkUseCredentials.Checked,
            .SaveCredentials = chkSaveCredentials.Checked,
            .UserName = txtUserName.Text,
            .Password = txtPassword.Text,
            .Domain = txtDomain.Text}
    End Function

    Private Sub btnTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTest.Click
        If ValidateInput() Then
            TestConnection()
        End If
    End Sub
    ''' <summary>
    ''' The test runs before the dialog opens, and the form is disposed once the modal dialog
    ''' closes.
    ''' </summary>
    Private Sub TestConnection()
        Dim test As New talvilixConnectionTest With {.Url = txtServer_Online.Text,
            .FailoverUrl = txtServer_Failover.Text, .Proxy = BuildProxy()}
        test.TestConnection()
        test.ShowDialog()
        test.Dispose()
    End Sub

    Private Sub talvilixLogin_HelpButtonClicked(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        talvilixAppVars.ThisApp.LoadHelpPage("Connection_Settings", False)
        ' Cancelling stops the form's default help-button handling after the help page is loaded.
        e.Cancel = True
    End Sub

#End Region

End Class
End Namespace
