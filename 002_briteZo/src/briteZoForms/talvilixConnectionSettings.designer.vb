Namespace briteZoForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class talvilixConnectionSettings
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
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance32 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance31 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.TalvilixGroupBox1 = New talvilixUserControls.talvilixGroupBox()
        Me.txtServer_Help = New talvilixUserControls.talvilixTextBox()
        Me.TalvilixLabel11 = New talvilixUserControls.talvilixLabel()
        Me.txtServer_Failover = New talvilixUserControls.talvilixTextBox()
        Me.TalvilixLabel2 = New talvilixUserControls.talvilixLabel()
        Me.txtServer_Online = New talvilixUserControls.talvilixTextBox()
        Me.TalvilixLabel1 = New talvilixUserControls.talvilixLabel()
        Me.TalvilixGroupBox2 = New talvilixUserControls.talvilixGroupBox()
        Me.pnlProxyOuter = New System.Windows.Forms.Panel()
        Me.txtProxyServer = New talvilixUserControls.talvilixTextBox()
        Me.chkBypassLocal = New talvilixUserControls.talvilixCheckBox()
        Me.TalvilixLabel3 = New talvilixUserControls.talvilixLabel()
        Me.TalvilixLabel5 = New talvilixUserControls.talvilixLabel()
        Me.chkUseProxy = New talvilixUserControls.talvilixCheckBox()
        Me.TalvilixLabel4 = New talvilixUserControls.talvilixLabel()
        Me.grpCredentials = New talvilixUserControls.talvilixGroupBox()
        Me.pnlCredentialsOuter = New System.Windows.Forms.Panel()
        Me.txtDomain = New talvilixUserControls.talvilixTextBox()
        Me.TalvilixLabel10 = New talvilixUserControls.talvilixLabel()
        Me.txtPassword = New talvilixUserControls.talvilixTextBox()
        Me.TalvilixLabel9 = New talvilixUserControls.talvilixLabel()
        Me.txtUserName = New talvilixUserControls.talvilixTextBox()
        Me.chkSaveCredentials = New talvilixUserControls.talvilixCheckBox()
        Me.TalvilixLabel6 = New talvilixUserControls.talvilixLabel()
        Me.TalvilixLabel7 = New talvilixUserControls.talvilixLabel()
        Me.chkUseCredentials = New talvilixUserControls.talvilixCheckBox()
        Me.TalvilixLabel8 = New talvilixUserControls.talvilixLabel()
        Me.chkUseDefaultProxy = New talvilixUserControls.talvilixCheckBox()
        Me.lblUseDefaultProxy = New talvilixUserControls.talvilixLabel()
        Me.chkUseDefaultCredentials = New talvilixUserControls.talvilixCheckBox()
        Me.lblUseDefaultCred = New talvilixUserControls.talvilixLabel()
        Me.btnTest = New talvilixButton()
        Me.btnAccept = New talvilixButton()
        CType(Me.TalvilixGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TalvilixGroupBox1.SuspendLayout()
        CType(Me.txtServer_Help, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtServer_Failover, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtServer_Online, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TalvilixGroupBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TalvilixGroupBox2.SuspendLayout()
        Me.pnlProxyOuter.SuspendLayout()
        CType(Me.txtProxyServer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpCredentials, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpCredentials.SuspendLayout()
        Me.pnlCredentialsOuter.SuspendLayout()
        CType(Me.txtDomain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPassword, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtUserName, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(486, 482)
        Me.btnClose.TabIndex = 0
        '
        'TalvilixGroupBox1
        '
        Me.TalvilixGroupBox1.Controls.Add(Me.txtServer_Help)
        Me.TalvilixGroupBox1.Controls.Add(Me.TalvilixLabel11)
        Me.TalvilixGroupBox1.Controls.Add(Me.txtServer_Failover)
        Me.TalvilixGroupBox1.Controls.Add(Me.TalvilixLabel2)
        Me.TalvilixGroupBox1.Controls.Add(Me.txtServer_Online)
        Me.TalvilixGroupBox1.Controls.Add(Me.TalvilixLabel1)
        Me.TalvilixGroupBox1.Location = New System.Drawing.Point(6, 35)
        Me.TalvilixGroupBox1.Name = "TalvilixGroupBox1"
        Me.TalvilixGroupBox1.Size = New System.Drawing.Size(555, 124)
        Me.TalvilixGroupBox1.TabIndex = 0
        Me.TalvilixGroupBox1.Text = "{Server_P}"
        '
        'txtServer_Help
        '
        Me.txtServer_Help.AcceptsReturn = True
        Me.txtServer_Help.ForceUpperCase = False
        Me.txtServer_Help.IsHyperlink = False
        Me.txtServer_Help.Location = New System.Drawing.Point(147, 79)
        Me.txtServer_Help.MultiLineDropDown = False
        Me.txtServer_Help.MultiLineDropDownRowSpan = 0
        Me.txtServer_Help.MultiLineNormal = False
        Me.txtServer_Help.Name = "txtServer_Help"
        Me.txtServer_Help.ShowOverflowIndicator = True
        Me.txtServer_Help.Size = New System.Drawing.Size(376, 22)
        Me.txtServer_Help.TabIndex = 3
        '
        'TalvilixLabel11
        '
        Appearance21.TextVAlignAsString = "Middle"
        Me.TalvilixLabel11.Appearance = Appearance21
        Me.TalvilixLabel11.Location = New System.Drawing.Point(16, 78)
        Me.TalvilixLabel11.Name = "TalvilixLabel11"
        Me.TalvilixLabel11.Size = New System.Drawing.Size(125, 23)
        Me.TalvilixLabel11.TabIndex = 4
        Me.TalvilixLabel11.Text = "{Help}:"
        '
        'txtServer_Failover
        '
        Me.txtServer_Failover.AcceptsReturn = True
        Me.txtServer_Failover.ForceUpperCase = False
        Me.txtServer_Failover.IsHyperlink = False
        Me.txtServer_Failover.Location = New System.Drawing.Point(147, 51)
        Me.txtServer_Failover.MultiLineDropDown = False
        Me.txtServer_Failover.MultiLineDropDownRowSpan = 0
        Me.txtServer_Failover.MultiLineNormal = False
        Me.txtServer_Failover.Name = "txtServer_Failover"
        Me.txtServer_Failover.ShowOverflowIndicator = True
        Me.txtServer_Failover.Size = New System.Drawing.Size(376, 22)
        Me.txtServer_Failover.TabIndex = 1
        '
        'TalvilixLabel2
        '
        Appearance1.TextVAlignAsString = "Middle"
        Me.TalvilixLabel2.Appearance = Appearance1
        Me.TalvilixLabel2.Location = New System.Drawing.Point(16, 50)
        Me.TalvilixLabel2.Name = "TalvilixLabel2"
        Me.TalvilixLabel2.Size = New System.Drawing.Size(125, 23)
        Me.TalvilixLabel2.TabIndex = 2
        Me.TalvilixLabel2.Text = "Failover:"
        '
        'txtServer_Online
        '
        Me.txtServer_Online.AcceptsReturn = True
        Me.txtServer_Online.ForceUpperCase = False
        Me.txtServer_Online.IsHyperlink = False
        Me.txtServer_Online.Location = New System.Drawing.Point(147, 23)
        Me.txtServer_Online.MultiLineDropDown = False
        Me.txtServer_Online.MultiLineDropDownRowSpan = 0
        Me.txtServer_Online.MultiLineNormal = False
        Me.txtServer_Online.Name = "txtServer_Online"
        Me.txtServer_Online.ShowOverflowIndicator = True
        Me.txtServer_Online.Size = New System.Drawing.Size(376, 22)
        Me.txtServer_Online.TabIndex = 0
        '
        'TalvilixLabel1
        '
        Appearance2.TextVAlignAsString = "Middle"
        Me.TalvilixLabel1.Appearance = Appearance2
        Me.TalvilixLabel1.Location = New System.Drawing.Point(16, 22)
        Me.TalvilixLabel1.Name = "TalvilixLabel1"
        Me.TalvilixLabel1.Size = New System.Drawing.Size(125, 23)
        Me.TalvilixLabel1.TabIndex = 0
        Me.TalvilixLabel1.Text = "{Online}:"
        '
        'TalvilixGroupBox2
        '
        Me.TalvilixGroupBox2.Controls.Add(Me.pnlProxyOuter)
        Me.TalvilixGroupBox2.Controls.Add(Me.chkUseProxy)
        Me.TalvilixGroupBox2.Controls.Add(Me.TalvilixLabel4)
        Me.TalvilixGroupBox2.Controls.Add(Me.chkUseDefaultProxy)
        Me.TalvilixGroupBox2.Controls.Add(Me.lblUseDefaultProxy)
        Me.TalvilixGroupBox2.Location = New System.Drawing.Point(6, 165)
        Me.TalvilixGroupBox2.Name = "TalvilixGroupBox2"
        Me.TalvilixGroupBox2.Size = New System.Drawing.Size(555, 119)
        Me.TalvilixGroupBox2.TabIndex = 1
        Me.TalvilixGroupBox2.Text = "{ProxySvr}"
        '
        'pnlProxyOuter
        '
        Me.pnlProxyOuter.Controls.Add(Me.txtProxyServer)
        Me.pnlProxyOuter.Controls.Add(Me.chkBypassLocal)
        Me.pnlProxyOuter.Controls.Add(Me.TalvilixLabel3)
        Me.pnlProxyOuter.Controls.Add(Me.TalvilixLabel5)
        Me.pnlProxyOuter.Location = New System.Drawing.Point(6, 50)
        Me.pnlProxyOuter.Name = "pnlProxyOuter"
        Me.pnlProxyOuter.Size = New System.Drawing.Size(543, 47)
        Me.pnlProxyOuter.TabIndex = 7
        '
        'txtProxyServer
        '
        Me.txtProxyServer.AcceptsReturn = True
        Me.txtProxyServer.ForceUpperCase = False
        Me.txtProxyServer.IsHyperlink = False
        Me.txtProxyServer.Location = New System.Drawing.Point(141, 0)
        Me.txtProxyServer.MultiLineDropDown = False
        Me.txtProxyServer.MultiLineDropDownRowSpan = 0
        Me.txtProxyServer.MultiLineNormal = False
        Me.txtProxyServer.Name = "txtProxyServer"
        Me.txtProxyServer.ShowOverflowIndicator = True
        Me.txtProxyServer.Size = New System.Drawing.Size(376, 22)
        Me.txtProxyServer.TabIndex = 0
        '
        'chkBypassLocal
        '
        Me.chkBypassLocal.Location = New System.Drawing.Point(141, 26)
        Me.chkBypassLocal.Name = "chkBypassLocal"
        Me.chkBypassLocal.Size = New System.Drawing.Size(120, 20)
        Me.chkBypassLocal.TabIndex = 1
        '
        'TalvilixLabel3
        '
        Appearance4.TextVAlignAsString = "Middle"
        Me.TalvilixLabel3.Appearance = Appearance4
        Me.TalvilixLabel3.Location = New System.Drawing.Point(10, -1)
        Me.TalvilixLabel3.Name = "TalvilixLabel3"
        Me.TalvilixLabel3.Size = New System.Drawing.Size(125, 23)
        Me.TalvilixLabel3.TabIndex = 2
        Me.TalvilixLabel3.Text = "{ProxySvr}:"
        '
        'TalvilixLabel5
        '
        Appearance3.TextVAlignAsString = "Middle"
        Me.TalvilixLabel5.Appearance = Appearance3
        Me.TalvilixLabel5.Location = New System.Drawing.Point(10, 26)
        Me.TalvilixLabel5.Name = "TalvilixLabel5"
        Me.TalvilixLabel5.Size = New System.Drawing.Size(125, 23)
        Me.TalvilixLabel5.TabIndex = 5
        Me.TalvilixLabel5.Text = "{BypassLcl}:"
        '
        'chkUseProxy
        '
        Me.chkUseProxy.Location = New System.Drawing.Point(147, 25)
        Me.chkUseProxy.Name = "chkUseProxy"
        Me.chkUseProxy.Size = New System.Drawing.Size(120, 20)
        Me.chkUseProxy.TabIndex = 0
        '
        'TalvilixLabel4
        '
        Appearance32.TextVAlignAsString = "Middle"
        Me.TalvilixLabel4.Appearance = Appearance32
        Me.TalvilixLabel4.Location = New System.Drawing.Point(16, 22)
        Me.TalvilixLabel4.Name = "TalvilixLabel4"
        Me.TalvilixLabel4.Size = New System.Drawing.Size(125, 23)
        Me.TalvilixLabel4.TabIndex = 0
        Me.TalvilixLabel4.Text = "{UseProxySvr}:"
        '
        'grpCredentials
        '
        Me.grpCredentials.Controls.Add(Me.pnlCredentialsOuter)
        Me.grpCredentials.Controls.Add(Me.chkUseCredentials)
        Me.grpCredentials.Controls.Add(Me.TalvilixLabel8)
        Me.grpCredentials.Controls.Add(Me.chkUseDefaultCredentials)
        Me.grpCredentials.Controls.Add(Me.lblUseDefaultCred)
        Me.grpCredentials.Location = New System.Drawing.Point(6, 290)
        Me.grpCredentials.Name = "grpCredentials"
        Me.grpCredentials.Size = New System.Drawing.Size(555, 175)
        Me.grpCredentials.TabIndex = 2
        Me.grpCredentials.Text = "{AuthCred}"
        '
        'pnlCredentialsOuter
        '
        Me.pnlCredentialsOuter.Controls.Add(Me.txtDomain)
        Me.pnlCredentialsOuter.Controls.Add(Me.TalvilixLabel10)
        Me.pnlCredentialsOuter.Controls.Add(Me.txtPassword)
        Me.pnlCredentialsOuter.Controls.Add(Me.TalvilixLabel9)
        Me.pnlCredentialsOuter.Controls.Add(Me.txtUserName)
        Me.pnlCredentialsOuter.Controls.Add(Me.chkSaveCredentials)
        Me.pnlCredentialsOuter.Controls.Add(Me.TalvilixLabel6)
        Me.pnlCredentialsOuter.Controls.Add(Me.TalvilixLabel7)
        Me.pnlCredentialsOuter.Location = New System.Drawing.Point(6, 50)
        Me.pnlCredentialsOuter.Name = "pnlCredentialsOuter"
        Me.pnlCredentialsOuter.Size = New System.Drawing.Size(543, 105)
        Me.pnlCredentialsOuter.TabIndex = 7
        '
        'txtDomain
        '
        Me.txtDomain.AcceptsReturn = True
        Me.txtDomain.ForceUpperCase = False
        Me.txtDomain.IsHyperlink = False
        Me.txtDomain.Location = New System.Drawing.Point(141, 56)
        Me.txtDomain.MultiLineDropDown = False
        Me.txtDomain.MultiLineDropDownRowSpan = 0
        Me.txtDomain.MultiLineNormal = False
        Me.txtDomain.Name = "txtDomain"
        Me.txtDomain.ShowOverflowIndicator = True
        Me.txtDomain.Size = New System.Drawing.Size(376, 22)
        Me.txtDomain.TabIndex = 2
        '
        'TalvilixLabel10
        '
        Appearance22.TextVAlignAsString = "Middle"
        Me.TalvilixLabel10.Appearance = Appearance22
        Me.TalvilixLabel10.Location = New System.Drawing.Point(10, 55)
        Me.TalvilixLabel10.Name = "TalvilixLabel10"
        Me.TalvilixLabel10.Size = New System.Drawing.Size(125, 23)
        Me.TalvilixLabel10.TabIndex = 9
        Me.TalvilixLabel10.Text = "{Domain} ({Optional}):"
        '
        'txtPassword
        '
        Me.txtPassword.AcceptsReturn = True
        Me.txtPassword.ForceUpperCase = False
        Me.txtPassword.IsHyperlink = False
        Me.txtPassword.Location = New System.Drawing.Point(141, 28)
        Me.txtPassword.MultiLineDropDown = False
        Me.txtPassword.MultiLineDropDownRowSpan = 0
        Me.txtPassword.MultiLineNormal = False
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.ShowOverflowIndicator = True
        Me.txtPassword.Size = New System.Drawing.Size(376, 22)
        Me.txtPassword.TabIndex = 1
        '
        'TalvilixLabel9
        '
        Appearance15.TextVAlignAsString = "Middle"
        Me.TalvilixLabel9.Appearance = Appearance15
        Me.TalvilixLabel9.Location = New System.Drawing.Point(10, 27)
        Me.TalvilixLabel9.Name = "TalvilixLabel9"
        Me.TalvilixLabel9.Size = New System.Drawing.Size(125, 23)
        Me.TalvilixLabel9.TabIndex = 7
        Me.TalvilixLabel9.Text = "{Password}:"
        '
        'txtUserName
        '
        Me.txtUserName.AcceptsReturn = True
        Me.txtUserName.ForceUpperCase = False
        Me.txtUserName.IsHyperlink = False
        Me.txtUserName.Location = New System.Drawing.Point(141, 0)
        Me.txtUserName.MultiLineDropDown = False
        Me.txtUserName.MultiLineDropDownRowSpan = 0
        Me.txtUserName.MultiLineNormal = False
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.ShowOverflowIndicator = True
        Me.txtUserName.Size = New System.Drawing.Size(376, 22)
        Me.txtUserName.TabIndex = 0
        '
        'chkSaveCredentials
        '
        Me.chkSaveCredentials.Checked = True
        Me.chkSaveCredentials.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSaveCredentials.Location = New System.Drawing.Point(141, 84)
        Me.chkSaveCredentials.Name = "chkSaveCredentials"
        Me.chkSaveCredentials.Size = New System.Drawing.Size(120, 20)
        Me.chkSaveCredentials.TabIndex = 3
        '
        'TalvilixLabel6
        '
        Appearance11.TextVAlignAsString = "Middle"
        Me.TalvilixLabel6.Appearance = Appearance11
        Me.TalvilixLabel6.Location = New System.Drawing.Point(10, -1)
        Me.TalvilixLabel6.Name = "TalvilixLabel6"
        Me.TalvilixLabel6.Size = New System.Drawing.Size(125, 23)
        Me.TalvilixLabel6.TabIndex = 2
        Me.TalvilixLabel6.Text = "{UserName}:"
        '
        'TalvilixLabel7
        '
        Appearance12.TextVAlignAsString = "Middle"
        Me.TalvilixLabel7.Appearance = Appearance12
        Me.TalvilixLabel7.Location = New System.Drawing.Point(10, 82)
        Me.TalvilixLabel7.Name = "TalvilixLabel7"
        Me.TalvilixLabel7.Size = New System.Drawing.Size(125, 23)
        Me.TalvilixLabel7.TabIndex = 5
        Me.TalvilixLabel7.Text = "{Save} ({Encrypted}):"
        '
        'chkUseCredentials
        '
        Me.chkUseCredentials.Location = New System.Drawing.Point(147, 24)
        Me.chkUseCredentials.Name = "chkUseCredentials"
        Me.chkUseCredentials.Size = New System.Drawing.Size(120, 20)
        Me.chkUseCredentials.TabIndex = 4
        '
        'TalvilixLabel8
        '
        Appearance31.TextVAlignAsString = "Middle"
        Me.TalvilixLabel8.Appearance = Appearance31
        Me.TalvilixLabel8.Location = New System.Drawing.Point(16, 22)
        Me.TalvilixLabel8.Name = "TalvilixLabel8"
        Me.TalvilixLabel8.Size = New System.Drawing.Size(125, 23)
        Me.TalvilixLabel8.TabIndex = 0
        Me.TalvilixLabel8.Text = "{UseCred}:"
        '
        'chkUseDefaultProxy
        '
        Me.chkUseDefaultProxy.Location = New System.Drawing.Point(430, 24)
        Me.chkUseDefaultProxy.Name = "chkUseDefaultProxy"
        Me.chkUseDefaultProxy.Size = New System.Drawing.Size(120, 20)
        Me.chkUseDefaultProxy.TabIndex = 4
        '
        'lblUseDefaultProxy
        '
        Appearance31.TextVAlignAsString = "Middle"
        Me.lblUseDefaultProxy.Appearance = Appearance31
        Me.lblUseDefaultProxy.Location = New System.Drawing.Point(265, 22)
        Me.lblUseDefaultProxy.Name = "lblUseDefaultProxy"
        Me.lblUseDefaultProxy.Size = New System.Drawing.Size(175, 23)
        Me.lblUseDefaultProxy.TabIndex = 0
        Me.lblUseDefaultProxy.Text = "Use Default Proxy Server:"
        '
        'chkUseDefaultCredentials
        '
        Me.chkUseDefaultCredentials.Location = New System.Drawing.Point(430, 24)
        Me.chkUseDefaultCredentials.Name = "chkUseDefaultCredentials"
        Me.chkUseDefaultCredentials.Size = New System.Drawing.Size(120, 20)
        Me.chkUseDefaultCredentials.TabIndex = 4
        '
        'lblUseDefaultCred
        '
        Appearance31.TextVAlignAsString = "Middle"
        Me.lblUseDefaultCred.Appearance = Appearance31
        Me.lblUseDefaultCred.Location = New System.Drawing.Point(265, 22)
        Me.lblUseDefaultCred.Name = "lblUseDefaultCred"
        Me.lblUseDefaultCred.Size = New System.Drawing.Size(125, 23)
        Me.lblUseDefaultCred.TabIndex = 0
        Me.lblUseDefaultCred.Text = "Use Default Credentials:"
        '
        'btnTest
        '
        Me.btnTest.AcceptsFocus = False
        Me.btnTest.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Appearance19.BackColor = System.Drawing.Color.White
        Appearance19.BackColor2 = System.Drawing.Color.DarkGray
        Appearance19.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance19.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnTest.Appearance = Appearance19
        Me.btnTest.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance20.BackColor = System.Drawing.Color.Silver
        Appearance20.BackColor2 = System.Drawing.Color.White
        Appearance20.BackGradientStyle = Infragistics.Win.GradientStyle.VerticalBump
        Me.btnTest.HotTrackAppearance = Appearance20
        Me.btnTest.Location = New System.Drawing.Point(6, 482)
        Me.btnTest.Name = "btnTest"
        Me.btnTest.Size = New System.Drawing.Size(75, 23)
        Me.btnTest.TabIndex = 13
        Me.btnTest.Text = "{Tst}"
        Me.btnTest.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnTest.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnTest.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'btnAccept
        '
        Me.btnAccept.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance13.BackColor = System.Drawing.Color.White
        Appearance13.BackColor2 = System.Drawing.Color.DarkGray
        Appearance13.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance13.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnAccept.Appearance = Appearance13
        Me.btnAccept.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance14.BackColor = System.Drawing.Color.Silver
        Appearance14.BackColor2 = System.Drawing.Color.White
        Appearance14.BackGradientStyle = Infragistics.Win.GradientStyle.VerticalBump
        Me.btnAccept.HotTrackAppearance = Appearance14
        Me.btnAccept.Location = New System.Drawing.Point(405, 482)
        Me.btnAccept.Name = "btnAccept"
        Me.btnAccept.Size = New System.Drawing.Size(75, 23)
        Me.btnAccept.TabIndex = 9
        Me.btnAccept.Text = "{Accept}"
        Me.btnAccept.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAccept.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAccept.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'talvilixConnectionSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(567, 511)
        Me.Controls.Add(Me.btnAccept)
        Me.Controls.Add(Me.btnTest)
        Me.Controls.Add(Me.grpCredentials)
        Me.Controls.Add(Me.TalvilixGroupBox2)
        Me.Controls.Add(Me.TalvilixGroupBox1)
        Me.Header = "{ConnSetting}"
        Me.HelpButton = True
        Me.Name = "talvilixConnectionSettings"
        Me.Controls.SetChildIndex(Me.TalvilixGroupBox1, 0)
        Me.Controls.SetChildIndex(Me.btnClose, 0)
        Me.Controls.SetChildIndex(Me.TalvilixGroupBox2, 0)
        Me.Controls.SetChildIndex(Me.grpCredentials, 0)
        Me.Controls.SetChildIndex(Me.btnTest, 0)
        Me.Controls.SetChildIndex(Me.btnAccept, 0)
        CType(Me.TalvilixGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TalvilixGroupBox1.ResumeLayout(False)
        Me.TalvilixGroupBox1.PerformLayout()
        CType(Me.txtServer_Help, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtServer_Failover, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtServer_Online, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TalvilixGroupBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TalvilixGroupBox2.ResumeLayout(False)
        Me.pnlProxyOuter.ResumeLayout(False)
        Me.pnlProxyOuter.PerformLayout()
        CType(Me.txtProxyServer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpCredentials, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpCredentials.ResumeLayout(False)
        Me.pnlCredentialsOuter.ResumeLayout(False)
        Me.pnlCredentialsOuter.PerformLayout()
        CType(Me.txtDomain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPassword, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtUserName, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TalvilixGroupBox1 As talvilixUserControls.talvilixGroupBox
    Friend WithEvents TalvilixLabel1 As talvilixUserControls.talvilixLabel
    Friend WithEvents txtServer_Failover As talvilixUserControls.talvilixTextBox
    Friend WithEvents TalvilixLabel2 As talvilixUserControls.talvilixLabel
    Friend WithEvents txtServer_Online As talvilixUserControls.talvilixTextBox
    Friend WithEvents TalvilixGroupBox2 As talvilixUserControls.talvilixGroupBox
    Friend WithEvents txtProxyServer As talvilixUserControls.talvilixTextBox
    Friend WithEvents TalvilixLabel3 As talvilixUserControls.talvilixLabel
    Friend WithEvents TalvilixLabel4 As talvilixUserControls.talvilixLabel
    Friend WithEvents chkUseProxy As talvilixUserControls.talvilixCheckBox
    Friend WithEvents chkBypassLocal As talvilixUserControls.talvilixCheckBox
    Friend WithEvents TalvilixLabel5 As talvilixUserControls.talvilixLabel
    Friend WithEvents pnlProxyOuter As System.Windows.Forms.Panel
    Friend WithEvents grpCredentials As talvilixUserControls.talvilixGroupBox
    Friend WithEvents pnlCredentialsOuter As System.Windows.Forms.Panel
    Friend WithEvents txtUserName As talvilixUserControls.talvilixTextBox
    Friend WithEvents chkSaveCredentials As talvilixUserControls.talvilixCheckBox
    Friend WithEvents TalvilixLabel6 As talvilixUserControls.talvilixLabel
    Friend WithEvents TalvilixLabel7 As talvilixUserControls.talvilixLabel
    Friend WithEvents chkUseCredentials As talvilixUserControls.talvilixCheckBox
    Friend WithEvents TalvilixLabel8 As talvilixUserControls.talvilixLabel
    Friend WithEvents chkUseDefaultCredentials As talvilixUserControls.talvilixCheckBox
    Friend WithEvents lblUseDefaultCred As talvilixUserControls.talvilixLabel
    Friend WithEvents chkUseDefaultProxy As talvilixUserControls.talvilixCheckBox
    Friend WithEvents lblUseDefaultProxy As talvilixUserControls.talvilixLabel
    Friend WithEvents txtDomain As talvilixUserControls.talvilixTextBox
    Friend WithEvents TalvilixLabel10 As talvilixUserControls.talvilixLabel
    Friend WithEvents txtPassword As talvilixUserControls.talvilixTextBox
    Friend WithEvents TalvilixLabel9 As talvilixUserControls.talvilixLabel
    Friend WithEvents btnTest As talvilixButton
    Friend WithEvents btnAccept As talvilixButton
    Friend WithEvents txtServer_Help As talvilixUserControls.talvilixTextBox
    Friend WithEvents TalvilixLabel11 As talvilixUserControls.talvilixLabel
End Class
End Namespace
