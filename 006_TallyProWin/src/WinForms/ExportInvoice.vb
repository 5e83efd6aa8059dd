' Dialog for choosing a CSV file to export invoices to. Accept closes with OK only once a file
' name has been entered, and Close returns Cancel. The file name editor's button opens a save
' dialog that fills in the path, and changing the radio selection enables that button.
Imports briteZo.briteZoGeneral

Namespace WinForms
Public Class ExportInvoice
    Inherits briteZo.briteZoForms.cslPopup


    Private Sub ExportInvoice_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Header = "Export Invoices"

    End Sub

    Private Sub btnAccept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAccept.Click
        ' An empty path keeps the dialog open, so the caller never gets OK without a file name.
        If txtFileName.Text = "" Then
            ShowError("No Export File Selected")
            Exit Sub
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub rblSelect_ValueChanged(sender As Object, e As EventArgs) Handles rblSelect.ValueChanged
        ' Enables the first right-hand button on the file name editor, so browsing is only
        ' possible once a selection has been made.
        txtFileName.ButtonsRight(0).Enabled = True
    End Sub

    Private Sub txtFileName_EditorButtonClick(sender As Object, e As Infragistics.Win.UltraWinEditors.EditorButtonEventArgs) Handles txtFileName.EditorButtonClick
        With fleSaveFile
            .AddExtension = True
            .DefaultExt = "csv"
            .Filter = "*.csv|*.csv"
            ' Only a dialog that was not cancelled overwrites the path; with AddExtension and
            ' DefaultExt set, a name typed without an extension gets ".csv" appended.
            If .ShowDialog <> System.Windows.Forms.DialogResult.Cancel Then
                txtFileName.Text = .FileName
            End If
        End With
    End Sub

End Class
End Namespace
