Namespace WinForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WorkflowActions
  Inherits briteZo.briteZoForms.cslPopup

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
    Dim ValueListItem2 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
    Dim ValueListItem3 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
    Dim ValueListItem4 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
    Dim ValueListItem5 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
    Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Me.btnAccept = New briteZo.cslButton()
    Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel()
    Me.GroupBox1 = New System.Windows.Forms.GroupBox()
    Me.ulvActions = New Infragistics.Win.UltraWinListView.UltraListView()
    Me.opsOptions = New briteZo.cslOptionSet()
    Me.GroupBox2 = New System.Windows.Forms.GroupBox()
    Me.txtValue = New briteZo.cslUserControls.cslTextBox()
    Me.txtFieldName = New briteZo.cslUserControls.cslTextBox()
    Me.txtTableName = New briteZo.cslUserControls.cslTextBox()
    Me.opsFieldType = New briteZo.cslOptionSet()
    Me.UltraLabel5 = New Infragistics.Win.Misc.UltraLabel()
    Me.UltraLabel4 = New Infragistics.Win.Misc.UltraLabel()
    Me.UltraLabel3 = New Infragistics.Win.Misc.UltraLabel()
    Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel()
    Me.btnAdd = New briteZo.cslButton()
    Me.btnDelete = New briteZo.cslButton()
    Me.lblActions = New Infragistics.Win.Misc.UltraLabel()
    Me.GroupBox1.SuspendLayout()
    CType(Me.ulvActions, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.opsOptions, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.GroupBox2.SuspendLayout()
    CType(Me.txtValue, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtFieldName, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtTableName, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.opsFieldType, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'btnClose
    '
    Me.btnClose.Location = New System.Drawing.Point(470, 360)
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
    Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.BackwardDiagonal
    Me.btnAccept.HotTrackAppearance = Appearance4
    Me.btnAccept.Location = New System.Drawing.Point(389, 360)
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
    Me.GroupBox1.Controls.Add(Me.ulvActions)
    Me.GroupBox1.Location = New System.Drawing.Point(12, 37)
    Me.GroupBox1.Name = "GroupBox1"
    Me.GroupBox1.Size = New System.Drawing.Size(528, 131)
    Me.GroupBox1.TabIndex = 27
    Me.GroupBox1.TabStop = False
    Me.GroupBox1.Text = "Actions"
    '
    'ulvActions
    '
    Me.ulvActions.ItemSettings.SelectionType = Infragistics.Win.UltraWinListView.SelectionType.[Single]
    Me.ulvActions.Location = New System.Drawing.Point(6, 20)
    Me.ulvActions.Name = "ulvActions"
    Me.ulvActions.Size = New System.Drawing.Size(516, 95)
    Me.ulvActions.TabIndex = 32
    Me.ulvActions.View = Infragistics.Win.UltraWinListView.UltraListViewStyle.List
    Me.ulvActions.ViewSettingsList.MultiColumn = False
    '
    'opsOptions
    '
    Me.opsOptions.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
    ValueListItem1.DataValue = "0"
    ValueListItem1.DisplayText = "Update Field"
    ValueListItem2.DataValue = "1"
    ValueListItem2.DisplayText = "Insert Field"
    Me.opsOptions.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem1, ValueListItem2})
    Me.opsOptions.ItemSpacingVertical = 4
    Me.opsOptions.Location = New System.Drawing.Point(103, 20)
    Me.opsOptions.Name = "opsOptions"
    Me.opsOptions.Size = New System.Drawing.Size(359, 22)
    Me.opsOptions.TabIndex = 28
    Me.opsOptions.TextIndentation = 3
    '
    'GroupBox2
    '
    Me.GroupBox2.Controls.Add(Me.txtValue)
    Me.GroupBox2.Controls.Add(Me.txtFieldName)
    Me.GroupBox2.Controls.Add(Me.txtTableName)
    Me.GroupBox2.Controls.Add(Me.opsFieldType)
    Me.GroupBox2.Controls.Add(Me.UltraLabel5)
    Me.GroupBox2.Controls.Add(Me.UltraLabel4)
    Me.GroupBox2.Controls.Add(Me.UltraLabel3)
    Me.GroupBox2.Controls.Add(Me.UltraLabel1)
    Me.GroupBox2.Controls.Add(Me.opsOptions)
    Me.GroupBox2.Controls.Add(Me.UltraLabel2)
    Me.GroupBox2.Location = New System.Drawing.Point(12, 174)
    Me.GroupBox2.Name = "GroupBox2"
    Me.GroupBox2.Size = New System.Drawing.Size(528, 167)
    Me.GroupBox2.TabIndex = 29
    Me.GroupBox2.TabStop = False
    Me.GroupBox2.Text = "Action"
    '
    'txtValue
    '
    Me.txtValue.ButtonText = Nothing
    Me.txtValue.Enabled = False
    Me.txtValue.ForceUpperCase = False
    Me.txtValue.HasButton = False
    Me.txtValue.IsHyperlink = False
    Me.txtValue.Location = New System.Drawing.Point(103, 132)
    Me.txtValue.MaxLength = 350
    Me.txtValue.MultiLineDropDown = False
    Me.txtValue.MultiLineDropDownRowSpan = CType(0, Byte)
    Me.txtValue.MultiLineNormal = False
    Me.txtValue.Name = "txtValue"
    Me.txtValue.ShowOverflowIndicator = True
    Me.txtValue.Size = New System.Drawing.Size(141, 22)
    Me.txtValue.TabIndex = 36
    '
    'txtFieldName
    '
    Me.txtFieldName.ButtonText = Nothing
    Me.txtFieldName.Enabled = False
    Me.txtFieldName.ForceUpperCase = False
    Me.txtFieldName.HasButton = False
    Me.txtFieldName.IsHyperlink = False
    Me.txtFieldName.Location = New System.Drawing.Point(103, 74)
    Me.txtFieldName.MaxLength = 350
    Me.txtFieldName.MultiLineDropDown = False
    Me.txtFieldName.MultiLineDropDownRowSpan = CType(0, Byte)
    Me.txtFieldName.MultiLineNormal = False
    Me.txtFieldName.Name = "txtFieldName"
    Me.txtFieldName.ShowOverflowIndicator = True
    Me.txtFieldName.Size = New System.Drawing.Size(238, 22)
    Me.txtFieldName.TabIndex = 35
    '
    'txtTableName
    '
    Me.txtTableName.ButtonText = Nothing
    Me.txtTableName.Enabled = False
    Me.txtTableName.ForceUpperCase = False
    Me.txtTableName.HasButton = False
    Me.txtTableName.IsHyperlink = False
    Me.txtTableName.Location = New System.Drawing.Point(103, 48)
    Me.txtTableName.MaxLength = 350
    Me.txtTableName.MultiLineDropDown = False
    Me.txtTableName.MultiLineDropDownRowSpan = CType(0, Byte)
    Me.txtTableName.MultiLineNormal = False
    Me.txtTableName.Name = "txtTableName"
    Me.txtTableName.ShowOverflowIndicator = True
    Me.txtTableName.Size = New System.Drawing.Size(238, 22)
    Me.txtTableName.TabIndex = 34
    '
    'opsFieldType
    '
    Me.opsFieldType.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
    Me.opsFieldType.Enabled = False
    ValueListItem3.DataValue = "T"
    ValueListItem3.DisplayText = "Text"
    ValueListItem4.DataValue = "N"
    ValueListItem4.DisplayText = "Number"
    ValueListItem5.DataValue = "D"
    ValueListItem5.DisplayText = "Date"
    Me.opsFieldType.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem3, ValueListItem4, ValueListItem5})
    Me.opsFieldType.ItemSpacingVertical = 4
    Me.opsFieldType.Location = New System.Drawing.Point(103, 102)
    Me.opsFieldType.Name = "opsFieldType"
    Me.opsFieldType.Size = New System.Drawing.Size(396, 24)
    Me.opsFieldType.TabIndex = 33
    Me.opsFieldType.TextIndentation = 3
    '
    'UltraLabel5
    '
    Me.UltraLabel5.Location = New System.Drawing.Point(18, 104)
    Me.UltraLabel5.Name = "UltraLabel5"
    Me.UltraLabel5.Size = New System.Drawing.Size(79, 22)
    Me.UltraLabel5.TabIndex = 32
    Me.UltraLabel5.Text = "Field Type:"
    '
    'UltraLabel4
    '
    Me.UltraLabel4.Location = New System.Drawing.Point(18, 132)
    Me.UltraLabel4.Name = "UltraLabel4"
    Me.UltraLabel4.Size = New System.Drawing.Size(46, 22)
    Me.UltraLabel4.TabIndex = 31
    Me.UltraLabel4.Text = "Value:"
    '
    'UltraLabel3
    '
    Me.UltraLabel3.Location = New System.Drawing.Point(18, 76)
    Me.UltraLabel3.Name = "UltraLabel3"
    Me.UltraLabel3.Size = New System.Drawing.Size(79, 22)
    Me.UltraLabel3.TabIndex = 30
    Me.UltraLabel3.Text = "Field Name:"
    '
    'UltraLabel1
    '
    Me.UltraLabel1.Location = New System.Drawing.Point(18, 48)
    Me.UltraLabel1.Name = "UltraLabel1"
    Me.UltraLabel1.Size = New System.Drawing.Size(79, 22)
    Me.UltraLabel1.TabIndex = 29
    Me.UltraLabel1.Text = "Table Name:"
    '
    'btnAdd
    '
    Me.btnAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Appearance5.BackColor = System.Drawing.Color.White
    Appearance5.BackColor2 = System.Drawing.Color.DarkGray
    Appearance5.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
    Appearance5.BorderColor = System.Drawing.Color.SlateBlue
    Me.btnAdd.Appearance = Appearance5
    Me.btnAdd.Font = New System.Drawing.Font("Tahoma", 8.0!)
    Appearance6.BackColor = System.Drawing.Color.Silver
    Appearance6.BackColor2 = System.Drawing.Color.White
    Appearance6.BackGradientStyle = Infragistics.Win.GradientStyle.BackwardDiagonal
    Me.btnAdd.HotTrackAppearance = Appearance6
    Me.btnAdd.Location = New System.Drawing.Point(10, 359)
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
    Appearance1.BackColor = System.Drawing.Color.White
    Appearance1.BackColor2 = System.Drawing.Color.DarkGray
    Appearance1.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
    Appearance1.BorderColor = System.Drawing.Color.SlateBlue
    Me.btnDelete.Appearance = Appearance1
    Me.btnDelete.Font = New System.Drawing.Font("Tahoma", 8.0!)
    Appearance2.BackColor = System.Drawing.Color.Silver
    Appearance2.BackColor2 = System.Drawing.Color.White
    Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.BackwardDiagonal
    Me.btnDelete.HotTrackAppearance = Appearance2
    Me.btnDelete.Location = New System.Drawing.Point(104, 359)
    Me.btnDelete.Name = "btnDelete"
    Me.btnDelete.Size = New System.Drawing.Size(82, 23)
    Me.btnDelete.TabIndex = 32
    Me.btnDelete.Text = "Delete Action"
    Me.btnDelete.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
    Me.btnDelete.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
    Me.btnDelete.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
    '
    'lblActions
    '
    Me.lblActions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.lblActions.Location = New System.Drawing.Point(241, 360)
    Me.lblActions.Name = "lblActions"
    Me.lblActions.Size = New System.Drawing.Size(79, 22)
    Me.lblActions.TabIndex = 64
    Me.lblActions.Text = "Emails"
    Me.lblActions.Visible = False
    '
    'WorkflowActions
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(551, 389)
    Me.Controls.Add(Me.lblActions)
    Me.Controls.Add(Me.btnDelete)
    Me.Controls.Add(Me.btnAdd)
    Me.Controls.Add(Me.GroupBox2)
    Me.Controls.Add(Me.GroupBox1)
    Me.Controls.Add(Me.btnAccept)
    Me.Name = "WorkflowActions"
    Me.Text = "Workflow Actions"
    Me.Controls.SetChildIndex(Me.btnClose, 0)
    Me.Controls.SetChildIndex(Me.btnAccept, 0)
    Me.Controls.SetChildIndex(Me.GroupBox1, 0)
    Me.Controls.SetChildIndex(Me.GroupBox2, 0)
    Me.Controls.SetChildIndex(Me.btnAdd, 0)
    Me.Controls.SetChildIndex(Me.btnDelete, 0)
    Me.Controls.SetChildIndex(Me.lblActions, 0)
    Me.GroupBox1.ResumeLayout(False)
    CType(Me.ulvActions, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.opsOptions, System.ComponentModel.ISupportInitialize).EndInit()
    Me.GroupBox2.ResumeLayout(False)
    Me.GroupBox2.PerformLayout()
    CType(Me.txtValue, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtFieldName, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtTableName, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.opsFieldType, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents btnAccept As briteZo.cslButton
  Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
  Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
  Friend WithEvents ulvActions As Infragistics.Win.UltraWinListView.UltraListView
  Friend WithEvents opsOptions As briteZo.cslOptionSet
  Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
  Friend WithEvents opsFieldType As briteZo.cslOptionSet
  Friend WithEvents UltraLabel5 As Infragistics.Win.Misc.UltraLabel
  Friend WithEvents UltraLabel4 As Infragistics.Win.Misc.UltraLabel
  Friend WithEvents UltraLabel3 As Infragistics.Win.Misc.UltraLabel
  Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
  Friend WithEvents txtValue As briteZo.cslUserControls.cslTextBox
  Friend WithEvents txtFieldName As briteZo.cslUserControls.cslTextBox
  Friend WithEvents txtTableName As briteZo.cslUserControls.cslTextBox
  Friend WithEvents btnAdd As briteZo.cslButton
  Friend WithEvents btnDelete As briteZo.cslButton
  Friend WithEvents lblActions As Infragistics.Win.Misc.UltraLabel
End Class
End Namespace
