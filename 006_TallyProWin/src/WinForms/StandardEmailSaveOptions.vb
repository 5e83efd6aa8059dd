' Shows a popup with three checkboxes whose states are read back through read-only properties, and
' closes with an OK or Cancel dialog result.
Namespace WinForms
Public Class StandardEmailSaveOptions
    Inherits briteZo.briteZoForms.cslPopup

    ReadOnly Property Send As Boolean
        Get
            Return chkSend.Checked
        End Get
    End Property

    ReadOnly Property Save As Boolean
        Get
            Return chkSave.Checked
        End Get
    End Property

    ReadOnly Property StoreAction As Boolean
        Get
            Return chkStoreAction.Checked
        End Get
    End Property

    Private Sub btnAccept_Click(sender As Object, e As EventArgs) Handles btnAccept.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub chk_CheckedChanged(sender As Object, e As EventArgs) Handles chkSend.CheckedChanged, chkStoreAction.CheckedChanged, chkSave.CheckedChanged
        SetOptions()
    End Sub

    Private Sub SetOptions()
        ' Runs on every checkbox change. Store-action is left out of this test, so ticking it
        ' alone never enables accept. With send and save both clear, the dialog cannot be
        ' accepted.
        btnAccept.Enabled = (chkSend.Checked Or chkSave.Checked)
    End Sub

End Class
End Namespace
