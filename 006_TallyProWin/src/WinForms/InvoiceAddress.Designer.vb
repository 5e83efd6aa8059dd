Namespace WinForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InvoiceAddress
    Inherits briteZo.briteZoForms.cslPopup

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
      Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
      Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
      Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
      Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
      Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
      Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
      Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
      Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
      Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
      Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
      Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
      Me.btnAccept = New briteZo.cslButton()
      Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
      Me.lblCustomerLabel = New briteZo.cslUserControls.cslLabel()
      Me.lblCustAddress1 = New briteZo.cslUserControls.cslLabel()
      Me.lblCustAddress2 = New briteZo.cslUserControls.cslLabel()
      Me.lblCustAddress3 = New briteZo.cslUserControls.cslLabel()
      Me.lblCustPostTown = New briteZo.cslUserControls.cslLabel()
      Me.lblCustCounty = New briteZo.cslUserControls.cslLabel()
      Me.lblCustPostcode = New briteZo.cslUserControls.cslLabel()
      Me.txtCustAddress1 = New briteZo.cslUserControls.cslTextBox()
      Me.txtCustAddress2 = New briteZo.cslUserControls.cslTextBox()
      Me.txtCustAddress3 = New briteZo.cslUserControls.cslTextBox()
      Me.txtCustPostTown = New briteZo.cslUserControls.cslTextBox()
      Me.txtCustCounty = New briteZo.cslUserControls.cslTextBox()
      Me.txtCustPostcode = New briteZo.cslUserControls.cslTextBox()
      Me.CslLabel1 = New briteZo.cslUserControls.cslLabel()
      Me.txtCustCountry = New briteZo.cslUserControls.cslTextBox()
      Me.CslLabel3 = New briteZo.cslUserControls.cslLabel()
      Me.addressPicker = New briteZo.cslUserControls.cslAddressPicker()
      Me.TableLayoutPanel1.SuspendLayout()
      CType(Me.txtCustAddress1,System.ComponentModel.ISupportInitialize).BeginInit
      CType(Me.txtCustAddress2,System.ComponentModel.ISupportInitialize).BeginInit
      CType(Me.txtCustAddress3,System.ComponentModel.ISupportInitialize).BeginInit
      CType(Me.txtCustPostTown,System.ComponentModel.ISupportInitialize).BeginInit
      CType(Me.txtCustCounty,System.ComponentModel.ISupportInitialize).BeginInit
      CType(Me.txtCustPostcode,System.ComponentModel.ISupportInitialize).BeginInit
      CType(Me.txtCustCountry,System.ComponentModel.ISupportInitialize).BeginInit
      Me.SuspendLayout
      '
      'btnClose
      '
      Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
      Me.btnClose.Location = New System.Drawing.Point(705, 355)
      Me.btnClose.TabIndex = 8
      '
      'btnAccept
      '
      Me.btnAccept.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
      Appearance1.BackColor = System.Drawing.Color.White
      Appearance1.BackColor2 = System.Drawing.Color.DarkGray
      Appearance1.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
      Appearance1.BorderColor = System.Drawing.Color.SlateBlue
      Me.btnAccept.Appearance = Appearance1
      Me.btnAccept.Font = New System.Drawing.Font("Tahoma", 8!)
      Appearance2.BackColor = System.Drawing.Color.Silver
      Appearance2.BackColor2 = System.Drawing.Color.White
      Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.ForwardDiagonal
      Me.btnAccept.HotTrackAppearance = Appearance2
      Me.btnAccept.Location = New System.Drawing.Point(624, 355)
      Me.btnAccept.Name = "btnAccept"
      Me.btnAccept.Size = New System.Drawing.Size(75, 23)
      Me.btnAccept.TabIndex = 6
      Me.btnAccept.Text = "Accept"
      Me.btnAccept.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
      Me.btnAccept.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
      Me.btnAccept.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
      '
      'TableLayoutPanel1
      '
      Me.TableLayoutPanel1.ColumnCount = 3
      Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 9.090909!))
      Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.54802!))
      Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 78.48911!))
      Me.TableLayoutPanel1.Controls.Add(Me.lblCustomerLabel, 0, 0)
      Me.TableLayoutPanel1.Controls.Add(Me.lblCustAddress1, 1, 3)
      Me.TableLayoutPanel1.Controls.Add(Me.lblCustAddress2, 1, 4)
      Me.TableLayoutPanel1.Controls.Add(Me.lblCustAddress3, 1, 5)
      Me.TableLayoutPanel1.Controls.Add(Me.lblCustPostTown, 1, 6)
      Me.TableLayoutPanel1.Controls.Add(Me.lblCustCounty, 1, 7)
      Me.TableLayoutPanel1.Controls.Add(Me.lblCustPostcode, 1, 8)
      Me.TableLayoutPanel1.Controls.Add(Me.txtCustAddress1, 2, 3)
      Me.TableLayoutPanel1.Controls.Add(Me.txtCustAddress2, 2, 4)
      Me.TableLayoutPanel1.Controls.Add(Me.txtCustAddress3, 2, 5)
      Me.TableLayoutPanel1.Controls.Add(Me.txtCustPostTown, 2, 6)
      Me.TableLayoutPanel1.Controls.Add(Me.txtCustCounty, 2, 7)
      Me.TableLayoutPanel1.Controls.Add(Me.txtCustPostcode, 2, 8)
      Me.TableLayoutPanel1.Controls.Add(Me.CslLabel1, 1, 9)
      Me.TableLayoutPanel1.Controls.Add(Me.txtCustCountry, 2, 9)
      Me.TableLayoutPanel1.Controls.Add(Me.CslLabel3, 1, 1)
      Me.TableLayoutPanel1.Controls.Add(Me.addressPicker, 2, 1)
      Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 37)
      Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
      Me.TableLayoutPanel1.RowCount = 10
      Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20!))
      Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30!))
      Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30!))
      Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30!))
      Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30!))
      Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30!))
      Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30!))
      Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30!))
      Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30!))
      Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20!))
      Me.TableLayoutPanel1.Size = New System.Drawing.Size(781, 304)
      Me.TableLayoutPanel1.TabIndex = 10
      '
      'lblCustomerLabel
      '
      Appearance3.TextVAlignAsString = "Middle"
      Me.lblCustomerLabel.Appearance = Appearance3
      Me.TableLayoutPanel1.SetColumnSpan(Me.lblCustomerLabel, 2)
      Me.lblCustomerLabel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
      Me.lblCustomerLabel.Location = New System.Drawing.Point(3, 3)
      Me.lblCustomerLabel.Name = "lblCustomerLabel"
      Me.lblCustomerLabel.Size = New System.Drawing.Size(63, 11)
      Me.lblCustomerLabel.TabIndex = 39
      Me.lblCustomerLabel.Text = "Customer"
      Me.lblCustomerLabel.UseMnemonic = false
      '
      'lblCustAddress1
      '
      Appearance4.TextVAlignAsString = "Middle"
      Me.lblCustAddress1.Appearance = Appearance4
      Me.lblCustAddress1.Location = New System.Drawing.Point(73, 83)
      Me.lblCustAddress1.Name = "lblCustAddress1"
      Me.lblCustAddress1.Size = New System.Drawing.Size(61, 14)
      Me.lblCustAddress1.TabIndex = 33
      Me.lblCustAddress1.Text = "Address 1 :"
      Me.lblCustAddress1.UseMnemonic = false
      '
      'lblCustAddress2
      '
      Appearance5.TextVAlignAsString = "Middle"
      Me.lblCustAddress2.Appearance = Appearance5
      Me.lblCustAddress2.Location = New System.Drawing.Point(73, 113)
      Me.lblCustAddress2.Name = "lblCustAddress2"
      Me.lblCustAddress2.Size = New System.Drawing.Size(61, 13)
      Me.lblCustAddress2.TabIndex = 34
      Me.lblCustAddress2.Text = "Address 2 :"
      Me.lblCustAddress2.UseMnemonic = false
      '
      'lblCustAddress3
      '
      Appearance6.TextVAlignAsString = "Middle"
      Me.lblCustAddress3.Appearance = Appearance6
      Me.lblCustAddress3.Location = New System.Drawing.Point(73, 143)
      Me.lblCustAddress3.Name = "lblCustAddress3"
      Me.lblCustAddress3.Size = New System.Drawing.Size(67, 10)
      Me.lblCustAddress3.TabIndex = 35
      Me.lblCustAddress3.Text = "Address 3 :"
      Me.lblCustAddress3.UseMnemonic = false
      '
      'lblCustPostTown
      '
      Appearance7.TextVAlignAsString = "Middle"
      Me.lblCustPostTown.Appearance = Appearance7
      Me.lblCustPostTown.Location = New System.Drawing.Point(73, 173)
      Me.lblCustPostTown.Name = "lblCustPostTown"
      Me.lblCustPostTown.Size = New System.Drawing.Size(72, 13)
      Me.lblCustPostTown.TabIndex = 36
      Me.lblCustPostTown.Text = "Post Town :"
      Me.lblCustPostTown.UseMnemonic = false
      '
      'lblCustCounty
      '
      Appearance8.TextVAlignAsString = "Middle"
      Me.lblCustCounty.Appearance = Appearance8
      Me.lblCustCounty.Location = New System.Drawing.Point(73, 203)
      Me.lblCustCounty.Name = "lblCustCounty"
      Me.lblCustCounty.Size = New System.Drawing.Size(54, 11)
      Me.lblCustCounty.TabIndex = 37
      Me.lblCustCounty.Text = "County :"
      Me.lblCustCounty.UseMnemonic = false
      '
      'lblCustPostcode
      '
      Appearance9.TextVAlignAsString = "Middle"
      Me.lblCustPostcode.Appearance = Appearance9
      Me.lblCustPostcode.Location = New System.Drawing.Point(73, 233)
      Me.lblCustPostcode.Name = "lblCustPostcode"
      Me.lblCustPostcode.Size = New System.Drawing.Size(61, 11)
      Me.lblCustPostcode.TabIndex = 38
      Me.lblCustPostcode.Text = "Postcode :"
      Me.lblCustPostcode.UseMnemonic = false
      '
      'txtCustAddress1
      '
      Me.txtCustAddress1.AcceptsReturn = true
      Me.txtCustAddress1.ButtonText = Nothing
      Me.txtCustAddress1.ForceUpperCase = false
      Me.txtCustAddress1.HasButton = false
      Me.txtCustAddress1.IsHyperlink = false
      Me.txtCustAddress1.Location = New System.Drawing.Point(170, 83)
      Me.txtCustAddress1.MaxLength = 30
      Me.txtCustAddress1.MultiLineDropDown = false
      Me.txtCustAddress1.MultiLineDropDownRowSpan = CType(0,Byte)
      Me.txtCustAddress1.MultiLineNormal = false
      Me.txtCustAddress1.Name = "txtCustAddress1"
      Me.txtCustAddress1.ShowOverflowIndicator = true
      Me.txtCustAddress1.Size = New System.Drawing.Size(220, 22)
      Me.txtCustAddress1.TabIndex = 0
      '
      'txtCustAddress2
      '
      Me.txtCustAddress2.AcceptsReturn = true
      Me.txtCustAddress2.ButtonText = Nothing
      Me.txtCustAddress2.ForceUpperCase = false
      Me.txtCustAddress2.HasButton = false
      Me.txtCustAddress2.IsHyperlink = false
      Me.txtCustAddress2.Location = New System.Drawing.Point(170, 113)
      Me.txtCustAddress2.MaxLength = 30
      Me.txtCustAddress2.MultiLineDropDown = false
      Me.txtCustAddress2.MultiLineDropDownRowSpan = CType(0,Byte)
      Me.txtCustAddress2.MultiLineNormal = false
      Me.txtCustAddress2.Name = "txtCustAddress2"
      Me.txtCustAddress2.ShowOverflowIndicator = true
      Me.txtCustAddress2.Size = New System.Drawing.Size(220, 22)
      Me.txtCustAddress2.TabIndex = 1
      '
      'txtCustAddress3
      '
      Me.txtCustAddress3.AcceptsReturn = true
      Me.txtCustAddress3.ButtonText = Nothing
      Me.txtCustAddress3.ForceUpperCase = false
      Me.txtCustAddress3.HasButton = false
      Me.txtCustAddress3.IsHyperlink = false
      Me.txtCustAddress3.Location = New System.Drawing.Point(170, 143)
      Me.txtCustAddress3.MaxLength = 30
      Me.txtCustAddress3.MultiLineDropDown = false
      Me.txtCustAddress3.MultiLineDropDownRowSpan = CType(0,Byte)
      Me.txtCustAddress3.MultiLineNormal = false
      Me.txtCustAddress3.Name = "txtCustAddress3"
      Me.txtCustAddress3.ShowOverflowIndicator = true
      Me.txtCustAddress3.Size = New System.Drawing.Size(220, 22)
      Me.txtCustAddress3.TabIndex = 2
      '
      'txtCustPostTown
      '
      Me.txtCustPostTown.AcceptsReturn = true
      Me.txtCustPostTown.ButtonText = Nothing
      Me.txtCustPostTown.ForceUpperCase = false
      Me.txtCustPostTown.HasButton = false
      Me.txtCustPostTown.IsHyperlink = false
      Me.txtCustPostTown.Location = New System.Drawing.Point(170, 173)
      Me.txtCustPostTown.MaxLength = 20
      Me.txtCustPostTown.MultiLineDropDown = false
      Me.txtCustPostTown.MultiLineDropDownRowSpan = CType(0,Byte)
      Me.txtCustPostTown.MultiLineNormal = false
      Me.txtCustPostTown.Name = "txtCustPostTown"
      Me.txtCustPostTown.ShowOverflowIndicator = true
      Me.txtCustPostTown.Size = New System.Drawing.Size(220, 22)
      Me.txtCustPostTown.TabIndex = 3
      '
      'txtCustCounty
      '
      Me.txtCustCounty.AcceptsReturn = true
      Me.txtCustCounty.ButtonText = Nothing
      Me.txtCustCounty.ForceUpperCase = false
      Me.txtCustCounty.HasButton = false
      Me.txtCustCounty.IsHyperlink = false
      Me.txtCustCounty.Location = New System.Drawing.Point(170, 203)
      Me.txtCustCounty.MaxLength = 20
      Me.txtCustCounty.MultiLineDropDown = false
      Me.txtCustCounty.MultiLineDropDownRowSpan = CType(0,Byte)
      Me.txtCustCounty.MultiLineNormal = false
      Me.txtCustCounty.Name = "txtCustCounty"
      Me.txtCustCounty.ShowOverflowIndicator = true
      Me.txtCustCounty.Size = New System.Drawing.Size(220, 22)
      Me.txtCustCounty.TabIndex = 4
      '
      'txtCustPostcode
      '
      Me.txtCustPostcode.AcceptsReturn = true
      Me.txtCustPostcode.ButtonText = Nothing
      Me.txtCustPostcode.ForceUpperCase = false
      Me.txtCustPostcode.HasButton = false
      Me.txtCustPostcode.IsHyperlink = false
      Me.txtCustPostcode.Location = New System.Drawing.Point(170, 233)
      Me.txtCustPostcode.MaxLength = 15
      Me.txtCustPostcode.MultiLineDropDown = false
      Me.txtCustPostcode.MultiLineDropDownRowSpan = CType(0,Byte)
      Me.txtCustPostcode.MultiLineNormal = false
      Me.txtCustPostcode.Name = "txtCustPostcode"
      Me.txtCustPostcode.ShowOverflowIndicator = true
      Me.txtCustPostcode.Size = New System.Drawing.Size(220, 22)
      Me.txtCustPostcode.TabIndex = 5
      '
      'CslLabel1
      '
      Appearance10.TextVAlignAsString = "Middle"
      Me.CslLabel1.Appearance = Appearance10
      Me.CslLabel1.Location = New System.Drawing.Point(73, 263)
      Me.CslLabel1.Name = "CslLabel1"
      Me.CslLabel1.Size = New System.Drawing.Size(61, 11)
      Me.CslLabel1.TabIndex = 40
      Me.CslLabel1.Text = "Country :"
      Me.CslLabel1.UseMnemonic = false
      '
      'txtCustCountry
      '
      Me.txtCustCountry.AcceptsReturn = true
      Me.txtCustCountry.ButtonText = Nothing
      Me.txtCustCountry.ForceUpperCase = false
      Me.txtCustCountry.HasButton = false
      Me.txtCustCountry.IsHyperlink = false
      Me.txtCustCountry.Location = New System.Drawing.Point(170, 263)
      Me.txtCustCountry.MaxLength = 15
      Me.txtCustCountry.MultiLineDropDown = false
      Me.txtCustCountry.MultiLineDropDownRowSpan = CType(0,Byte)
      Me.txtCustCountry.MultiLineNormal = false
      Me.txtCustCountry.Name = "txtCustCountry"
      Me.txtCustCountry.ShowOverflowIndicator = true
      Me.txtCustCountry.Size = New System.Drawing.Size(220, 22)
      Me.txtCustCountry.TabIndex = 41
      '
      'CslLabel3
      '
      Appearance11.TextVAlignAsString = "Middle"
      Me.CslLabel3.Appearance = Appearance11
      Me.CslLabel3.Location = New System.Drawing.Point(73, 23)
      Me.CslLabel3.Name = "CslLabel3"
      Me.CslLabel3.Size = New System.Drawing.Size(91, 14)
      Me.CslLabel3.TabIndex = 44
      Me.CslLabel3.Text = "Enter Postcode :"
      Me.CslLabel3.UseMnemonic = false
      '
      'addressPicker
      '
      Me.addressPicker.Additional1 = Nothing
      Me.addressPicker.Additional2 = Nothing
      Me.addressPicker.Additional3 = Nothing
      Me.addressPicker.County = Nothing
      Me.addressPicker.Location = New System.Drawing.Point(170, 23)
      Me.addressPicker.Name = "addressPicker"
      Me.addressPicker.NameNumberBusiness = Nothing
      Me.addressPicker.Postcode = Nothing
      Me.addressPicker.PostTown = Nothing
      Me.addressPicker.Size = New System.Drawing.Size(574, 24)
      Me.addressPicker.Street = Nothing
      Me.addressPicker.TabIndex = 45
      '
      'InvoiceAddress
      '
      Me.AcceptButton = Me.btnAccept
      Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
      Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
      Me.CancelButton = Me.btnClose
      Me.ClientSize = New System.Drawing.Size(786, 384)
      Me.Controls.Add(Me.TableLayoutPanel1)
      Me.Controls.Add(Me.btnAccept)
      Me.Name = "InvoiceAddress"
      Me.Text = "InvoicesFilter"
      Me.Controls.SetChildIndex(Me.btnClose, 0)
      Me.Controls.SetChildIndex(Me.btnAccept, 0)
      Me.Controls.SetChildIndex(Me.TableLayoutPanel1, 0)
      Me.TableLayoutPanel1.ResumeLayout(false)
      Me.TableLayoutPanel1.PerformLayout
      CType(Me.txtCustAddress1,System.ComponentModel.ISupportInitialize).EndInit
      CType(Me.txtCustAddress2,System.ComponentModel.ISupportInitialize).EndInit
      CType(Me.txtCustAddress3,System.ComponentModel.ISupportInitialize).EndInit
      CType(Me.txtCustPostTown,System.ComponentModel.ISupportInitialize).EndInit
      CType(Me.txtCustCounty,System.ComponentModel.ISupportInitialize).EndInit
      CType(Me.txtCustPostcode,System.ComponentModel.ISupportInitialize).EndInit
      CType(Me.txtCustCountry,System.ComponentModel.ISupportInitialize).EndInit
      Me.ResumeLayout(false)

