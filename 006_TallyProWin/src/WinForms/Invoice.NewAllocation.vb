' Copies memo text from the selected cost rows of the current phase onto each selected invoice
' line that is linked to a cost allocation. It also declares a structure that holds one invoice's
' item text and its decimal totals.
Imports Tools.General
Imports briteZo.briteZoGeneral

Namespace WinForms
Partial Public Class Invoice
    Inherits briteZo.briteZoForms.cslPopup


    Private Sub btnUseNewAllocation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUseNewAllocation.Click
        ' With no selected invoice lines, the button does nothing and shows no error.
        If grdInvoiceLines.Selected Is Nothing OrElse grdInvoiceLines.Selected.Rows.Count <= 0 Then Exit Sub
        Dim itr = grdInvoiceLines.Selected.Rows.GetEnumerator

        Do While itr.MoveNext
            With itr.Current
                ' Lines whose AllocationTransactionID is not positive show an error each, and the
                ' loop moves on to the next selected line.
                If CNullI(.Cells("AllocationTransactionID").Value) > 0 Then

                    ' Every matching cost row overwrites the line's memo, so the last match wins;
                    ' with selected phase rows "A" then "B", the line ends up with "B".
                    For Each r As DataRow In grdCosts.DataSource.Tables(0).Rows
                        If CBool(r("Select")) And Val(r("Phase")) = _curPhase Then

                            ' When dates are ticked, the memo becomes the row's short-format date,
                            ' a dash, and then the memo text.
                            If ckhDates.Checked Then
                                .Cells("Memo").Value = Format(r("Date"), "Short Date") & " - " & r("Memo").ToString
                            Else
                                .Cells("Memo").Value = r("Memo").ToString
                            End If
                        End If
                    Next
                Else
                    ShowError("This line is not linked to a cost allocation")
                End If
            End With
        Loop

    End Sub

    Structure InvoiceSummary
        Dim Items As String
        Dim Net As Decimal
        Dim Tax As Decimal
        Dim Gross As Decimal
        Dim Costs As Decimal
        Dim WOffs As Decimal
    End Structure

End Class
End Namespace
