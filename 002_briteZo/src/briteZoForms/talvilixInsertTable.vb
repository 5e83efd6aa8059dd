Imports TXTextControl

Namespace briteZoForms
    ''' <summary>
    ''' Asks for the number of rows and columns and inserts a table of that size at the input
    ''' position of the text control in tx.
    ''' </summary>
    Public Class talvilixInsertTable
        Inherits System.Windows.Forms.Form

        Public tx As TextControl
        ''' <summary>
        ''' Rows run from 1 to 100 and columns from 1 to 20, starting at 2 by 2. NumericUpDown
        ''' clamps typed values into these ranges.
        ''' </summary>
        Private ReadOnly numRows As New NumericUpDown With {.Name = "numRows", .Minimum = 1, .Maximum = 100, .Value = 2, .Location = New Point(120, 12), .Width = 70}
        Private ReadOnly numColumns As New NumericUpDown With {.Name = "numColumns", .Minimum = 1, .Maximum = 20, .Value = 2, .Location = New Point(120, 40), .Width = 70}
        Private WithEvents btnOK As New System.Windows.Forms.Button With {.Name = "btnOK", .Text = "OK", .Location = New Point(30, 76), .DialogResult = DialogResult.OK}
        Private ReadOnly btnCancel As New System.Windows.Forms.Button With {.Name = "btnCancel", .Text = "Cancel", .Location = New Point(115, 76), .DialogResult = DialogResult.Cancel}

        Public Sub New()
            MyBase.New()
            Text = "Insert Table"
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterParent
            MaximizeBox = False
            MinimizeBox = False
            ShowInTaskbar = False
            ClientSize = New Size(220, 112)
            Controls.Add(New System.Windows.Forms.Label With {.Text = "Rows:", .Location = New Point(12, 14), .AutoSize = True})
            Controls.Add(New System.Windows.Forms.Label With {.Text = "Columns:", .Location = New Point(12, 42), .AutoSize = True})
            Controls.AddRange({numRows, numColumns, btnOK, btnCancel})
            AcceptButton = btnOK
            CancelButton = btnCancel
        End Sub

        Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
            If tx Is Nothing Then Return
            ' New table IDs start at 10 and otherwise go one above the highest existing ID. For
            ' example, tables 10 and 12 give 13, while no tables, or only a table with ID 5, give
            ' 10.
            Dim nextId As Integer = 10
            For Each t As Table In tx.Tables
                If t.ID >= nextId Then nextId = t.ID + 1
            Next
            ' Tables.Add returns False when no table can go at the input position. Setting
            ' DialogResult to None then keeps the dialog open instead of letting the OK button
            ' close it.
            If Not tx.Tables.Add(CInt(numRows.Value), CInt(numColumns.Value), nextId) Then
                MessageBox.Show(Me, "A table cannot be inserted here.", Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                DialogResult = DialogResult.None
            End If
        End Sub
    End Class
End Namespace
