Imports TXTextControl

Namespace briteZoForms
    ''' <summary>
    ''' Page size and margins of a text control's document, entered in millimetres (the control
    ''' keeps them in hundredths of an inch).
    ''' </summary>
    Public Class talvilixPageSetup
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' 25.4 mm per inch divided by 100 gives 0.254 mm per hundredth of an inch.
        ''' </summary>
        Private Const MmPerUnit As Decimal = 0.254D
        Private _tx As TextControl
        ''' <summary>
        ''' The row argument places each field at 12 + row × 27, matching the captions at 14 + i ×
        ''' 27. Field order must therefore match the captions array.
        ''' </summary>
        Private ReadOnly numWidth As NumericUpDown = NewField("numWidth", 0)
        Private ReadOnly numHeight As NumericUpDown = NewField("numHeight", 1)
        Private ReadOnly numLeft As NumericUpDown = NewField("numLeft", 2)
        Private ReadOnly numTop As NumericUpDown = NewField("numTop", 3)
        Private ReadOnly numRight As NumericUpDown = NewField("numRight", 4)
        Private ReadOnly numBottom As NumericUpDown = NewField("numBottom", 5)
        Private WithEvents btnOK As New System.Windows.Forms.Button With {.Name = "btnOK", .Text = "OK", .Location = New Point(60, 180), .DialogResult = DialogResult.OK}
        Private ReadOnly btnCancel As New System.Windows.Forms.Button With {.Name = "btnCancel", .Text = "Cancel", .Location = New Point(145, 180), .DialogResult = DialogResult.Cancel}

        Public Sub New()
            MyBase.New()
            Text = "Page Setup"
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterParent
            MaximizeBox = False
            MinimizeBox = False
            ShowInTaskbar = False
            ClientSize = New Size(240, 216)
            Dim captions As String() = {"Width (mm):", "Height (mm):", "Left margin:", "Top margin:", "Right margin:", "Bottom margin:"}
            For i As Integer = 0 To captions.Length - 1
                Controls.Add(New System.Windows.Forms.Label With {.Text = captions(i), .Location = New Point(12, 14 + i * 27), .AutoSize = True})
            Next
            Controls.AddRange({numWidth, numHeight, numLeft, numTop, numRight, numBottom, btnOK, btnCancel})
            AcceptButton = btnOK
            CancelButton = btnCancel
        End Sub

        Private Shared Function NewField(name As String, row As Integer) As NumericUpDown
            ' Each field accepts 0 to 2000 mm with one decimal place.
            Return New NumericUpDown With {.Name = name, .DecimalPlaces = 1, .Maximum = 2000, .Location = New Point(120, 12 + row * 27), .Width = 90}
        End Function

        ''' <summary>
        ''' Shows the dialog for the document in tx and applies the values when OK is pressed.
        ''' </summary>
        Public Overloads Function ShowDialog(tx As TextControl) As DialogResult
            ' Only this overload stores the control in _tx, which btnOK_Click writes back to.
            _tx = tx
            ' For example, a width of 827 units gives 827 × 0.254 = 210.058, which is shown as
            ' 210.1 mm.
            numWidth.Value = ToMm(tx.PageSize.Width)
            numHeight.Value = ToMm(tx.PageSize.Height)
            numLeft.Value = ToMm(tx.PageMargins.Left)
            numTop.Value = ToMm(tx.PageMargins.Top)
            numRight.Value = ToMm(tx.PageMargins.Right)
            numBottom.Value = ToMm(tx.PageMargins.Bottom)
            ' Passing tx as the owner centres the dialog over the text control's window.
            Return MyBase.ShowDialog(tx)
        End Function

        Private Shared Function ToMm(units As Double) As Decimal
            ' The value is rounded to the field's one decimal place and capped at 2000, so
            ' assigning it to a field with Maximum 2000 does not throw.
            Return Math.Min(2000D, Math.Round(CDec(units) * MmPerUnit, 1))
        End Function

        Private Shared Function FromMm(mm As Decimal) As Double
            ' Going back, 210.1 mm gives 210.1 / 0.254 ≈ 827.17 units.
            Return CDbl(mm / MmPerUnit)
        End Function

        Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
            ' Margins that fill the page exactly also fail. For example, width 210 with left 105
            ' and right 105 gives 210 >= 210, so the values are rejected.
            If numLeft.Value + numRight.Value >= numWidth.Value OrElse numTop.Value + numBottom.Value >= numHeight.Value Then
                MessageBox.Show(Me, "The margins do not fit on the page.", Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' None cancels the close that the OK button's DialogResult would otherwise cause,
                ' so the user can correct the values.
                DialogResult = DialogResult.None
                Return
            End If
            ' The page size is written before the margins.
            _tx.PageSize = New PageSize(FromMm(numWidth.Value), FromMm(numHeight.Value))
            _tx.PageMargins = New PageMargins(FromMm(numLeft.Value), FromMm(numTop.Value), FromMm(numRight.Value), FromMm(numBottom.Value))
        End Sub
    End Class
End Namespace
