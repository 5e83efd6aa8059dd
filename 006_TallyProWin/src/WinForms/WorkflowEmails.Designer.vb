Namespace WinForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WorkflowEmails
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
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ValueListItem1 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem4 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ValueListItem2 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem3 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Me.btnAccept = New briteZo.talvilixButton()
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ulvEmails = New Infragistics.Win.UltraWinListView.UltraListView()
        Me.opsOptions = New briteZo.talvilixOptionSet()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lblUserNumber = New Infragistics.Win.Misc.UltraLabel()
        Me.txtAddress = New briteZo.talvilixUserControls.talvilixTextBox()
        Me.cboUser = New briteZo.talvilixUserControls.talvilixComboBox()
        Me.UltraLabel3 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtMessage = New briteZo.talvilixUserControls.talvilixTextBox()
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel()
        Me.btnAdd = New briteZo.talvilixButton()
        Me.btnDelete = New briteZo.talvilixButton()
        Me.lblEmails = New Infragistics.Win.Misc.UltraLabel()
        Me.opsUser = New briteZo.talvilixOptionSet()
        Me.UltraLabel4 = New Infragistics.Win.Misc.UltraLabel()
        Me.GroupBox1.SuspendLayout()
        CType(Me.ulvEmails, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.opsOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.txtAddress, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboUser, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMessage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.opsUser, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(470, 338)
        '
        'btnAccept
        '
        Me.btnAccept.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance3.BackColor = System.Drawing.Color.White
        Appearance3.BackColor2 = System.Drawing.Color.DarkGray
        Appearance3.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance3.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnAccept.Appearance = Appearance3
        Me.btnAccept.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance4.BackColor = System.Drawing.Color.Silver
        Appearance4.BackColor2 = System.Drawing.Color.White
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Elliptical
        Me.btnAccept.HotTrackAppearance = Appearance4
        Me.btnAccept.Location = New System.Drawing.Point(389, 338)
        Me.btnAccept.Name = "btnAccept"
        Me.btnAccept.Size = New System.Drawing.Size(75, 23)
        Me.btnAccept.TabIndex = 12
        Me.btnAccept.Text = "{Accept}"
        Me.btnAccept.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAccept.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAccept.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'UltraLabel2
        '
        Me.UltraLabel2.Location = New System.Drawing.Point(18, 20)
        Me.UltraLabel2.Name = "UltraLabel2"
        Me.UltraLabel2.Size = New System.Drawing.Size(46, 22)
        Me.UltraLabel2.TabIndex = 17
        Me.UltraLabel2.Text = "Action:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ulvEmails)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 37)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(528, 131)
        Me.GroupBox1.TabIndex = 27
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Email / Texts"
        '
        'ulvEmails
        '
        Me.ulvEmails.ItemSettings.SelectionType = Infragistics.Win.UltraWinListView.SelectionType.[Single]
        Me.ulvEmails.Location = New System.Drawing.Point(6, 20)
        Me.ulvEmails.Name = "ulvEmails"
        Me.ulvEmails.Size = New System.Drawing.Size(516, 95)
        Me.ulvEmails.TabIndex = 32
        Me.ulvEmails.View = Infragistics.Win.UltraWinListView.UltraListViewStyle.List
        Me.ulvEmails.ViewSettingsList.MultiColumn = False
        '
        'opsOptions
        '
        Me.opsOptions.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        ValueListItem1.DataValue = "E"
        ValueListItem1.DisplayText = "Email"
        ValueListItem4.DataValue = "T"
        ValueListItem4.DisplayText = "Text"
        Me.opsOptions.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem1, ValueListItem4})
        Me.opsOptions.ItemSpacingVertical = 4
        Me.opsOptions.Location = New System.Drawing.Point(103, 20)
        Me.opsOptions.Name = "opsOptions"
        Me.opsOptions.Size = New System.Drawing.Size(170, 22)
        Me.opsOptions.TabIndex = 28
        Me.opsOptions.TextIndentation = 3
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.opsUser)
        Me.GroupBox2.Controls.Add(Me.UltraLabel4)
        Me.GroupBox2.Controls.Add(Me.lblUserNumber)
        Me.GroupBox2.Controls.Add(Me.txtAddress)
        Me.GroupBox2.Controls.Add(Me.cboUser)
        Me.GroupBox2.Controls.Add(Me.UltraLabel3)
        Me.GroupBox2.Controls.Add(Me.txtMessage)
        Me.GroupBox2.Controls.Add(Me.UltraLabel1)
        Me.GroupBox2.Controls.Add(Me.opsOptions)
        Me.GroupBox2.Controls.Add(Me.UltraLabel2)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 174)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(528, 138)
        Me.GroupBox2.TabIndex = 29
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Action"
        '
        'lblUserNumber
        '
        Me.lblUserNumber.Location = New System.Drawing.Point(279, 22)
        Me.lblUserNumber.Name = "lblUserNumber"
        Me.lblUserNumber.Size = New System.Drawing.Size(79, 22)
        Me.lblUserNumber.TabIndex = 62
        Me.lblUserNumber.Text = "User Number"
        Me.lblUserNumber.Visible = False
        '
        'txtAddress
        '
        Me.txtAddress.AcceptsReturn = True
        Me.txtAddress.ButtonText = Nothing
        Me.txtAddress.ForceUpperCase = False
        Me.txtAddress.HasButton = False
        Me.txtAddress.IsHyperlink = False
        Me.txtAddress.Location = New System.Drawing.Point(279, 73)
        Me.txtAddress.MaxLength = 350
        Me.txtAddress.MultiLineDropDown = False
        Me.txtAddress.MultiLineDropDownRowSpan = CType(0, Byte)
        Me.txtAddress.MultiLineNormal = False
        Me.txtAddress.Name = "txtAddress"
        Me.txtAddress.ReadOnly = True
        Me.txtAddress.ShowOverflowIndicator = True
        Me.txtAddress.Size = New System.Drawing.Size(243, 22)
        Me.txtAddress.TabIndex = 61
        '
        'cboUser
        '
        Me.cboUser.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append
        Me.cboUser.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Appearance5.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.cboUser.DisplayLayout.Appearance = Appearance5
        Me.cboUser.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
        Me.cboUser.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboUser.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance6.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance6.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance6.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance6.BorderColor = System.Drawing.SystemColors.Window
        Me.cboUser.DisplayLayout.GroupByBox.Appearance = Appearance6
        Appearance7.ForeColor = System.Drawing.SystemColors.GrayText
        Me.cboUser.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance7
        Me.cboUser.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance8.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance8.BackColor2 = System.Drawing.SystemColors.Control
        Appearance8.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance8.ForeColor = System.Drawing.SystemColors.GrayText
        Me.cboUser.DisplayLayout.GroupByBox.PromptAppearance = Appearance8
        Me.cboUser.DisplayLayout.MaxColScrollRegions = 1
        Me.cboUser.DisplayLayout.MaxRowScrollRegions = 1
        Appearance9.BackColor = System.Drawing.SystemColors.Window
        Appearance9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cboUser.DisplayLayout.Override.ActiveCellAppearance = Appearance9
        Appearance10.BackColor = System.Drawing.SystemColors.Highlight
        Appearance10.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.cboUser.DisplayLayout.Override.ActiveRowAppearance = Appearance10
        Me.cboUser.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.[True]
        Me.cboUser.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboUser.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance11.BackColor = System.Drawing.SystemColors.Window
        Me.cboUser.DisplayLayout.Override.CardAreaAppearance = Appearance11
        Appearance12.BorderColor = System.Drawing.Color.Silver
        Appearance12.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.cboUser.DisplayLayout.Override.CellAppearance = Appearance12
        Me.cboUser.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.cboUser.DisplayLayout.Override.CellPadding = 0
        Appearance13.BackColor = System.Drawing.SystemColors.Control
        Appearance13.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance13.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance13.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance13.BorderColor = System.Drawing.SystemColors.Window
        Me.cboUser.DisplayLayout.Override.GroupByRowAppearance = Appearance13
        Appearance14.TextHAlignAsString = "Left"
        Me.cboUser.DisplayLayout.Override.HeaderAppearance = Appearance14
        Me.cboUser.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.cboUser.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.Color.Silver
        Me.cboUser.DisplayLayout.Override.RowAppearance = Appearance1
        Me.cboUser.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance2.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cboUser.DisplayLayout.Override.TemplateAddRowAppearance = Appearance2
        Me.cboUser.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cboUser.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cboUser.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cboUser.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.[Default]
        Me.cboUser.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cboUser.Enabled = False
        Me.cboUser.Location = New System.Drawing.Point(103, 73)
        Me.cboUser.LookupId = Nothing
        Me.cboUser.MaxDropDownItems = 15
        Me.cboUser.Name = "cboUser"
        Me.cboUser.Size = New System.Drawing.Size(170, 23)
        Me.cboUser.TabIndex = 60
        '
        'UltraLabel3
        '
        Me.UltraLabel3.Location = New System.Drawing.Point(18, 102)
        Me.UltraLabel3.Name = "UltraLabel3"
        Me.UltraLabel3.Size = New System.Drawing.Size(79, 22)
        Me.UltraLabel3.TabIndex = 36
        Me.UltraLabel3.Text = "Message:"
        '
        'txtMessage
        '
        Me.txtMessage.AcceptsReturn = True
        Me.txtMessage.ButtonText = Nothing
        Me.txtMessage.Enabled = False
        Me.txtMessage.ForceUpperCase = False
        Me.txtMessage.HasButton = False
        Me.txtMessage.IsHyperlink = False
        Me.txtMessage.Location = New System.Drawing.Point(103, 102)
        Me.txtMessage.MaxLength = 255
        Me.txtMessage.MultiLineDropDown = False
        Me.txtMessage.MultiLineDropDownRowSpan = CType(0, Byte)
        Me.txtMessage.MultiLineNormal = False
        Me.txtMessage.Name = "txtMessage"
        Me.txtMessage.ShowOverflowIndicator = True
        Me.txtMessage.Size = New System.Drawing.Size(419, 22)
        Me.txtMessage.TabIndex = 35
        '
        'UltraLabel1
        '
        Me.UltraLabel1.Location = New System.Drawing.Point(18, 76)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(79, 22)
        Me.UltraLabel1.TabIndex = 29
        Me.UltraLabel1.Text = "Specific User:"
        '
        'btnAdd
        '
        Me.btnAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Appearance15.BackColor = System.Drawing.Color.White
        Appearance15.BackColor2 = System.Drawing.Color.DarkGray
        Appearance15.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance15.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnAdd.Appearance = Appearance15
        Me.btnAdd.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance16.BackColor = System.Drawing.Color.Silver
        Appearance16.BackColor2 = System.Drawing.Color.White
        Appearance16.BackGradientStyle = Infragistics.Win.GradientStyle.Elliptical
        Me.btnAdd.HotTrackAppearance = Appearance16
        Me.btnAdd.Location = New System.Drawing.Point(10, 337)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(88, 23)
        Me.btnAdd.TabIndex = 30
        Me.btnAdd.Text = "Add Action"
        Me.btnAdd.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAdd.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAdd.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'btnDelete
        '
        Me.btnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Appearance17.BackColor = System.Drawing.Color.White
        Appearance17.BackColor2 = System.Drawing.Color.DarkGray
        Appearance17.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance17.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnDelete.Appearance = Appearance17
        Me.btnDelete.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance18.BackColor = System.Drawing.Color.Silver
        Appearance18.BackColor2 = System.Drawing.Color.White
        Appearance18.BackGradientStyle = Infragistics.Win.GradientStyle.Elliptical
        Me.btnDelete.HotTrackAppearance = Appearance18
        Me.btnDelete.Location = New System.Drawing.Point(104, 337)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(82, 23)
        Me.btnDelete.TabIndex = 32
        Me.btnDelete.Text = "Delete Action"
        Me.btnDelete.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnDelete.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnDelete.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'lblEmails
        '
        Me.lblEmails.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblEmails.Location = New System.Drawing.Point(280, 341)
        Me.lblEmails.Name = "lblEmails"
        Me.lblEmails.Size = New System.Drawing.Size(79, 22)
        Me.lblEmails.TabIndex = 63
        Me.lblEmails.Text = "Emails"
        Me.lblEmails.Visible = False
        '
        'opsUser
        '
        Me.opsUser.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.opsUser.Enabled = False
        ValueListItem2.DataValue = "D"
        ValueListItem2.DisplayText = "Default User"
        ValueListItem3.DataValue = "S"
        ValueListItem3.DisplayText = "Specific User"
        Me.opsUser.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem2, ValueListItem3})
        Me.opsUser.ItemSpacingVertical = 4
        Me.opsUser.Location = New System.Drawing.Point(103, 48)
        Me.opsUser.Name = "opsUser"
        Me.opsUser.Size = New System.Drawing.Size(186, 22)
        Me.opsUser.TabIndex = 64
        Me.opsUser.TextIndentation = 3
        '
        'UltraLabel4
        '
        Me.UltraLabel4.Location = New System.Drawing.Point(18, 48)
        Me.UltraLabel4.Name = "UltraLabel4"
        Me.UltraLabel4.Size = New System.Drawing.Size(46, 22)
        Me.UltraLabel4.TabIndex = 63
        Me.UltraLabel4.Text = "User:"
        '
        'WorkflowEmails
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(551, 367)
        Me.Controls.Add(Me.lblEmails)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnAccept)
        Me.Name = "WorkflowEmails"
        Me.Text = "Workflow Actions"
        Me.Controls.SetChildIndex(Me.btnClose, 0)
        Me.Controls.SetChildIndex(Me.btnAccept, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.GroupBox2, 0)
        Me.Controls.SetChildIndex(Me.btnAdd, 0)
        Me.Controls.SetChildIndex(Me.btnDelete, 0)
        Me.Controls.SetChildIndex(Me.lblEmails, 0)
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.ulvEmails, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.opsOptions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.txtAddress, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboUser, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMessage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.opsUser, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnAccept As briteZo.talvilixButton
    Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ulvEmails As Infragistics.Win.UltraWinListView.UltraListView
    Friend WithEvents opsOptions As briteZo.talvilixOptionSet
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtMessage As briteZo.talvilixUserControls.talvilixTextBox
    Friend WithEvents btnAdd As briteZo.talvilixButton
    Friend WithEvents btnDelete As briteZo.talvilixButton
    Friend WithEvents UltraLabel3 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents cboUser As briteZo.talvilixUserControls.talvilixComboBox
    Friend WithEvents txtAddress As briteZo.talvilixUserControls.talvilixTextBox
    Friend WithEvents lblUserNumber As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblEmails As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents opsUser As briteZo.talvilixOptionSet
    Friend WithEvents UltraLabel4 As Infragistics.Win.Misc.UltraLabel
End Class
End Namespace
