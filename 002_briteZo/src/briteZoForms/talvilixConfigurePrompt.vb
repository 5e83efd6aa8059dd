' Shows a prompt whose link label text is run through the application's text translation on load,
' and whose link opens the initial configuration URL, showing any launch failure in a warning box.
Namespace briteZoForms
Public Class talvilixConfigurePrompt

    Private Sub talvilixConfigurePrompt_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        hplConfig.Value = talvilixAppVars.ThisApp.TranslateText(CStr(hplConfig.Value))
    End Sub

    Private Sub hplConfig_LinkClicked(ByVal sender As Object, ByVal e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles hplConfig.LinkClicked
        Try
            Process.Start(talvilixAppVars.ThisApp.InitialConfigurationUrl)
        Catch ex As Exception
            MessageBox.Show(Me, ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

    End Sub
End Class
End Namespace
