Namespace UserControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PopulateTimesheet
    Inherits briteZo.cslUserControls.cslFormAssistant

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
        Dim ValueListItem1 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem2 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem3 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem4 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem5 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem6 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem7 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.lblMsg = New Infragistics.Win.Misc.UltraLabel()
        Me.rblType = New Infragistics.Win.UltraWinEditors.UltraOptionSet()
        Me.ddlPeriod = New briteZo.cslUserControls.cslDropDownList()
        Me.btnOk = New briteZo.cslButton()
        Me.btnCancel = New briteZo.cslButton()
        Me.pnlContent = New System.Windows.Forms.Panel()
        Me.chkPopulateMemos = New briteZo.cslUserControls.cslCheckBox()
        CType(Me.rblType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ddlPeriod, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlContent.SuspendLayout()
        CType(Me.chkPopulateMemos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblMsg
        '
        Me.lblMsg.Location = New System.Drawing.Point(3, 9)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(221, 40)
        Me.lblMsg.TabIndex = 6
        Me.lblMsg.Text = "{Prmpt_PopTs}"
        '
        'rblType
        '
        Me.rblType.BackColor = System.Drawing.Color.Transparent
        Me.rblType.BackColorInternal = System.Drawing.Color.Transparent
        Me.rblType.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        ValueListItem1.DataValue = "0"
        ValueListItem1.DisplayText = "{LoadFmMyJ}"
        ValueListItem2.DataValue = "2"
        ValueListItem2.DisplayText = "Load from Scheduler"
        ValueListItem3.DataValue = "1"
        ValueListItem3.DisplayText = "{LoadFmPrevWk}"
        Me.rblType.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem1, ValueListItem2, ValueListItem3})
        Me.rblType.ItemSpacingVertical = 7
        Me.rblType.Location = New System.Drawing.Point(13, 55)
        Me.rblType.Name = "rblType"
        Me.rblType.Size = New System.Drawing.Size(170, 70)
        Me.rblType.TabIndex = 7
        '
        'ddlPeriod
        '
        Me.ddlPeriod.AutoSize = False
        Me.ddlPeriod.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        ValueListItem4.DataValue = "1"
        ValueListItem4.DisplayText = "1 {Week}"
        ValueListItem5.DataValue = "2"
        ValueListItem5.DisplayText = "2 {Week_P}"
        ValueListItem6.DataValue = "3"
        ValueListItem6.DisplayText = "3 {Week_P}"
        ValueListItem7.DataValue = "4"
        ValueListItem7.DisplayText = "1 {Month}"
        Me.ddlPeriod.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem4, ValueListItem5, ValueListItem6, ValueListItem7})
        Me.ddlPeriod.Location = New System.Drawing.Point(13, 134)
        Me.ddlPeriod.MaxDropDownItems = 15
        Me.ddlPeriod.Name = "ddlPeriod"
        Me.ddlPeriod.ShowOverflowIndicator = True
        Me.ddlPeriod.Size = New System.Drawing.Size(247, 26)
        Me.ddlPeriod.TabIndex = 8
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance3.BackColor = System.Drawing.Color.White
        Appearance3.BackColor2 = System.Drawing.Color.DarkGray
        Appearance3.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance3.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnOk.Appearance = Appearance3
        Me.btnOk.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance4.BackColor = System.Drawing.Color.Silver
        Appearance4.BackColor2 = System.Drawing.Color.White
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.BackwardDiagonal
        Me.btnOk.HotTrackAppearance = Appearance4
        Me.btnOk.Location = New System.Drawing.Point(102, 203)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 9
        Me.btnOk.Text = "{Accept}"
        Me.btnOk.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnOk.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnOk.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance5.BackColor = System.Drawing.Color.White
        Appearance5.BackColor2 = System.Drawing.Color.DarkGray
        Appearance5.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance5.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnCancel.Appearance = Appearance5
        Me.btnCancel.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance6.BackColor = System.Drawing.Color.Silver
        Appearance6.BackColor2 = System.Drawing.Color.White
        Appearance6.BackGradientStyle = Infragistics.Win.GradientStyle.BackwardDiagonal
        Me.btnCancel.HotTrackAppearance = Appearance6
        Me.btnCancel.Location = New System.Drawing.Point(183, 203)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.Text = "{Cancel}"
        Me.btnCancel.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnCancel.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnCancel.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'pnlContent
        '
        Me.pnlContent.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlContent.Controls.Add(Me.chkPopulateMemos)
        Me.pnlContent.Controls.Add(Me.lblMsg)
        Me.pnlContent.Controls.Add(Me.ddlPeriod)
        Me.pnlContent.Controls.Add(Me.btnOk)
        Me.pnlContent.Controls.Add(Me.btnCancel)
        Me.pnlContent.Controls.Add(Me.rblType)
        Me.pnlContent.Location = New System.Drawing.Point(0, 24)
        Me.pnlContent.Name = "pnlContent"
        Me.pnlContent.Size = New System.Drawing.Size(262, 401)
        Me.pnlContent.TabIndex = 11
        '
        'chkPopulateMemos
        '
        Me.chkPopulateMemos.BulkUpdateTarget = Nothing
        Me.chkPopulateMemos.Location = New System.Drawing.Point(13, 166)
        Me.chkPopulateMemos.Name = "chkPopulateMemos"
        Me.chkPopulateMemos.Size = New System.Drawing.Size(120, 34)
        Me.chkPopulateMemos.TabIndex = 88
        Me.chkPopulateMemos.Text = "Populate Memos"
        '
        'PopulateTimesheet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlContent)
        Me.Header = "{PopTs}"
        Me.Name = "PopulateTimesheet"
        Me.Controls.SetChildIndex(Me.pnlContent, 0)
        CType(Me.rblType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ddlPeriod, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlContent.ResumeLayout(False)
        CType(Me.chkPopulateMemos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lblMsg As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents rblType As Infragistics.Win.UltraWinEditors.UltraOptionSet
    Friend WithEvents ddlPeriod As briteZo.cslUserControls.cslDropDownList
    Friend WithEvents btnOk As briteZo.cslButton
    Friend WithEvents btnCancel As briteZo.cslButton
    Friend WithEvents pnlContent As System.Windows.Forms.Panel
    Friend WithEvents chkPopulateMemos As briteZo.cslUserControls.cslCheckBox
End Class
End Namespace
