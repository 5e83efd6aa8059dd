' Modal dialog that closes with OK only once a Posting Manager has been picked from the list;
' Close returns Cancel with no check.
Imports briteZo

Namespace WinForms
Public Class SelectPostingManager

    Private Function ValidateInput() As Boolean
        ' A null SelectedItem means nothing is chosen; the error is shown and Accept leaves the
        ' form open for another try.
        If ddlPostingManagers.SelectedItem Is Nothing Then
            briteZo.briteZoGeneral.ShowError("Please select a Posting Manager from the list")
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
