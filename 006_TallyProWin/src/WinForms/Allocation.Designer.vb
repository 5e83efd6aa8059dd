Namespace WinForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Allocation
    Inherits briteZo.briteZoForms.talvilixPopup

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Appearance55 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance101 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ValueListItem1 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem2 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem3 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Me.btnAccept = New briteZo.talvilixButton
        Me.grpAllocation = New System.Windows.Forms.GroupBox
        Me.ddlPeriod = New briteZo.talvilixUserControls.talvilixDropDownList
        Me.lblPeriod = New Infragistics.Win.Misc.UltraLabel
        Me.cboAccount = New briteZo.talvilixUserControls.talvilixComboBox
        Me.opsOptions = New briteZo.talvilixOptionSet
        Me.lblWriteOff = New Infragistics.Win.Misc.UltraLabel
        Me.lblAccount = New Infragistics.Win.Misc.UltraLabel
        Me.grpPostings = New System.Windows.Forms.GroupBox
        Me.dtpPostingDate = New briteZo.talvilixUserControls.talvilixDatePicker
        Me.UltraLabel3 = New Infragistics.Win.Misc.UltraLabel
        Me.txtMemo = New briteZo.talvilixUserControls.talvilixTextBox
        Me.txtReference = New briteZo.talvilixUserControls.talvilixTextBox
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel
        Me.txtName = New briteZo.talvilixUserControls.talvilixTextBox
        Me.grpAllocation.SuspendLayout()
        CType(Me.ddlPeriod, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboAccount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.opsOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpPostings.SuspendLayout()
        CType(Me.dtpPostingDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMemo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtReference, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtName, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(326, 344)
        Me.btnClose.TabIndex = 6
        '
        'btnAccept
        '
        Me.btnAccept.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance55.BackColor = System.Drawing.Color.White
        Appearance55.BackColor2 = System.Drawing.Color.DarkGray
        Appearance55.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance55.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnAccept.Appearance = Appearance55
        Me.btnAccept.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance101.BackColor = System.Drawing.Color.Silver
        Appearance101.BackColor2 = System.Drawing.Color.White
        Appearance101.BackGradientStyle = Infragistics.Win.GradientStyle.ForwardDiagonal
        Me.btnAccept.HotTrackAppearance = Appearance101
        Me.btnAccept.Location = New System.Drawing.Point(245, 344)
        Me.btnAccept.Name = "btnAccept"
        Me.btnAccept.Size = New System.Drawing.Size(75, 23)
        Me.btnAccept.TabIndex = 5
        Me.btnAccept.Text = "{Accept}"
        Me.btnAccept.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAccept.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAccept.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'grpAllocation
        '
        Me.grpAllocation.Controls.Add(Me.txtName)
        Me.grpAllocation.Controls.Add(Me.ddlPeriod)
        Me.grpAllocation.Controls.Add(Me.lblPeriod)
        Me.grpAllocation.Controls.Add(Me.cboAccount)
        Me.grpAllocation.Controls.Add(Me.opsOptions)
        Me.grpAllocation.Controls.Add(Me.lblWriteOff)
        Me.grpAllocation.Controls.Add(Me.lblAccount)
        Me.grpAllocation.Location = New System.Drawing.Point(12, 37)
        Me.grpAllocation.Name = "grpAllocation"
        Me.grpAllocation.Size = New System.Drawing.Size(385, 156)
        Me.grpAllocation.TabIndex = 16
        Me.grpAllocation.TabStop = False
        Me.grpAllocation.Text = "Balance"
        '
        'ddlPeriod
        '
        Me.ddlPeriod.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.ddlPeriod.Enabled = False
        Me.ddlPeriod.Location = New System.Drawing.Point(121, 119)
        Me.ddlPeriod.MaxDropDownItems = 15
        Me.ddlPeriod.Name = "ddlPeriod"
        Me.ddlPeriod.ShowOverflowIndicator = True
        Me.ddlPeriod.Size = New System.Drawing.Size(212, 22)
        Me.ddlPeriod.TabIndex = 39
        '
        'lblPeriod
        '
        Me.lblPeriod.Enabled = False
        Me.lblPeriod.Location = New System.Drawing.Point(19, 119)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(84, 22)
        Me.lblPeriod.TabIndex = 38
        Me.lblPeriod.Text = "Period:"
        '
        'cboAccount
        '
        Me.cboAccount.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append
        Me.cboAccount.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Appearance2.BackColor = System.Drawing.SystemColors.Window
        Appearance2.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.cboAccount.DisplayLayout.Appearance = Appearance2
        Me.cboAccount.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
        Me.cboAccount.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboAccount.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance7.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance7.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance7.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance7.BorderColor = System.Drawing.SystemColors.Window
        Me.cboAccount.DisplayLayout.GroupByBox.Appearance = Appearance7
        Appearance8.ForeColor = System.Drawing.SystemColors.GrayText
        Me.cboAccount.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance8
        Me.cboAccount.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance10.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance10.BackColor2 = System.Drawing.SystemColors.Control
        Appearance10.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance10.ForeColor = System.Drawing.SystemColors.GrayText
        Me.cboAccount.DisplayLayout.GroupByBox.PromptAppearance = Appearance10
        Me.cboAccount.DisplayLayout.MaxColScrollRegions = 1
        Me.cboAccount.DisplayLayout.MaxRowScrollRegions = 1
        Appearance9.BackColor = System.Drawing.SystemColors.Window
        Appearance9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cboAccount.DisplayLayout.Override.ActiveCellAppearance = Appearance9
        Appearance4.BackColor = System.Drawing.SystemColors.Highlight
        Appearance4.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.cboAccount.DisplayLayout.Override.ActiveRowAppearance = Appearance4
        Me.cboAccount.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.[True]
        Me.cboAccount.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboAccount.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance3.BackColor = System.Drawing.SystemColors.Window
        Me.cboAccount.DisplayLayout.Override.CardAreaAppearance = Appearance3
        Appearance5.BorderColor = System.Drawing.Color.Silver
        Appearance5.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.cboAccount.DisplayLayout.Override.CellAppearance = Appearance5
        Me.cboAccount.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.cboAccount.DisplayLayout.Override.CellPadding = 0
        Appearance1.BackColor = System.Drawing.SystemColors.Control
        Appearance1.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance1.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance1.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance1.BorderColor = System.Drawing.SystemColors.Window
        Me.cboAccount.DisplayLayout.Override.GroupByRowAppearance = Appearance1
        Appearance6.TextHAlignAsString = "Left"
        Me.cboAccount.DisplayLayout.Override.HeaderAppearance = Appearance6
        Me.cboAccount.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.cboAccount.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance11.BackColor = System.Drawing.SystemColors.Window
        Appearance11.BorderColor = System.Drawing.Color.Silver
        Me.cboAccount.DisplayLayout.Override.RowAppearance = Appearance11
        Me.cboAccount.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance12.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cboAccount.DisplayLayout.Override.TemplateAddRowAppearance = Appearance12
        Me.cboAccount.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cboAccount.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cboAccount.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cboAccount.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.[Default]
        Me.cboAccount.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cboAccount.Enabled = False
        Me.cboAccount.Location = New System.Drawing.Point(121, 90)
        Me.cboAccount.LookupId = Nothing
        Me.cboAccount.MaxDropDownItems = 15
        Me.cboAccount.Name = "cboAccount"
        Me.cboAccount.Size = New System.Drawing.Size(73, 23)
        Me.cboAccount.TabIndex = 37
        '
        'opsOptions
        '
        Me.opsOptions.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.opsOptions.Enabled = False
        ValueListItem1.DataValue = "NL"
        ValueListItem1.DisplayText = "Nominal Ledger"
        ValueListItem2.DataValue = "SL"
        ValueListItem2.DisplayText = "Sales Ledger"
        ValueListItem3.DataValue = "PL"
        ValueListItem3.DisplayText = "Purchase Ledger"
        Me.opsOptions.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem1, ValueListItem2, ValueListItem3})
        Me.opsOptions.ItemSpacingVertical = 4
        Me.opsOptions.Location = New System.Drawing.Point(121, 29)
        Me.opsOptions.Name = "opsOptions"
        Me.opsOptions.Size = New System.Drawing.Size(158, 66)
        Me.opsOptions.TabIndex = 33
        Me.opsOptions.TextIndentation = 3
        '
        'lblWriteOff
        '
        Me.lblWriteOff.Enabled = False
        Me.lblWriteOff.Location = New System.Drawing.Point(19, 29)
        Me.lblWriteOff.Name = "lblWriteOff"
        Me.lblWriteOff.Size = New System.Drawing.Size(84, 33)
        Me.lblWriteOff.TabIndex = 32
        Me.lblWriteOff.Text = "Write Off Balance To:"
        '
        'lblAccount
        '
        Me.lblAccount.Enabled = False
        Me.lblAccount.Location = New System.Drawing.Point(19, 91)
        Me.lblAccount.Name = "lblAccount"
        Me.lblAccount.Size = New System.Drawing.Size(96, 22)
        Me.lblAccount.TabIndex = 25
        Me.lblAccount.Text = "Account:"
        '
        'grpPostings
        '
        Me.grpPostings.Controls.Add(Me.dtpPostingDate)
        Me.grpPostings.Controls.Add(Me.UltraLabel3)
        Me.grpPostings.Controls.Add(Me.txtMemo)
        Me.grpPostings.Controls.Add(Me.txtReference)
        Me.grpPostings.Controls.Add(Me.UltraLabel2)
        Me.grpPostings.Controls.Add(Me.UltraLabel1)
        Me.grpPostings.Enabled = False
        Me.grpPostings.Location = New System.Drawing.Point(12, 202)
        Me.grpPostings.Name = "grpPostings"
        Me.grpPostings.Size = New System.Drawing.Size(385, 128)
        Me.grpPostings.TabIndex = 17
        Me.grpPostings.TabStop = False
        Me.grpPostings.Text = "Write Off Postings"
        '
        'dtpPostingDate
        '
        Me.dtpPostingDate.FormatString = "dd MMM yyyy"
        Me.dtpPostingDate.Location = New System.Drawing.Point(121, 28)
        Me.dtpPostingDate.Name = "dtpPostingDate"
        Me.dtpPostingDate.Size = New System.Drawing.Size(150, 22)
        Me.dtpPostingDate.TabIndex = 132
        '
        'UltraLabel3
        '
        Me.UltraLabel3.Location = New System.Drawing.Point(19, 28)
        Me.UltraLabel3.Name = "UltraLabel3"
        Me.UltraLabel3.Size = New System.Drawing.Size(84, 22)
        Me.UltraLabel3.TabIndex = 38
        Me.UltraLabel3.Text = "Date:"
        '
        'txtMemo
        '
        Me.txtMemo.AcceptsReturn = True
        Me.txtMemo.ButtonText = Nothing
        Me.txtMemo.ForceUpperCase = False
        Me.txtMemo.HasButton = False
        Me.txtMemo.IsHyperlink = False
        Me.txtMemo.Location = New System.Drawing.Point(121, 84)
        Me.txtMemo.MaxLength = 100
        Me.txtMemo.MultiLineDropDown = False
        Me.txtMemo.MultiLineDropDownRowSpan = CType(0, Byte)
        Me.txtMemo.MultiLineNormal = False
        Me.txtMemo.Name = "txtMemo"
        Me.txtMemo.ShowOverflowIndicator = True
        Me.txtMemo.Size = New System.Drawing.Size(250, 22)
        Me.txtMemo.TabIndex = 37
        '
        'txtReference
        '
        Me.txtReference.AcceptsReturn = True
        Me.txtReference.ButtonText = Nothing
        Me.txtReference.ForceUpperCase = False
        Me.txtReference.HasButton = False
        Me.txtReference.IsHyperlink = False
        Me.txtReference.Location = New System.Drawing.Point(121, 56)
        Me.txtReference.MaxLength = 30
        Me.txtReference.MultiLineDropDown = False
        Me.txtReference.MultiLineDropDownRowSpan = CType(0, Byte)
        Me.txtReference.MultiLineNormal = False
        Me.txtReference.Name = "txtReference"
        Me.txtReference.ShowOverflowIndicator = True
        Me.txtReference.Size = New System.Drawing.Size(212, 22)
        Me.txtReference.TabIndex = 36
        '
        'UltraLabel2
        '
        Me.UltraLabel2.Location = New System.Drawing.Point(19, 84)
        Me.UltraLabel2.Name = "UltraLabel2"
        Me.UltraLabel2.Size = New System.Drawing.Size(84, 22)
        Me.UltraLabel2.TabIndex = 27
        Me.UltraLabel2.Text = "Memo:"
        '
        'UltraLabel1
        '
        Me.UltraLabel1.Location = New System.Drawing.Point(19, 56)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(84, 22)
        Me.UltraLabel1.TabIndex = 26
        Me.UltraLabel1.Text = "Reference:"
        '
        'txtName
        '
        Me.txtName.AcceptsReturn = True
        Me.txtName.ButtonText = Nothing
        Me.txtName.Enabled = False
        Me.txtName.ForceUpperCase = False
        Me.txtName.HasButton = False
        Me.txtName.IsHyperlink = False
        Me.txtName.Location = New System.Drawing.Point(200, 90)
        Me.txtName.MaxLength = 70
        Me.txtName.MultiLineDropDown = False
        Me.txtName.MultiLineDropDownRowSpan = CType(0, Byte)
        Me.txtName.MultiLineNormal = False
        Me.txtName.Name = "txtName"
        Me.txtName.ReadOnly = True
        Me.txtName.ShowOverflowIndicator = True
        Me.txtName.Size = New System.Drawing.Size(170, 22)
        Me.txtName.TabIndex = 40
        '
        'Allocation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(407, 373)
        Me.Controls.Add(Me.grpPostings)
        Me.Controls.Add(Me.grpAllocation)
        Me.Controls.Add(Me.btnAccept)
        Me.Name = "Allocation"
        Me.Text = "New Posting Batch"
        Me.Controls.SetChildIndex(Me.btnClose, 0)
        Me.Controls.SetChildIndex(Me.btnAccept, 0)
        Me.Controls.SetChildIndex(Me.grpAllocation, 0)
        Me.Controls.SetChildIndex(Me.grpPostings, 0)
        Me.grpAllocation.ResumeLayout(False)
        Me.grpAllocation.PerformLayout()
        CType(Me.ddlPeriod, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboAccount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.opsOptions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpPostings.ResumeLayout(False)
        Me.grpPostings.PerformLayout()
        CType(Me.dtpPostingDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMemo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtReference, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtName, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnAccept As briteZo.talvilixButton
    Friend WithEvents grpAllocation As System.Windows.Forms.GroupBox
    Friend WithEvents opsOptions As briteZo.talvilixOptionSet
    Friend WithEvents lblWriteOff As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblAccount As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents cboAccount As briteZo.talvilixUserControls.talvilixComboBox
    Friend WithEvents ddlPeriod As briteZo.talvilixUserControls.talvilixDropDownList
    Friend WithEvents lblPeriod As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents grpPostings As System.Windows.Forms.GroupBox
    Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtMemo As briteZo.talvilixUserControls.talvilixTextBox
    Friend WithEvents txtReference As briteZo.talvilixUserControls.talvilixTextBox
    Friend WithEvents UltraLabel3 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents dtpPostingDate As briteZo.talvilixUserControls.talvilixDatePicker
    Friend WithEvents txtName As briteZo.talvilixUserControls.talvilixTextBox
End Class
End Namespace
