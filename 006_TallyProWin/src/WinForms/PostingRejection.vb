' Modal dialog that insists on a non-empty rejection reason before closing with OK; Close always
' returns Cancel without checking anything.
Imports briteZo

Namespace WinForms
Public Class PostingRejection

    Private Function ValidateInput() As Boolean
        ' Only an exactly empty string fails here; a reason made of spaces passes, so the caller
        ' may receive a blank reason.
        If txtReason.Text = "" Then
            briteZo.briteZoGeneral.ShowError("No reason provided. Please enter a reason and click Accept")
            Return False
        Else
            Return True
        End If
    End Function

    Private Sub btnAccept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAccept.Click
        If ValidateInput() Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If

    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
End Namespace
