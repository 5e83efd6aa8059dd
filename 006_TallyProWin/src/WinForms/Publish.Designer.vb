Namespace WinForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Publish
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
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.btnAccept = New briteZo.talvilixButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lnkFontSetup = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.txtFontSize = New briteZo.talvilixUserControls.talvilixTextBox()
        Me.UltraLabel5 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtFontName = New briteZo.talvilixUserControls.talvilixTextBox()
        Me.UltraLabel4 = New Infragistics.Win.Misc.UltraLabel()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lnkPageSetup = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.txtMargins = New briteZo.talvilixUserControls.talvilixTextBox()
        Me.UltraLabel3 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtOrientation = New briteZo.talvilixUserControls.talvilixTextBox()
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtPaperSize = New briteZo.talvilixUserControls.talvilixTextBox()
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel()
        Me.PageSetupDialog1 = New System.Windows.Forms.PageSetupDialog()
        Me.FontDialog1 = New System.Windows.Forms.FontDialog()
        Me.GroupBox1.SuspendLayout()
        CType(Me.txtFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFontName, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.txtMargins, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtOrientation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPaperSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(336, 329)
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
        Appearance2.BackGradientStyle = CType(5, Infragistics.Win.GradientStyle)
        Me.btnAccept.HotTrackAppearance = Appearance2
        Me.btnAccept.Location = New System.Drawing.Point(255, 329)
        Me.btnAccept.Name = "btnAccept"
        Me.btnAccept.Size = New System.Drawing.Size(75, 23)
        Me.btnAccept.TabIndex = 11
        Me.btnAccept.Text = "Accept"
        Me.btnAccept.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAccept.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAccept.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.lnkFontSetup)
        Me.GroupBox1.Controls.Add(Me.txtFontSize)
        Me.GroupBox1.Controls.Add(Me.UltraLabel5)
        Me.GroupBox1.Controls.Add(Me.txtFontName)
        Me.GroupBox1.Controls.Add(Me.UltraLabel4)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 190)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(404, 121)
        Me.GroupBox1.TabIndex = 12
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Font Settings"
        '
        'lnkFontSetup
        '
        Appearance9.TextHAlignAsString = "Left"
        Appearance9.TextVAlignAsString = "Middle"
        Me.lnkFontSetup.Appearance = Appearance9
        Appearance8.ForeColor = System.Drawing.Color.MediumBlue
        Me.lnkFontSetup.LinkAppearance = Appearance8
        Me.lnkFontSetup.Location = New System.Drawing.Point(22, 84)
        Me.lnkFontSetup.Name = "lnkFontSetup"
        Me.lnkFontSetup.Size = New System.Drawing.Size(212, 24)
        Me.lnkFontSetup.TabIndex = 140
        Me.lnkFontSetup.TabStop = True
        Me.lnkFontSetup.TreatValueAs = CType(2, Infragistics.Win.FormattedLinkLabel.TreatValueAs)
        Me.lnkFontSetup.UnderlineLinks = CType(3, Infragistics.Win.FormattedLinkLabel.UnderlineLink)
        Me.lnkFontSetup.Value = "Click for font setup dialog"
        Appearance3.ForeColor = System.Drawing.Color.MediumBlue
        Me.lnkFontSetup.VisitedLinkAppearance = Appearance3
        '
        'txtFontSize
        '
        Me.txtFontSize.AcceptsReturn = True
        Me.txtFontSize.ButtonText = Nothing
        Me.txtFontSize.ForceUpperCase = False
        Me.txtFontSize.HasButton = False
        Me.txtFontSize.IsHyperlink = False
        Me.txtFontSize.Location = New System.Drawing.Point(99, 57)
        Me.txtFontSize.MaxLength = 350
        Me.txtFontSize.MultiLineDropDown = False
        Me.txtFontSize.MultiLineDropDownRowSpan = CType(0, Byte)
        Me.txtFontSize.MultiLineNormal = False
        Me.txtFontSize.Name = "txtFontSize"
        Me.txtFontSize.ReadOnly = True
        Me.txtFontSize.ShowOverflowIndicator = True
        Me.txtFontSize.Size = New System.Drawing.Size(280, 22)
        Me.txtFontSize.TabIndex = 16
        '
        'UltraLabel5
        '
        Appearance5.TextVAlignAsString = "Middle"
        Me.UltraLabel5.Appearance = Appearance5
        Me.UltraLabel5.Location = New System.Drawing.Point(22, 57)
        Me.UltraLabel5.Name = "UltraLabel5"
        Me.UltraLabel5.Size = New System.Drawing.Size(71, 22)
        Me.UltraLabel5.TabIndex = 15
        Me.UltraLabel5.Text = "Font Size:"
        '
        'txtFontName
        '
        Me.txtFontName.AcceptsReturn = True
        Me.txtFontName.ButtonText = Nothing
        Me.txtFontName.ForceUpperCase = False
        Me.txtFontName.HasButton = False
        Me.txtFontName.IsHyperlink = False
        Me.txtFontName.Location = New System.Drawing.Point(99, 29)
        Me.txtFontName.MaxLength = 350
        Me.txtFontName.MultiLineDropDown = False
        Me.txtFontName.MultiLineDropDownRowSpan = CType(0, Byte)
        Me.txtFontName.MultiLineNormal = False
        Me.txtFontName.Name = "txtFontName"
        Me.txtFontName.ReadOnly = True
        Me.txtFontName.ShowOverflowIndicator = True
        Me.txtFontName.Size = New System.Drawing.Size(280, 22)
        Me.txtFontName.TabIndex = 14
        '
        'UltraLabel4
        '
        Appearance4.TextVAlignAsString = "Middle"
        Me.UltraLabel4.Appearance = Appearance4
        Me.UltraLabel4.Location = New System.Drawing.Point(22, 29)
        Me.UltraLabel4.Name = "UltraLabel4"
        Me.UltraLabel4.Size = New System.Drawing.Size(71, 22)
        Me.UltraLabel4.TabIndex = 13
        Me.UltraLabel4.Text = "Font Name:"
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.lnkPageSetup)
        Me.GroupBox2.Controls.Add(Me.txtMargins)
        Me.GroupBox2.Controls.Add(Me.UltraLabel3)
        Me.GroupBox2.Controls.Add(Me.txtOrientation)
        Me.GroupBox2.Controls.Add(Me.UltraLabel2)
        Me.GroupBox2.Controls.Add(Me.txtPaperSize)
        Me.GroupBox2.Controls.Add(Me.UltraLabel1)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 37)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(404, 147)
        Me.GroupBox2.TabIndex = 17
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Page Settings"
        '
        'lnkPageSetup
        '
        Appearance10.TextHAlignAsString = "Left"
        Appearance10.TextVAlignAsString = "Middle"
        Me.lnkPageSetup.Appearance = Appearance10
        Appearance13.ForeColor = System.Drawing.Color.MediumBlue
        Me.lnkPageSetup.LinkAppearance = Appearance13
        Me.lnkPageSetup.Location = New System.Drawing.Point(22, 114)
        Me.lnkPageSetup.Name = "lnkPageSetup"
        Me.lnkPageSetup.Size = New System.Drawing.Size(250, 24)
        Me.lnkPageSetup.TabIndex = 137
        Me.lnkPageSetup.TabStop = True
        Me.lnkPageSetup.TreatValueAs = CType(2, Infragistics.Win.FormattedLinkLabel.TreatValueAs)
        Me.lnkPageSetup.UnderlineLinks = CType(3, Infragistics.Win.FormattedLinkLabel.UnderlineLink)
        Me.lnkPageSetup.Value = "Click for page setup dialog"
        Appearance14.ForeColor = System.Drawing.Color.MediumBlue
        Me.lnkPageSetup.VisitedLinkAppearance = Appearance14
        '
        'txtMargins
        '
        Me.txtMargins.AcceptsReturn = True
        Me.txtMargins.ButtonText = Nothing
        Me.txtMargins.ForceUpperCase = False
        Me.txtMargins.HasButton = False
        Me.txtMargins.IsHyperlink = False
        Me.txtMargins.Location = New System.Drawing.Point(99, 86)
        Me.txtMargins.MaxLength = 350
        Me.txtMargins.MultiLineDropDown = False
        Me.txtMargins.MultiLineDropDownRowSpan = CType(0, Byte)
        Me.txtMargins.MultiLineNormal = False
        Me.txtMargins.Name = "txtMargins"
        Me.txtMargins.ReadOnly = True
        Me.txtMargins.ShowOverflowIndicator = True
        Me.txtMargins.Size = New System.Drawing.Size(280, 22)
        Me.txtMargins.TabIndex = 16
        '
        'UltraLabel3
        '
        Appearance11.TextVAlignAsString = "Middle"
        Me.UltraLabel3.Appearance = Appearance11
        Me.UltraLabel3.Location = New System.Drawing.Point(22, 86)
        Me.UltraLabel3.Name = "UltraLabel3"
        Me.UltraLabel3.Size = New System.Drawing.Size(71, 22)
        Me.UltraLabel3.TabIndex = 15
        Me.UltraLabel3.Text = "Margins:"
        '
        'txtOrientation
        '
        Me.txtOrientation.AcceptsReturn = True
        Me.txtOrientation.ButtonText = Nothing
        Me.txtOrientation.ForceUpperCase = False
        Me.txtOrientation.HasButton = False
        Me.txtOrientation.IsHyperlink = False
        Me.txtOrientation.Location = New System.Drawing.Point(99, 58)
        Me.txtOrientation.MaxLength = 350
        Me.txtOrientation.MultiLineDropDown = False
        Me.txtOrientation.MultiLineDropDownRowSpan = CType(0, Byte)
        Me.txtOrientation.MultiLineNormal = False
        Me.txtOrientation.Name = "txtOrientation"
        Me.txtOrientation.ReadOnly = True
        Me.txtOrientation.ShowOverflowIndicator = True
        Me.txtOrientation.Size = New System.Drawing.Size(280, 22)
        Me.txtOrientation.TabIndex = 14
        '
        'UltraLabel2
        '
        Appearance6.TextVAlignAsString = "Middle"
        Me.UltraLabel2.Appearance = Appearance6
        Me.UltraLabel2.Location = New System.Drawing.Point(22, 58)
        Me.UltraLabel2.Name = "UltraLabel2"
        Me.UltraLabel2.Size = New System.Drawing.Size(71, 22)
        Me.UltraLabel2.TabIndex = 13
        Me.UltraLabel2.Text = "Orientation:"
        '
        'txtPaperSize
        '
        Me.txtPaperSize.AcceptsReturn = True
        Me.txtPaperSize.ButtonText = Nothing
        Me.txtPaperSize.ForceUpperCase = False
        Me.txtPaperSize.HasButton = False
        Me.txtPaperSize.IsHyperlink = False
        Me.txtPaperSize.Location = New System.Drawing.Point(99, 30)
        Me.txtPaperSize.MaxLength = 350
        Me.txtPaperSize.MultiLineDropDown = False
        Me.txtPaperSize.MultiLineDropDownRowSpan = CType(0, Byte)
        Me.txtPaperSize.MultiLineNormal = False
        Me.txtPaperSize.Name = "txtPaperSize"
        Me.txtPaperSize.ReadOnly = True
        Me.txtPaperSize.ShowOverflowIndicator = True
        Me.txtPaperSize.Size = New System.Drawing.Size(280, 22)
        Me.txtPaperSize.TabIndex = 12
        '
        'UltraLabel1
        '
        Appearance7.TextVAlignAsString = "Middle"
        Me.UltraLabel1.Appearance = Appearance7
        Me.UltraLabel1.Location = New System.Drawing.Point(22, 30)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(71, 22)
        Me.UltraLabel1.TabIndex = 9
        Me.UltraLabel1.Text = "Paper Size:"
        '
        'Publish
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(423, 358)
        Me.Controls.Add(Me.btnAccept)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "Publish"
        Me.Text = "New Document"
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.GroupBox2, 0)
        Me.Controls.SetChildIndex(Me.btnClose, 0)
        Me.Controls.SetChildIndex(Me.btnAccept, 0)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.txtFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFontName, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.txtMargins, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtOrientation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPaperSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnAccept As briteZo.talvilixButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtMargins As briteZo.talvilixUserControls.talvilixTextBox
    Friend WithEvents UltraLabel3 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtOrientation As briteZo.talvilixUserControls.talvilixTextBox
    Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtPaperSize As briteZo.talvilixUserControls.talvilixTextBox
    Friend WithEvents lnkPageSetup As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
    Friend WithEvents txtFontSize As briteZo.talvilixUserControls.talvilixTextBox
    Friend WithEvents UltraLabel5 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtFontName As briteZo.talvilixUserControls.talvilixTextBox
    Friend WithEvents UltraLabel4 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lnkFontSetup As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
    Friend WithEvents PageSetupDialog1 As System.Windows.Forms.PageSetupDialog
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
End Class
End Namespace
