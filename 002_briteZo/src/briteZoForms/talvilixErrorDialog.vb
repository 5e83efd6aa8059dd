' Shows a stored message in a modal dialog titled with the application name, and reports the
' user's Yes or No choice through DialogResult.
Namespace briteZoForms
Public Class talvilixErrorDialog

    Private _Message As String

    Public Property Message() As String
        Get
            Return _Message
        End Get
        Set(ByVal value As String)
            _Message = value
        End Set
    End Property

    Public Sub Open()

        Me.lblHeader.Text = talvilixAppVars.ThisApp.Name
        ' Message must be set before Open, since it is translated and copied into the label here.
        Me.lblError.Text = talvilixAppVars.ThisApp.TranslateText(_Message)

        ' Blocks until the form closes, so callers read DialogResult after Open returns.
        Me.ShowDialog()

    End Sub

    Private Sub btnNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNo.Click

        Me.DialogResult = System.Windows.Forms.DialogResult.No

        Me.Close()

    End Sub

    Private Sub btnYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYes.Click

        Me.DialogResult = System.Windows.Forms.DialogResult.Yes

        Me.Close()

    End Sub

End Class
End Namespace
