' Shows a modal error dialog with the application name as its header and a translated message as
' its body. It also offers a link that opens a connection-test dialog for the online web service
' and its failover address. Set Message before calling Open.
Namespace briteZoForms
Public Class talvilixErrorBox
    Private _Message As String
    Public Property Message As String
        Get
            Return _Message
        End Get
        Set(value As String)
            _Message = value
        End Set
    End Property

    Public Overloads Sub Open()
        Me.lblHeader.Text = talvilixAppVars.ThisApp.Name
        ' The stored message is translated only here, so a Message set after Open has no effect on
        ' the text shown.
        Me.lblError.Text = talvilixAppVars.ThisApp.TranslateText(_Message)
        Me.ShowDialog()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub hplTestConnection_LinkClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles hplTestConnection.LinkClicked
        Dim oTestForm As New talvilixConnectionTest
        oTestForm.Url = talvilixAppVars.ThisApp.OnlineWebServiceUrl
        oTestForm.FailoverUrl = talvilixAppVars.ThisApp.OnlineWebServiceUrlFailover
        oTestForm.Proxy = talvilixAppVars.ThisApp.Proxy
        ' The test runs before the dialog is shown, so its results are ready when it appears. A
        ' form opened with ShowDialog is not disposed on close, hence the explicit Dispose.
        oTestForm.TestConnection()
        oTestForm.ShowDialog()
        oTestForm.Dispose()
    End Sub
End Class
End Namespace
