' Popup dialog that returns OK only when both title and author are filled in, and returns Cancel
' when closed.
Imports briteZo.briteZoGeneral

Namespace WinForms
Public Class CopyDocument
    Inherits briteZo.briteZoForms.cslPopup

    Private Sub btnAccept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAccept.Click
        ' Title is checked before author, so when both are blank only the title error shows.
        ' Return keeps the dialog open for correction.
        If txtTitle.Text = "" Then
            cslMsg("You must enter a title for the new document", MessageBoxButtons.OK, MessageBoxIcon.Error, "", MessageBoxDefaultButton.Button1)
            Return
        End If

        If txtAuthor.Text = "" Then
            cslMsg("You must enter an author for the new document", MessageBoxButtons.OK, MessageBoxIcon.Error, "", MessageBoxDefaultButton.Button1)
            Return
        End If

        ' Set before Close so that ShowDialog reports acceptance to the caller.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Cancel lets the caller tell a close apart from an accepted copy.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace
