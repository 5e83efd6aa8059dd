' Grows the form's table layout panel by one row when the form loads.
Namespace briteZoForms
Public Class Test

    Private Sub Test_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TableLayoutPanel1.RowCount += 1
        With TableLayoutPanel1

        End With


    End Sub
End Class
End Namespace
