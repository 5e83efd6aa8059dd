Namespace WinForms
Public Class InvoiceAddress

  Private Sub btnAccept_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAccept.Click
    Me.DialogResult = System.Windows.Forms.DialogResult.OK
    Me.Close()
  End Sub

  Private Sub addressPicker_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles addressPicker.ValueChanged
    Dim x As briteZo.cslUserControls.cslAddressPicker = CType(sender, briteZo.cslUserControls.cslAddressPicker)
    ' Street and NameNumberBusiness are not copied into any box.
    Me.txtCustAddress1.Text = x.Additional1
    Me.txtCustAddress2.Text = x.Additional2
    Me.txtCustAddress3.Text = x.Additional3
    ' Country is blanked on each pick, so a country typed earlier never stays beside the newly
    ' picked address.
    Me.txtCustCountry.Text = ""
    Me.txtCustCounty.Text = x.County
    Me.txtCustPostcode.Text = x.Postcode
    Me.txtCustPostTown.Text = x.PostTown
  End Sub

End Class
End Namespace
