Namespace briteZoForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class talvilixNewVersionMessage
    Inherits talvilixPopup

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
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.lblPrompt = New briteZo.talvilixUserControls.talvilixLabel()
        Me.TalvilixLabel1 = New briteZo.talvilixUserControls.talvilixLabel()
        Me.TalvilixLabel2 = New briteZo.talvilixUserControls.talvilixLabel()
        Me.TalvilixLabel3 = New briteZo.talvilixUserControls.talvilixLabel()
        Me.TalvilixLabel4 = New briteZo.talvilixUserControls.talvilixLabel()
        Me.lblCurrentVersion = New briteZo.talvilixUserControls.talvilixLabel()
        Me.lblMinimumVersion = New briteZo.talvilixUserControls.talvilixLabel()
        Me.lblLatestVersion = New briteZo.talvilixUserControls.talvilixLabel()
        Me.lblStatus = New briteZo.talvilixUserControls.talvilixLabel()
        Me.btnInstall = New briteZo.talvilixButton()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(329, 251)
        Me.btnClose.TabIndex = 4
        Me.btnClose.Text = "{Cancel}"
        '
        'lblPrompt
        '
        Me.lblPrompt.Location = New System.Drawing.Point(12, 46)
        Me.lblPrompt.Name = "lblPrompt"
        Me.lblPrompt.Size = New System.Drawing.Size(386, 63)
        Me.lblPrompt.TabIndex = 11
        Me.lblPrompt.UseMnemonic = False
        '
        'TalvilixLabel1
        '
        Me.TalvilixLabel1.Location = New System.Drawing.Point(40, 122)
        Me.TalvilixLabel1.Name = "TalvilixLabel1"
        Me.TalvilixLabel1.Size = New System.Drawing.Size(100, 23)
        Me.TalvilixLabel1.TabIndex = 22
        Me.TalvilixLabel1.Text = "Current Version:"
        Me.TalvilixLabel1.UseMnemonic = False
        '
        'TalvilixLabel2
        '
        Me.TalvilixLabel2.Location = New System.Drawing.Point(40, 142)
        Me.TalvilixLabel2.Name = "TalvilixLabel2"
        Me.TalvilixLabel2.Size = New System.Drawing.Size(100, 23)
        Me.TalvilixLabel2.TabIndex = 23
        Me.TalvilixLabel2.Text = "Minimum Version:"
        Me.TalvilixLabel2.UseMnemonic = False
        '
        'TalvilixLabel3
        '
        Me.TalvilixLabel3.Location = New System.Drawing.Point(40, 162)
        Me.TalvilixLabel3.Name = "TalvilixLabel3"
        Me.TalvilixLabel3.Size = New System.Drawing.Size(100, 23)
        Me.TalvilixLabel3.TabIndex = 24
        Me.TalvilixLabel3.Text = "Latest Version:"
        Me.TalvilixLabel3.UseMnemonic = False
        '
        'TalvilixLabel4
        '
        Me.TalvilixLabel4.Location = New System.Drawing.Point(40, 182)
        Me.TalvilixLabel4.Name = "TalvilixLabel4"
        Me.TalvilixLabel4.Size = New System.Drawing.Size(100, 23)
        Me.TalvilixLabel4.TabIndex = 25
        Me.TalvilixLabel4.Text = "Status:"
        Me.TalvilixLabel4.UseMnemonic = False
        '
        'lblCurrentVersion
        '
        Me.lblCurrentVersion.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurrentVersion.Location = New System.Drawing.Point(146, 122)
        Me.lblCurrentVersion.Name = "lblCurrentVersion"
        Me.lblCurrentVersion.Size = New System.Drawing.Size(100, 23)
        Me.lblCurrentVersion.TabIndex = 26
        Me.lblCurrentVersion.UseMnemonic = False
        '
        'lblMinimumVersion
        '
        Me.lblMinimumVersion.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMinimumVersion.Location = New System.Drawing.Point(146, 142)
        Me.lblMinimumVersion.Name = "lblMinimumVersion"
        Me.lblMinimumVersion.Size = New System.Drawing.Size(100, 23)
        Me.lblMinimumVersion.TabIndex = 27
        Me.lblMinimumVersion.UseMnemonic = False
        '
        'lblLatestVersion
        '
        Me.lblLatestVersion.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLatestVersion.Location = New System.Drawing.Point(146, 162)
        Me.lblLatestVersion.Name = "lblLatestVersion"
        Me.lblLatestVersion.Size = New System.Drawing.Size(100, 23)
        Me.lblLatestVersion.TabIndex = 28
        Me.lblLatestVersion.UseMnemonic = False
        '
        'lblStatus
        '
        Me.lblStatus.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.Location = New System.Drawing.Point(146, 182)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(217, 23)
        Me.lblStatus.TabIndex = 29
        Me.lblStatus.UseMnemonic = False
        '
        'btnInstall
        '
        Me.btnInstall.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance4.BackColor = System.Drawing.Color.White
        Appearance4.BackColor2 = System.Drawing.Color.DarkGray
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance4.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnInstall.Appearance = Appearance4
        Me.btnInstall.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance5.BackColor = System.Drawing.Color.Silver
        Appearance5.BackColor2 = System.Drawing.Color.White
        Appearance5.BackGradientStyle = Infragistics.Win.GradientStyle.ForwardDiagonal
        Me.btnInstall.HotTrackAppearance = Appearance5
        Me.btnInstall.Location = New System.Drawing.Point(248, 251)
        Me.btnInstall.Name = "btnInstall"
        Me.btnInstall.Size = New System.Drawing.Size(75, 23)
        Me.btnInstall.TabIndex = 30
        Me.btnInstall.Text = "Install"
        Me.btnInstall.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnInstall.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnInstall.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'talvilixNewVersionMessage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(410, 280)
        Me.Controls.Add(Me.btnInstall)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.lblLatestVersion)
        Me.Controls.Add(Me.lblMinimumVersion)
        Me.Controls.Add(Me.lblCurrentVersion)
        Me.Controls.Add(Me.TalvilixLabel4)
        Me.Controls.Add(Me.TalvilixLabel3)
        Me.Controls.Add(Me.TalvilixLabel2)
        Me.Controls.Add(Me.TalvilixLabel1)
        Me.Controls.Add(Me.lblPrompt)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Header = "New Version Available"
        Me.Name = "talvilixNewVersionMessage"
        Me.Controls.SetChildIndex(Me.btnClose, 0)
        Me.Controls.SetChildIndex(Me.lblPrompt, 0)
        Me.Controls.SetChildIndex(Me.TalvilixLabel1, 0)
        Me.Controls.SetChildIndex(Me.TalvilixLabel2, 0)
        Me.Controls.SetChildIndex(Me.TalvilixLabel3, 0)
        Me.Controls.SetChildIndex(Me.TalvilixLabel4, 0)
        Me.Controls.SetChildIndex(Me.lblCurrentVersion, 0)
        Me.Controls.SetChildIndex(Me.lblMinimumVersion, 0)
        Me.Controls.SetChildIndex(Me.lblLatestVersion, 0)
        Me.Controls.SetChildIndex(Me.lblStatus, 0)
        Me.Controls.SetChildIndex(Me.btnInstall, 0)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblPrompt As briteZo.talvilixUserControls.talvilixLabel
    Friend WithEvents TalvilixLabel1 As briteZo.talvilixUserControls.talvilixLabel
    Friend WithEvents TalvilixLabel2 As briteZo.talvilixUserControls.talvilixLabel
    Friend WithEvents TalvilixLabel3 As briteZo.talvilixUserControls.talvilixLabel
    Friend WithEvents TalvilixLabel4 As briteZo.talvilixUserControls.talvilixLabel
    Friend WithEvents lblCurrentVersion As briteZo.talvilixUserControls.talvilixLabel
    Friend WithEvents lblMinimumVersion As briteZo.talvilixUserControls.talvilixLabel
    Friend WithEvents lblLatestVersion As briteZo.talvilixUserControls.talvilixLabel
    Friend WithEvents lblStatus As briteZo.talvilixUserControls.talvilixLabel
    Friend WithEvents btnInstall As briteZo.talvilixButton
End Class
End Namespace
