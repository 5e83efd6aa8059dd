Namespace WinForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NewInvoiceLine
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
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ValueListItem1 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem2 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Me.btnAccept = New briteZo.cslButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.ddlStandardLines = New briteZo.cslUserControls.cslDropDownList()
        Me.opsOptions = New briteZo.cslOptionSet()
        Me.UltraLabel4 = New Infragistics.Win.Misc.UltraLabel()
        Me.lblType = New Infragistics.Win.Misc.UltraLabel()
        Me.ddlNumber = New briteZo.cslUserControls.cslDropDownList()
        Me.GroupBox2.SuspendLayout()
        CType(Me.ddlStandardLines, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.opsOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ddlNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(317, 190)
        Me.btnClose.TabIndex = 6
        '
        'btnAccept
        '
        Me.btnAccept.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance1.BackColor = System.Drawing.Color.White
        Appearance1.BackColor2 = System.Drawing.Color.DarkGray
        Appearance1.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance1.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnAccept.Appearance = Appearance1
        Me.btnAccept.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance2.BackColor = System.Drawing.Color.Silver
        Appearance2.BackColor2 = System.Drawing.Color.White
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Rectangular
        Me.btnAccept.HotTrackAppearance = Appearance2
        Me.btnAccept.Location = New System.Drawing.Point(236, 190)
        Me.btnAccept.Name = "btnAccept"
        Me.btnAccept.Size = New System.Drawing.Size(75, 23)
        Me.btnAccept.TabIndex = 5
        Me.btnAccept.Text = "{Accept}"
        Me.btnAccept.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAccept.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAccept.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.ddlNumber)
        Me.GroupBox2.Controls.Add(Me.ddlStandardLines)
        Me.GroupBox2.Controls.Add(Me.opsOptions)
        Me.GroupBox2.Controls.Add(Me.UltraLabel4)
        Me.GroupBox2.Controls.Add(Me.lblType)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 37)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(374, 133)
        Me.GroupBox2.TabIndex = 13
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Details"
        '
        'ddlStandardLines
        '
        Me.ddlStandardLines.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.ddlStandardLines.Location = New System.Drawing.Point(109, 86)
        Me.ddlStandardLines.MaxDropDownItems = 15
        Me.ddlStandardLines.Name = "ddlStandardLines"
        Me.ddlStandardLines.ShowOverflowIndicator = True
        Me.ddlStandardLines.Size = New System.Drawing.Size(238, 22)
        Me.ddlStandardLines.TabIndex = 34
        Me.ddlStandardLines.Visible = False
        '
        'opsOptions
        '
        Me.opsOptions.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        ValueListItem1.DataValue = "0"
        ValueListItem1.DisplayText = "Empty Line"
        ValueListItem2.DataValue = "1"
        ValueListItem2.DisplayText = "Standard Invoice Line"
        Me.opsOptions.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem1, ValueListItem2})
        Me.opsOptions.ItemSpacingVertical = 4
        Me.opsOptions.Location = New System.Drawing.Point(109, 29)
        Me.opsOptions.Name = "opsOptions"
        Me.opsOptions.Size = New System.Drawing.Size(158, 40)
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
        'lblType
        '
        Me.lblType.Location = New System.Drawing.Point(19, 86)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(84, 22)
        Me.lblType.TabIndex = 25
        Me.lblType.Text = "Number"
        '
        'ddlNumber
        '
        Me.ddlNumber.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.ddlNumber.Location = New System.Drawing.Point(109, 86)
        Me.ddlNumber.MaxDropDownItems = 15
        Me.ddlNumber.Name = "ddlNumber"
        Me.ddlNumber.ShowOverflowIndicator = True
        Me.ddlNumber.Size = New System.Drawing.Size(44, 22)
        Me.ddlNumber.TabIndex = 35
        '
        'NewInvoiceLine
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(398, 219)
        Me.Controls.Add(Me.btnAccept)
        Me.Controls.Add(Me.GroupBox2)
        Me.Name = "NewInvoiceLine"
        Me.Text = "New Invoice Line"
        Me.Controls.SetChildIndex(Me.GroupBox2, 0)
        Me.Controls.SetChildIndex(Me.btnClose, 0)
        Me.Controls.SetChildIndex(Me.btnAccept, 0)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.ddlStandardLines, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.opsOptions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ddlNumber, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnAccept As briteZo.cslButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lblType As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel4 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents opsOptions As briteZo.cslOptionSet
    Friend WithEvents ddlStandardLines As briteZo.cslUserControls.cslDropDownList
    Friend WithEvents ddlNumber As briteZo.cslUserControls.cslDropDownList
End Class
End Namespace
