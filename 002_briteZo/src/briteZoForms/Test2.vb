' Declares a class with one button click handler that does nothing yet.
Namespace briteZoForms
Public Class Test2

    ''' <summary>
    ''' Clicking the button runs no code, since the body is empty.
    ''' </summary>
    Private Sub TalvilixGoButton1_Click(sender As Object, e As EventArgs) Handles TalvilixGoButton1.Click

    End Sub
End Class
End Namespace
