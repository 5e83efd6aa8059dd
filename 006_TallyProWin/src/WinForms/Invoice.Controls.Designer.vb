Namespace WinForms
Partial Class Invoice
    Inherits briteZo.briteZoForms.cslPopup

    Friend WithEvents tab1 As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents UltraTabPageControl1 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl2 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents btnNext As briteZo.cslButton
    Friend WithEvents tlpData As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CslLabel9 As briteZo.cslUserControls.cslLabel
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CslLabel6 As briteZo.cslUserControls.cslLabel
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CslLabel1 As briteZo.cslUserControls.cslLabel
    Friend WithEvents CslLabel4 As briteZo.cslUserControls.cslLabel
    Friend WithEvents lblJob As briteZo.cslUserControls.cslLabel
    Friend WithEvents lblDate As briteZo.cslUserControls.cslLabel
    Friend WithEvents ddlJobs As briteZo.cslUserControls.cslDropDownList
    Friend WithEvents dtpInvDate As briteZo.cslUserControls.cslDatePicker
    Friend WithEvents txtOrderRef As briteZo.cslUserControls.cslTextBox
    Friend WithEvents UltraTabPageControl3 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents tplAllocation As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents chkToggleSelectAll As briteZo.cslUserControls.cslCheckBox
    Friend WithEvents dteFrom As briteZo.cslUserControls.cslDatePicker
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblTo As briteZo.cslUserControls.cslLabel
    Friend WithEvents dteTo As briteZo.cslUserControls.cslDatePicker
    Friend WithEvents chkShowAll As briteZo.cslUserControls.cslCheckBox
    Friend WithEvents ddlSource As briteZo.cslUserControls.cslDropDownList
    Friend WithEvents btnGo As System.Windows.Forms.PictureBox
    Friend WithEvents lblHours As briteZo.cslUserControls.cslLabel
    Friend WithEvents lblTotal As briteZo.cslUserControls.cslLabel
    Friend WithEvents CslLabel7 As briteZo.cslUserControls.cslLabel
    Friend WithEvents CslLabel5 As briteZo.cslUserControls.cslLabel
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CslLabel8 As briteZo.cslUserControls.cslLabel
    Friend WithEvents opsOptions As briteZo.cslOptionSet
    Friend WithEvents grdCosts As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CslLabel10 As briteZo.cslUserControls.cslLabel
    Friend WithEvents CslLabel11 As briteZo.cslUserControls.cslLabel
    Friend WithEvents TableLayoutPanel5 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CslLabel13 As briteZo.cslUserControls.cslLabel
    Friend WithEvents CslLabel12 As briteZo.cslUserControls.cslLabel
    Friend WithEvents tlpInvoice As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CslLabel14 As briteZo.cslUserControls.cslLabel
    Friend WithEvents CslLabel15 As briteZo.cslUserControls.cslLabel
    Friend WithEvents lblPaymentTerms As briteZo.cslUserControls.cslLabel
    Friend WithEvents CslLabel17 As briteZo.cslUserControls.cslLabel
    Friend WithEvents ddlContactName As briteZo.cslUserControls.cslDropDownList
    Friend WithEvents ddlPaymentTerms As briteZo.cslUserControls.cslDropDownList
    Friend WithEvents lblNominalCode As briteZo.cslUserControls.cslLabel
    Friend WithEvents ddlNominal As briteZo.cslUserControls.cslDropDownList
    Friend WithEvents txtAddress As briteZo.cslUserControls.cslTextBox
    Friend WithEvents txtMemo As briteZo.cslUserControls.cslTextBox
    Friend WithEvents btnBack As briteZo.cslButton
    Friend WithEvents TableLayoutPanel6 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents grdInvoiceLines As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents TableLayoutPanel7 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblCharge As briteZo.cslUserControls.cslLabel
    Friend WithEvents lblAllocated As briteZo.cslUserControls.cslLabel
    Friend WithEvents lblWriteOff As briteZo.cslUserControls.cslLabel
    Friend WithEvents CslLabel3 As briteZo.cslUserControls.cslLabel
    Friend WithEvents CslLabel19 As briteZo.cslUserControls.cslLabel
    Friend WithEvents CslLabel20 As briteZo.cslUserControls.cslLabel
End Class
End Namespace