End Sub
    Friend WithEvents btnAccept As briteZo.cslButton
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblCustomerLabel As briteZo.cslUserControls.cslLabel
    Friend WithEvents lblCustAddress1 As briteZo.cslUserControls.cslLabel
    Friend WithEvents lblCustAddress2 As briteZo.cslUserControls.cslLabel
    Friend WithEvents lblCustAddress3 As briteZo.cslUserControls.cslLabel
    Friend WithEvents lblCustPostTown As briteZo.cslUserControls.cslLabel
    Friend WithEvents lblCustCounty As briteZo.cslUserControls.cslLabel
    Friend WithEvents lblCustPostcode As briteZo.cslUserControls.cslLabel
    Friend WithEvents txtCustAddress1 As briteZo.cslUserControls.cslTextBox
    Friend WithEvents txtCustAddress2 As briteZo.cslUserControls.cslTextBox
    Friend WithEvents txtCustAddress3 As briteZo.cslUserControls.cslTextBox
    Friend WithEvents txtCustPostTown As briteZo.cslUserControls.cslTextBox
    Friend WithEvents txtCustCounty As briteZo.cslUserControls.cslTextBox
    Friend WithEvents txtCustPostcode As briteZo.cslUserControls.cslTextBox
    Friend WithEvents CslLabel1 As briteZo.cslUserControls.cslLabel
    Friend WithEvents txtCustCountry As briteZo.cslUserControls.cslTextBox
    Friend WithEvents CslLabel3 As briteZo.cslUserControls.cslLabel
    Friend WithEvents addressPicker As briteZo.cslUserControls.cslAddressPicker
End Class
End Namespace
