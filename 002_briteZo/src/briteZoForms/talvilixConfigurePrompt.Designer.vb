Imports briteZo.talvilixUserControls
Namespace briteZoForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class talvilixConfigurePrompt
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
        Dim TalvilixLabel1_Appearance As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim hplConfig_VisitedLinkAppearance As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.TalvilixLabel1 = New briteZo.talvilixUserControls.talvilixLabel
        Me.hplConfig = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(363, 156)
        '
        'TalvilixLabel1
        '
        Me.TalvilixLabel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        TalvilixLabel1_Appearance.TextVAlignAsString = "Middle"
        Me.TalvilixLabel1.Appearance = TalvilixLabel1_Appearance
        Me.TalvilixLabel1.Location = New System.Drawing.Point(12, 37)
        Me.TalvilixLabel1.Name = "TalvilixLabel1"
        Me.TalvilixLabel1.Size = New System.Drawing.Size(420, 48)
        Me.TalvilixLabel1.TabIndex = 10
        Me.TalvilixLabel1.Text = "{Msg_CompInitConfig}"
        '
        'hplConfig
        '
        Me.hplConfig.Location = New System.Drawing.Point(92, 91)
        Me.hplConfig.Name = "hplConfig"
        Me.hplConfig.Padding = New System.Drawing.Size(0, 0)
        Me.hplConfig.Size = New System.Drawing.Size(301, 23)
        Me.hplConfig.TabIndex = 11
        Me.hplConfig.TabStop = True
        Me.hplConfig.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.FormattedText
        Me.hplConfig.UnderlineLinks = Infragistics.Win.FormattedLinkLabel.UnderlineLink.WhenHovered
        Me.hplConfig.Value = "{ClickInitConfig}"
        hplConfig_VisitedLinkAppearance.ForeColor = System.Drawing.Color.MediumBlue
        Me.hplConfig.VisitedLinkAppearance = hplConfig_VisitedLinkAppearance
        '
        'talvilixConfigurePrompt
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(444, 185)
        Me.Controls.Add(Me.TalvilixLabel1)
        Me.Controls.Add(Me.hplConfig)
        Me.Header = "{CompInitConfig}"
        Me.Name = "talvilixConfigurePrompt"
        Me.Controls.SetChildIndex(Me.hplConfig, 0)
        Me.Controls.SetChildIndex(Me.TalvilixLabel1, 0)
        Me.Controls.SetChildIndex(Me.btnClose, 0)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TalvilixLabel1 As talvilixUserControls.talvilixLabel
    Friend WithEvents hplConfig As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
End Class
End Namespace
