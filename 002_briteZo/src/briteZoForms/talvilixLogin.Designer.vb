Namespace briteZoForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class talvilixLogin
    Inherits System.Windows.Forms.Form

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
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Version As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel()
        Dim UltraStatusPanel2 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.pnlCtls = New System.Windows.Forms.Panel()
        Me.hplConnSettings = New System.Windows.Forms.LinkLabel()
        Me.btnAccept = New talvilixButton()
        Me.btnCancel = New talvilixButton()
        Me.pnlMoveCtls = New System.Windows.Forms.Panel()
        Me.ddlCulture = New briteZo.talvilixUserControls.talvilixDropDownList()
        Me.lblCulture = New briteZo.talvilixUserControls.talvilixBasicLabel()
        Me.lblPassword = New briteZo.talvilixUserControls.talvilixBasicLabel()
        Me.lblUserCode = New briteZo.talvilixUserControls.talvilixBasicLabel()
        Me.lblCompanyCode = New briteZo.talvilixUserControls.talvilixBasicLabel()
        Me.txtPassword = New briteZo.talvilixUserControls.talvilixTextBox()
        Me.txtUserName = New briteZo.talvilixUserControls.talvilixTextBox()
        Me.txtCompanyCode = New briteZo.talvilixUserControls.talvilixTextBox()
        Me.hplForgottenPassword = New System.Windows.Forms.LinkLabel()
        Me.stsStatus = New Infragistics.Win.UltraWinStatusBar.UltraStatusBar()
        Me.pnlCtls.SuspendLayout()
        Me.pnlMoveCtls.SuspendLayout()
        CType(Me.ddlCulture, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPassword, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtUserName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCompanyCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.stsStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlCtls
        '
        Me.pnlCtls.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlCtls.BackColor = System.Drawing.Color.Transparent
        Me.pnlCtls.Controls.Add(Me.hplConnSettings)
        Me.pnlCtls.Controls.Add(Me.btnAccept)
        Me.pnlCtls.Controls.Add(Me.btnCancel)
        Me.pnlCtls.Controls.Add(Me.pnlMoveCtls)
        Me.pnlCtls.Location = New System.Drawing.Point(0, 0)
        Me.pnlCtls.Name = "pnlCtls"
        Me.pnlCtls.Size = New System.Drawing.Size(410, 192)
        Me.pnlCtls.TabIndex = 0
        '
        'hplConnSettings
        '
        Me.hplConnSettings.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.hplConnSettings.LinkColor = System.Drawing.Color.MediumBlue
        Me.hplConnSettings.Location = New System.Drawing.Point(12, 163)
        Me.hplConnSettings.Name = "hplConnSettings"
        Me.hplConnSettings.Size = New System.Drawing.Size(194, 23)
        Me.hplConnSettings.TabIndex = 3
        Me.hplConnSettings.TabStop = True
        Me.hplConnSettings.Text = "{ConnSetting}"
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
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.ForwardDiagonal
        Me.btnAccept.HotTrackAppearance = Appearance2
        Me.btnAccept.Location = New System.Drawing.Point(242, 160)
        Me.btnAccept.Name = "btnAccept"
        Me.btnAccept.TabIndex = 1
        Me.btnAccept.Text = "{Accept}"
        Me.btnAccept.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAccept.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAccept.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance3.BackColor = System.Drawing.Color.White
        Appearance3.BackColor2 = System.Drawing.Color.DarkGray
        Appearance3.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance3.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnCancel.Appearance = Appearance3
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance4.BackColor = System.Drawing.Color.Silver
        Appearance4.BackColor2 = System.Drawing.Color.White
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.ForwardDiagonal
        Me.btnCancel.HotTrackAppearance = Appearance4
        Me.btnCancel.Location = New System.Drawing.Point(323, 160)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "{Cancel}"
        Me.btnCancel.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnCancel.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnCancel.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'pnlMoveCtls
        '
        Me.pnlMoveCtls.BackColor = System.Drawing.Color.Transparent
        Me.pnlMoveCtls.Controls.Add(Me.ddlCulture)
        Me.pnlMoveCtls.Controls.Add(Me.lblCulture)
        Me.pnlMoveCtls.Controls.Add(Me.lblPassword)
        Me.pnlMoveCtls.Controls.Add(Me.lblUserCode)
        Me.pnlMoveCtls.Controls.Add(Me.lblCompanyCode)
        Me.pnlMoveCtls.Controls.Add(Me.txtPassword)
        Me.pnlMoveCtls.Controls.Add(Me.txtUserName)
        Me.pnlMoveCtls.Controls.Add(Me.txtCompanyCode)
        Me.pnlMoveCtls.Controls.Add(Me.hplForgottenPassword)
        Me.pnlMoveCtls.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlMoveCtls.Location = New System.Drawing.Point(57, 8)
        Me.pnlMoveCtls.Name = "pnlMoveCtls"
        Me.pnlMoveCtls.Size = New System.Drawing.Size(300, 135)
        Me.pnlMoveCtls.TabIndex = 0
        '
        'ddlCulture
        '
        Me.ddlCulture.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.ddlCulture.Location = New System.Drawing.Point(130, 0)
        Me.ddlCulture.MaxDropDownItems = 15
        Me.ddlCulture.Name = "ddlCulture"
        Me.ddlCulture.ShowOverflowIndicator = True
        Me.ddlCulture.Size = New System.Drawing.Size(170, 22)
        Me.ddlCulture.TabIndex = 3
        Me.ddlCulture.TabStop = False
        '
        'lblCulture
        '
        Me.lblCulture.Location = New System.Drawing.Point(0, 0)
        Me.lblCulture.Name = "lblCulture"
        Me.lblCulture.Size = New System.Drawing.Size(124, 22)
        Me.lblCulture.TabIndex = 6
        Me.lblCulture.Text = "{Lang}:"
        Me.lblCulture.UseMnemonic = False
        '
        'lblPassword
        '
        Me.lblPassword.Location = New System.Drawing.Point(0, 84)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(124, 22)
        Me.lblPassword.TabIndex = 5
        Me.lblPassword.Text = "{Password}:"
        Me.lblPassword.UseMnemonic = False
        '
        'lblUserCode
        '
        Me.lblUserCode.Location = New System.Drawing.Point(0, 56)
        Me.lblUserCode.Name = "lblUserCode"
        Me.lblUserCode.Size = New System.Drawing.Size(124, 22)
        Me.lblUserCode.TabIndex = 4
        Me.lblUserCode.Text = "{UserCode}:"
        Me.lblUserCode.UseMnemonic = False
        '
        'lblCompanyCode
        '
        Me.lblCompanyCode.Location = New System.Drawing.Point(0, 28)
        Me.lblCompanyCode.Name = "lblCompanyCode"
        Me.lblCompanyCode.Size = New System.Drawing.Size(124, 22)
        Me.lblCompanyCode.TabIndex = 3
        Me.lblCompanyCode.Text = "{CompCode}:"
        Me.lblCompanyCode.UseMnemonic = False
        '
        'txtPassword
        '
        Me.txtPassword.AcceptsReturn = True
        Me.txtPassword.ButtonText = Nothing
        Me.txtPassword.Enabled = True
        Me.txtPassword.ForceUpperCase = False
        Me.txtPassword.HasButton = False
        Me.txtPassword.IsHyperlink = False
        Me.txtPassword.Location = New System.Drawing.Point(130, 84)
        Me.txtPassword.MultiLineDropDown = False
        Me.txtPassword.MultiLineDropDownRowSpan = 0
        Me.txtPassword.MultiLineNormal = False
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.ShowOverflowIndicator = True
        Me.txtPassword.Size = New System.Drawing.Size(170, 22)
        Me.txtPassword.TabIndex = 2
        '
        'txtUserName
        '
        Me.txtUserName.AcceptsReturn = True
        Me.txtUserName.ButtonText = Nothing
        Me.txtUserName.Enabled = True
        Me.txtUserName.ForceUpperCase = False
        Me.txtUserName.HasButton = False
        Me.txtUserName.IsHyperlink = False
        Me.txtUserName.Location = New System.Drawing.Point(130, 56)
        Me.txtUserName.MultiLineDropDown = False
        Me.txtUserName.MultiLineDropDownRowSpan = 0
        Me.txtUserName.MultiLineNormal = False
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.ShowOverflowIndicator = True
        Me.txtUserName.Size = New System.Drawing.Size(170, 22)
        Me.txtUserName.TabIndex = 1
        '
        'txtCompanyCode
        '
        Me.txtCompanyCode.AcceptsReturn = True
        Me.txtCompanyCode.ButtonText = Nothing
        Me.txtCompanyCode.Enabled = True
        Me.txtCompanyCode.ForceUpperCase = False
        Me.txtCompanyCode.HasButton = False
        Me.txtCompanyCode.IsHyperlink = False
        Me.txtCompanyCode.Location = New System.Drawing.Point(130, 28)
        Me.txtCompanyCode.MultiLineDropDown = False
        Me.txtCompanyCode.MultiLineDropDownRowSpan = 0
        Me.txtCompanyCode.MultiLineNormal = False
        Me.txtCompanyCode.Name = "txtCompanyCode"
        Me.txtCompanyCode.ShowOverflowIndicator = True
        Me.txtCompanyCode.Size = New System.Drawing.Size(170, 22)
        Me.txtCompanyCode.TabIndex = 0
        '
        'hplForgottenPassword
        '
        Me.hplForgottenPassword.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.hplForgottenPassword.Location = New System.Drawing.Point(130, 112)
        Me.hplForgottenPassword.Name = "hplForgottenPassword"
        Me.hplForgottenPassword.Size = New System.Drawing.Size(194, 23)
        Me.hplForgottenPassword.TabIndex = 3
        Me.hplForgottenPassword.TabStop = True
        Me.hplForgottenPassword.Text = "Forgotten Password?"
        '
        'stsStatus
        '
        Me.stsStatus.Location = New System.Drawing.Point(0, 192)
        Me.stsStatus.Name = "stsStatus"
        Version.Key = "Main"
        Version.Padding = New System.Drawing.Size(4, 0)
        Version.SizingMode = Infragistics.Win.UltraWinStatusBar.PanelSizingMode.Spring
        Appearance5.TextHAlignAsString = "Center"
        UltraStatusPanel2.Appearance = Appearance5
        UltraStatusPanel2.Key = "Version"
        UltraStatusPanel2.Width = 100
        Me.stsStatus.Panels.AddRange(New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel() {Version, UltraStatusPanel2})
        Me.stsStatus.Size = New System.Drawing.Size(410, 23)
        Me.stsStatus.TabIndex = 1
        Me.stsStatus.ViewStyle = Infragistics.Win.UltraWinStatusBar.ViewStyle.Office2007
        '
        'talvilixLogin
        '
        Me.AcceptButton = Me.btnAccept
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(410, 215)
        Me.Controls.Add(Me.stsStatus)
        Me.Controls.Add(Me.pnlCtls)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "talvilixLogin"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Login"
        Me.TopMost = True
        Me.pnlCtls.ResumeLayout(False)
        Me.pnlMoveCtls.ResumeLayout(False)
        Me.pnlMoveCtls.PerformLayout()
        CType(Me.ddlCulture, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPassword, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtUserName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCompanyCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.stsStatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlCtls As System.Windows.Forms.Panel
    Friend WithEvents pnlMoveCtls As System.Windows.Forms.Panel
    Private WithEvents btnAccept As talvilixButton
    Private WithEvents btnCancel As talvilixButton
    Private WithEvents lblPassword As briteZo.talvilixUserControls.talvilixBasicLabel
    Private WithEvents lblUserCode As briteZo.talvilixUserControls.talvilixBasicLabel
    Private WithEvents lblCompanyCode As briteZo.talvilixUserControls.talvilixBasicLabel
    Private WithEvents txtPassword As briteZo.talvilixUserControls.talvilixTextBox
    Private WithEvents txtUserName As briteZo.talvilixUserControls.talvilixTextBox
    Private WithEvents txtCompanyCode As briteZo.talvilixUserControls.talvilixTextBox
    Private WithEvents stsStatus As Infragistics.Win.UltraWinStatusBar.UltraStatusBar
    Private WithEvents ddlCulture As briteZo.talvilixUserControls.talvilixDropDownList
    Private WithEvents lblCulture As briteZo.talvilixUserControls.talvilixBasicLabel
    Private WithEvents hplConnSettings As System.Windows.Forms.LinkLabel
    Private WithEvents hplForgottenPassword As System.Windows.Forms.LinkLabel
End Class
End Namespace
