' Dialog that collects a date range, returning OK only when the To date is not before the From
' date, and Cancel from Close.
Namespace WinForms
Public Class AppointmentsDelete


    Private Sub btnAccept_Click(sender As Object, e As EventArgs) Handles btnAccept.Click
        ' Equal dates pass, and on failure the dialog stays open for correction.
        If dtpToDate.Value < dtpFromDate.Value Then
            MsgBox("To Date Is Earlier Than From Date")
        Else
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub


    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
End Namespace
