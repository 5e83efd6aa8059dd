' Fills the dialog's address boxes from the address picker, joining paired parts with commas, and
' closes with OK on accept.
Namespace WinForms
Public Class InvoiceAddress

  Private Sub btnAccept_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAccept.Click
    Me.DialogResult = System.Windows.Forms.DialogResult.OK
    Me.Close()
  End Sub

  Private Sub addressPicker_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles addressPicker.ValueChanged
    Dim x As briteZo.cslUserControls.cslAddressPicker = CType(sender, briteZo.cslUserControls.cslAddressPicker)
    ' Laid out as the client form's SmartAddress: name and street, then Additional1 and 2.
    Me.txtCustAddress1.Text = JoinParts(x.NameNumberBusiness, x.Street)
    Me.txtCustAddress2.Text = JoinParts(x.Additional1, x.Additional2)
    Me.txtCustAddress3.Text = x.Additional3
    ' Country is blanked on every pick, so any earlier entry is lost.
    Me.txtCustCountry.Text = ""
    Me.txtCustCounty.Text = x.County
    Me.txtCustPostcode.Text = x.Postcode
    Me.txtCustPostTown.Text = x.PostTown
  End Sub

  Private Function JoinParts(ByVal ParamArray parts() As String) As String
    Dim kept As New System.Collections.Generic.List(Of String)
    For Each p As String In parts
      ' Null or blank parts are dropped so no stray comma appears, e.g. ("12", "High St") gives
      ' "12, High St", ("12", "") gives "12" and all-blank gives "".
      If p IsNot Nothing AndAlso p.Trim() <> "" Then kept.Add(p)
    Next
    Return String.Join(", ", kept.ToArray())
  End Function

End Class
End Namespace
