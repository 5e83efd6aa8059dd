Namespace WinForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NewPostingBatch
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
        Dim EditorButton1 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton()
        Dim ValueListItem1 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem2 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem3 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem4 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem5 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem6 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem7 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem8 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.btnAccept = New briteZo.cslButton()
        Me.fleOpenFile = New System.Windows.Forms.OpenFileDialog()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txtImport = New briteZo.cslUserControls.cslTextBox()
        Me.lblImport = New Infragistics.Win.Misc.UltraLabel()
        Me.ddlPeriod = New briteZo.cslUserControls.cslDropDownList()
        Me.opsOptions = New briteZo.cslOptionSet()
        Me.UltraLabel4 = New Infragistics.Win.Misc.UltraLabel()
        Me.lblPeriod = New Infragistics.Win.Misc.UltraLabel()
        Me.lblPeriodEnd = New Infragistics.Win.Misc.UltraLabel()
        Me.btnDelete = New briteZo.cslButton()
        Me.lblPeriodStart = New Infragistics.Win.Misc.UltraLabel()
        Me.GroupBox2.SuspendLayout()
        CType(Me.txtImport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ddlPeriod, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.opsOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(285, 329)
        Me.btnClose.TabIndex = 6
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
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.ForwardDiagonal
        Me.btnAccept.HotTrackAppearance = Appearance4
        Me.btnAccept.Location = New System.Drawing.Point(204, 329)
        Me.btnAccept.Name = "btnAccept"
        Me.btnAccept.Size = New System.Drawing.Size(75, 23)
        Me.btnAccept.TabIndex = 5
        Me.btnAccept.Text = "{Accept}"
        Me.btnAccept.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAccept.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAccept.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'fleOpenFile
        '
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtImport)
        Me.GroupBox2.Controls.Add(Me.lblImport)
        Me.GroupBox2.Controls.Add(Me.ddlPeriod)
        Me.GroupBox2.Controls.Add(Me.opsOptions)
        Me.GroupBox2.Controls.Add(Me.UltraLabel4)
        Me.GroupBox2.Controls.Add(Me.lblPeriod)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 37)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(342, 278)
        Me.GroupBox2.TabIndex = 16
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Batch"
        '
        'txtImport
        '
        Me.txtImport.AcceptsReturn = True
        EditorButton1.Text = "..."
        Me.txtImport.ButtonsRight.Add(EditorButton1)
        Me.txtImport.ButtonText = Nothing
        Me.txtImport.Enabled = False
        Me.txtImport.ForceUpperCase = False
        Me.txtImport.HasButton = False
        Me.txtImport.IsHyperlink = False
        Me.txtImport.Location = New System.Drawing.Point(109, 232)
        Me.txtImport.MaxLength = 350
        Me.txtImport.MultiLineDropDown = False
        Me.txtImport.MultiLineDropDownRowSpan = CType(0, Byte)
        Me.txtImport.MultiLineNormal = False
        Me.txtImport.Name = "txtImport"
        Me.txtImport.ShowOverflowIndicator = True
        Me.txtImport.Size = New System.Drawing.Size(212, 22)
        Me.txtImport.TabIndex = 36
        '
        'lblImport
        '
        Me.lblImport.Enabled = False
        Me.lblImport.Location = New System.Drawing.Point(19, 232)
        Me.lblImport.Name = "lblImport"
        Me.lblImport.Size = New System.Drawing.Size(67, 35)
        Me.lblImport.TabIndex = 35
        Me.lblImport.Text = "Import (optional)"
        '
        'ddlPeriod
        '
        Me.ddlPeriod.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.ddlPeriod.Enabled = False
        Me.ddlPeriod.Location = New System.Drawing.Point(109, 195)
        Me.ddlPeriod.MaxDropDownItems = 15
        Me.ddlPeriod.Name = "ddlPeriod"
        Me.ddlPeriod.ShowOverflowIndicator = True
        Me.ddlPeriod.Size = New System.Drawing.Size(212, 22)
        Me.ddlPeriod.TabIndex = 34
        '
        'opsOptions
        '
        Me.opsOptions.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        ValueListItem1.DataValue = "SI"
        ValueListItem1.DisplayText = "Sales Invoices"
        ValueListItem2.DataValue = "PI"
        ValueListItem2.DisplayText = "Purchase Invoices"
        ValueListItem3.DataValue = "BR"
        ValueListItem3.DisplayText = "Bank Receipts"
        ValueListItem4.DataValue = "BP"
        ValueListItem4.DisplayText = "Bank Payments"
        ValueListItem5.DataValue = "NJ"
        ValueListItem5.DisplayText = "Nominal Journals"
        ValueListItem6.DataValue = "IJ"
        ValueListItem6.DisplayText = "Integrated Journals"
        ValueListItem7.DataValue = "RJ"
        ValueListItem7.DisplayText = "Reversing Journals"
        ValueListItem8.DataValue = "SJ"
        ValueListItem8.DisplayText = "Recurring Journals"
        Me.opsOptions.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem1, ValueListItem2, ValueListItem3, ValueListItem4, ValueListItem5, ValueListItem6, ValueListItem7, ValueListItem8})
        Me.opsOptions.ItemSpacingVertical = 4
        Me.opsOptions.Location = New System.Drawing.Point(109, 29)
        Me.opsOptions.Name = "opsOptions"
        Me.opsOptions.Size = New System.Drawing.Size(158, 160)
        Me.opsOptions.TabIndex = 33
        Me.opsOptions.TextIndentation = 3
        '
        'UltraLabel4
        '
        Me.UltraLabel4.Location = New System.Drawing.Point(19, 29)
        Me.UltraLabel4.Name = "UltraLabel4"
        Me.UltraLabel4.Size = New System.Drawing.Size(84, 22)
        Me.UltraLabel4.TabIndex = 32
        Me.UltraLabel4.Text = "Options"
        '
        'lblPeriod
        '
        Me.lblPeriod.Enabled = False
        Me.lblPeriod.Location = New System.Drawing.Point(19, 195)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(84, 22)
        Me.lblPeriod.TabIndex = 25
        Me.lblPeriod.Text = "Period"
        '
        'lblPeriodEnd
        '
        Me.lblPeriodEnd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblPeriodEnd.Enabled = False
        Me.lblPeriodEnd.Location = New System.Drawing.Point(114, 330)
        Me.lblPeriodEnd.Name = "lblPeriodEnd"
        Me.lblPeriodEnd.Size = New System.Drawing.Size(84, 16)
        Me.lblPeriodEnd.TabIndex = 26
        Me.lblPeriodEnd.Text = "Period End"
        Me.lblPeriodEnd.Visible = False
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
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.ForwardDiagonal
        Me.btnDelete.HotTrackAppearance = Appearance2
        Me.btnDelete.Location = New System.Drawing.Point(12, 329)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(96, 23)
        Me.btnDelete.TabIndex = 27
        Me.btnDelete.Text = "Delete Batch"
        Me.btnDelete.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnDelete.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnDelete.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.btnDelete.Visible = False
        '
        'lblPeriodStart
        '
        Me.lblPeriodStart.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblPeriodStart.Enabled = False
        Me.lblPeriodStart.Location = New System.Drawing.Point(114, 342)
        Me.lblPeriodStart.Name = "lblPeriodStart"
        Me.lblPeriodStart.Size = New System.Drawing.Size(84, 16)
        Me.lblPeriodStart.TabIndex = 28
        Me.lblPeriodStart.Text = "Period Start"
        Me.lblPeriodStart.Visible = False
        '
        'NewPostingBatch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(366, 358)
        Me.Controls.Add(Me.lblPeriodStart)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.lblPeriodEnd)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.btnAccept)
        Me.Name = "NewPostingBatch"
        Me.Text = "New Posting Batch"
        Me.Controls.SetChildIndex(Me.btnClose, 0)
        Me.Controls.SetChildIndex(Me.btnAccept, 0)
        Me.Controls.SetChildIndex(Me.GroupBox2, 0)
        Me.Controls.SetChildIndex(Me.lblPeriodEnd, 0)
        Me.Controls.SetChildIndex(Me.btnDelete, 0)
        Me.Controls.SetChildIndex(Me.lblPeriodStart, 0)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.txtImport, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ddlPeriod, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.opsOptions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnAccept As briteZo.cslButton
    Friend WithEvents fleOpenFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtImport As briteZo.cslUserControls.cslTextBox
    Friend WithEvents lblImport As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents ddlPeriod As briteZo.cslUserControls.cslDropDownList
    Friend WithEvents opsOptions As briteZo.cslOptionSet
    Friend WithEvents UltraLabel4 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblPeriod As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblPeriodEnd As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents btnDelete As briteZo.cslButton
    Friend WithEvents lblPeriodStart As Infragistics.Win.Misc.UltraLabel
End Class
End Namespace
