Imports Infragistics.Win.UltraWinEditors

Namespace WinForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExportInvoice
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
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ValueListItem1 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem2 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim EditorButton1 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton()
        Me.btnAccept = New briteZo.cslButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rblSelect = New Infragistics.Win.UltraWinEditors.UltraOptionSet()
        Me.txtFileName = New briteZo.cslUserControls.cslTextBox()
        Me.lblDocPath = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel()
        Me.fleSaveFile = New System.Windows.Forms.SaveFileDialog()
        Me.GroupBox1.SuspendLayout()
        CType(Me.rblSelect, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFileName, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(454, 189)
        '
        'btnAccept
        '
        Me.btnAccept.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance2.BackColor = System.Drawing.Color.White
        Appearance2.BackColor2 = System.Drawing.Color.DarkGray
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance2.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnAccept.Appearance = Appearance2
        Me.btnAccept.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance1.BackColor = System.Drawing.Color.Silver
        Appearance1.BackColor2 = System.Drawing.Color.White
        Appearance1.BackGradientStyle = Infragistics.Win.GradientStyle.BackwardDiagonal
        Me.btnAccept.HotTrackAppearance = Appearance1
        Me.btnAccept.Location = New System.Drawing.Point(373, 189)
        Me.btnAccept.Name = "btnAccept"
        Me.btnAccept.Size = New System.Drawing.Size(75, 23)
        Me.btnAccept.TabIndex = 11
        Me.btnAccept.Text = "{Accept}"
        Me.btnAccept.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAccept.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAccept.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rblSelect)
        Me.GroupBox1.Controls.Add(Me.txtFileName)
        Me.GroupBox1.Controls.Add(Me.lblDocPath)
        Me.GroupBox1.Controls.Add(Me.UltraLabel1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 37)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(510, 131)
        Me.GroupBox1.TabIndex = 12
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "File"
        '
        'rblSelect
        '
        Me.rblSelect.BackColor = System.Drawing.Color.Transparent
        Me.rblSelect.BackColorInternal = System.Drawing.Color.Transparent
        Me.rblSelect.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        ValueListItem1.DataValue = "F"
        ValueListItem1.DisplayText = "Single Line Per Invoice"
        ValueListItem2.DataValue = "D"
        ValueListItem2.DisplayText = "Multi Line Per Invoice Row"
        Me.rblSelect.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem1, ValueListItem2})
        Me.rblSelect.ItemSpacingVertical = 7
        Me.rblSelect.Location = New System.Drawing.Point(111, 29)
        Me.rblSelect.Name = "rblSelect"
        Me.rblSelect.Size = New System.Drawing.Size(185, 51)
        Me.rblSelect.TabIndex = 31
        '
        'txtFileName
        '
        Me.txtFileName.AcceptsReturn = True
        EditorButton1.Enabled = False
        EditorButton1.Text = "..."
        Me.txtFileName.ButtonsRight.Add(EditorButton1)
        Me.txtFileName.ButtonText = Nothing
        Me.txtFileName.Enabled = False
        Me.txtFileName.ForceUpperCase = False
        Me.txtFileName.HasButton = False
        Me.txtFileName.IsHyperlink = False
        Me.txtFileName.Location = New System.Drawing.Point(111, 86)
        Me.txtFileName.MaxLength = 350
        Me.txtFileName.MultiLineDropDown = False
        Me.txtFileName.MultiLineDropDownRowSpan = CType(0, Byte)
        Me.txtFileName.MultiLineNormal = False
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.ShowOverflowIndicator = True
        Me.txtFileName.Size = New System.Drawing.Size(375, 22)
        Me.txtFileName.TabIndex = 11
        '
        'lblDocPath
        '
        Me.lblDocPath.Location = New System.Drawing.Point(21, 86)
        Me.lblDocPath.Name = "lblDocPath"
        Me.lblDocPath.Size = New System.Drawing.Size(84, 22)
        Me.lblDocPath.TabIndex = 7
        Me.lblDocPath.Text = "File Name"
        '
        'UltraLabel1
        '
        Me.UltraLabel1.Location = New System.Drawing.Point(21, 30)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(84, 22)
        Me.UltraLabel1.TabIndex = 3
        Me.UltraLabel1.Text = "Options"
        '
        'ExportInvoice
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(535, 218)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnAccept)
        Me.Name = "ExportInvoice"
        Me.Text = "Export Invoices"
        Me.Controls.SetChildIndex(Me.btnClose, 0)
        Me.Controls.SetChildIndex(Me.btnAccept, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.rblSelect, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFileName, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnAccept As briteZo.cslButton
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents lblDocPath As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtFileName As briteZo.cslUserControls.cslTextBox
    Friend WithEvents rblSelect As Infragistics.Win.UltraWinEditors.UltraOptionSet
    Friend WithEvents fleSaveFile As SaveFileDialog
End Class
End Namespace
