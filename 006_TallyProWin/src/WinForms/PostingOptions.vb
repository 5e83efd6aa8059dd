' Modal dialog for choosing one posting option: Accept returns OK only when an option is checked,
' Close returns Cancel, and checking an item drawn in dark gray clears the choice so it cannot be
' accepted.
Imports briteZo.briteZoGeneral

Namespace WinForms
Public Class PostingOptions

    Private Sub NewPostingBatch_Load(ByVal sender As System.Object,
                                     ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Header = "Posting Options"

    End Sub

    Private Sub btnAccept_Click(ByVal sender As System.Object,
                                ByVal e As System.EventArgs) Handles btnAccept.Click

        ' A negative index means nothing is checked, including after a grayed item was cleared.
        If Me.opsOptions.CheckedIndex < 0 Then

            ShowError("No Option Selected")
            Exit Sub

        End If

        Me.DialogResult = DialogResult.OK
        Me.Close()

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object,
                               ByVal e As System.EventArgs) Handles btnClose.Click

        Me.DialogResult = DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub opsOptions_ValueChanged(ByVal sender As System.Object,
                                        ByVal e As System.EventArgs) Handles opsOptions.ValueChanged

        Dim intIndex As Integer

        intIndex = Me.opsOptions.CheckedIndex

        ' Also ends any further call raised when the clearing below resets the index.
        If intIndex = -1 Then Exit Sub

        ' Dark gray text marks an option that cannot be chosen.
        If Me.opsOptions.CheckedItem.Appearance.ForeColor = Color.DarkGray Then

            Me.opsOptions.CheckedIndex = -1

        End If

    End Sub
End Class
End Namespace
