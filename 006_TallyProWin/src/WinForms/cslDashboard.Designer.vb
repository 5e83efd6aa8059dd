Namespace WinForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class talvilixDashboard
  Inherits briteZo.briteZoForms.cslDashboard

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
    Dim Appearance28 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance29 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance41 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance32 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance49 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance43 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance45 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance31 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance48 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance33 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance44 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance46 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance51 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance50 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance52 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance42 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance40 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance30 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance47 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance34 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance35 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance36 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance38 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance39 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance37 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Me.tblMain = New System.Windows.Forms.TableLayoutPanel()
    Me.UltraLabel22 = New Infragistics.Win.Misc.UltraLabel()
    Me.UltraFormattedLinkLabel1 = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
    Me.UltraLabel20 = New Infragistics.Win.Misc.UltraLabel()
    Me.UltraLabel19 = New Infragistics.Win.Misc.UltraLabel()
    Me.lnkPYEnd = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
    Me.UltraLabel18 = New Infragistics.Win.Misc.UltraLabel()
    Me.lblCompanyName = New Infragistics.Win.Misc.UltraLabel()
    Me.UltraLabel16 = New Infragistics.Win.Misc.UltraLabel()
    Me.lnkRefresh = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
    Me.UltraLabel14 = New Infragistics.Win.Misc.UltraLabel()
    Me.UltraLabel4 = New Infragistics.Win.Misc.UltraLabel()
    Me.UltraLabel13 = New Infragistics.Win.Misc.UltraLabel()
    Me.UltraLabel12 = New Infragistics.Win.Misc.UltraLabel()
    Me.UltraLabel11 = New Infragistics.Win.Misc.UltraLabel()
    Me.lblHoursLastWeek = New Infragistics.Win.Misc.UltraLabel()
    Me.lblHoursThisWeek = New Infragistics.Win.Misc.UltraLabel()
    Me.lblWeekStart = New Infragistics.Win.Misc.UltraLabel()
    Me.UltraLabel10 = New Infragistics.Win.Misc.UltraLabel()
    Me.UltraLabel9 = New Infragistics.Win.Misc.UltraLabel()
    Me.UltraLabel8 = New Infragistics.Win.Misc.UltraLabel()
    Me.UltraLabel7 = New Infragistics.Win.Misc.UltraLabel()
    Me.UltraLabel6 = New Infragistics.Win.Misc.UltraLabel()
    Me.UltraLabel5 = New Infragistics.Win.Misc.UltraLabel()
    Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel()
    Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel()
    Me.lblLastLogin = New Infragistics.Win.Misc.UltraLabel()
    Me.UltraLabel3 = New Infragistics.Win.Misc.UltraLabel()
    Me.lblUserFullName = New Infragistics.Win.Misc.UltraLabel()
    Me.lnkHelpSupp = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
    Me.cmbDelegates = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
    Me.UltraLabel17 = New Infragistics.Win.Misc.UltraLabel()
    Me.lnkScheduler = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
    Me.UltraLabel15 = New Infragistics.Win.Misc.UltraLabel()
    Me.lnkToDoItems = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
    Me.UltraLabel21 = New Infragistics.Win.Misc.UltraLabel()
    Me.lnkWorkflows = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
    Me.UltraLabel23 = New Infragistics.Win.Misc.UltraLabel()
    Me.lblAccessRoles = New Infragistics.Win.Misc.UltraLabel()
    CType(Me.grpMainContent, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.grpMainContent.SuspendLayout()
    CType(Me.grpFormAssistant, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.spltMain, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.spltMain.Panel1.SuspendLayout()
    Me.spltMain.Panel2.SuspendLayout()
    Me.spltMain.SuspendLayout()
    Me.pnlOuter.SuspendLayout()
    Me.tblMain.SuspendLayout()
    CType(Me.cmbDelegates, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'grpMainContent
    '
    Me.grpMainContent.BorderStyle = Infragistics.Win.Misc.GroupBoxBorderStyle.Office2003
    Me.grpMainContent.ContentPadding.Top = 2
    Me.grpMainContent.Controls.Add(Me.tblMain)
    Me.grpMainContent.Size = New System.Drawing.Size(683, 635)
    '
    'grpFormAssistant
    '
    Me.grpFormAssistant.BorderStyle = Infragistics.Win.Misc.GroupBoxBorderStyle.Office2003
    Me.grpFormAssistant.ContentPadding.Top = 2
    Me.grpFormAssistant.Size = New System.Drawing.Size(163, 635)
    '
    'spltMain
    '
    Me.spltMain.Size = New System.Drawing.Size(850, 635)
    Me.spltMain.SplitterDistance = 683
    '
    'pnlOuter
    '
    Me.pnlOuter.Size = New System.Drawing.Size(850, 635)
    '
    'tblMain
    '
    Me.tblMain.Anchor = ((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right)
    Me.tblMain.ColumnCount = 3
    Me.tblMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 15.0!))
    Me.tblMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 125.0!))
    Me.tblMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
    Me.tblMain.Controls.Add(Me.lblAccessRoles, 2, 5)
    Me.tblMain.Controls.Add(Me.UltraLabel23, 1, 5)
    Me.tblMain.Controls.Add(Me.UltraLabel22, 1, 29)
    Me.tblMain.Controls.Add(Me.UltraFormattedLinkLabel1, 2, 29)
    Me.tblMain.Controls.Add(Me.UltraLabel20, 0, 11)
    Me.tblMain.Controls.Add(Me.UltraLabel19, 0, 10)
    Me.tblMain.Controls.Add(Me.lnkPYEnd, 2, 6)
    Me.tblMain.Controls.Add(Me.UltraLabel18, 1, 6)
    Me.tblMain.Controls.Add(Me.lblCompanyName, 2, 4)
    Me.tblMain.Controls.Add(Me.UltraLabel16, 1, 4)
    Me.tblMain.Controls.Add(Me.lnkRefresh, 2, 8)
    Me.tblMain.Controls.Add(Me.UltraLabel14, 1, 8)
    Me.tblMain.Controls.Add(Me.UltraLabel4, 1, 7)
    Me.tblMain.Controls.Add(Me.UltraLabel13, 1, 28)
    Me.tblMain.Controls.Add(Me.UltraLabel12, 0, 26)
    Me.tblMain.Controls.Add(Me.UltraLabel11, 0, 25)
    Me.tblMain.Controls.Add(Me.lblHoursLastWeek, 2, 22)
    Me.tblMain.Controls.Add(Me.lblHoursThisWeek, 2, 21)
    Me.tblMain.Controls.Add(Me.lblWeekStart, 2, 20)
    Me.tblMain.Controls.Add(Me.UltraLabel10, 1, 22)
    Me.tblMain.Controls.Add(Me.UltraLabel9, 1, 21)
    Me.tblMain.Controls.Add(Me.UltraLabel8, 1, 20)
    Me.tblMain.Controls.Add(Me.UltraLabel7, 1, 19)
    Me.tblMain.Controls.Add(Me.UltraLabel6, 0, 17)
    Me.tblMain.Controls.Add(Me.UltraLabel5, 0, 16)
    Me.tblMain.Controls.Add(Me.UltraLabel1, 0, 0)
    Me.tblMain.Controls.Add(Me.UltraLabel2, 0, 1)
    Me.tblMain.Controls.Add(Me.lblLastLogin, 2, 7)
    Me.tblMain.Controls.Add(Me.UltraLabel3, 1, 3)
    Me.tblMain.Controls.Add(Me.lblUserFullName, 2, 3)
    Me.tblMain.Controls.Add(Me.lnkHelpSupp, 2, 28)
    Me.tblMain.Controls.Add(Me.cmbDelegates, 2, 19)
    Me.tblMain.Controls.Add(Me.UltraLabel17, 1, 23)
    Me.tblMain.Controls.Add(Me.lnkScheduler, 2, 23)
    Me.tblMain.Controls.Add(Me.UltraLabel15, 1, 13)
    Me.tblMain.Controls.Add(Me.lnkToDoItems, 2, 13)
    Me.tblMain.Controls.Add(Me.UltraLabel21, 1, 14)
    Me.tblMain.Controls.Add(Me.lnkWorkflows, 2, 14)
    Me.tblMain.Location = New System.Drawing.Point(10, 10)
    Me.tblMain.Name = "tblMain"
    Me.tblMain.RowCount = 30
    Me.tblMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
    Me.tblMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 1.0!))
    Me.tblMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
    Me.tblMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
    Me.tblMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
    Me.tblMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
    Me.tblMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
    Me.tblMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
    Me.tblMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
    Me.tblMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
    Me.tblMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
    Me.tblMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 1.0!))
    Me.tblMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
    Me.tblMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
    Me.tblMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
    Me.tblMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
    Me.tblMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
    Me.tblMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 1.0!))
    Me.tblMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
    Me.tblMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
    Me.tblMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
    Me.tblMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
    Me.tblMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
    Me.tblMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
    Me.tblMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
    Me.tblMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
    Me.tblMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 1.0!))
    Me.tblMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
    Me.tblMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
    Me.tblMain.RowStyles.Add(New System.Windows.Forms.RowStyle())
    Me.tblMain.Size = New System.Drawing.Size(2143, 526)
    Me.tblMain.TabIndex = 0
    '
    'UltraLabel22
    '
    Appearance28.TextVAlignAsString = "Middle"
    Me.UltraLabel22.Appearance = Appearance28
    Me.UltraLabel22.Dock = System.Windows.Forms.DockStyle.Fill
    Me.UltraLabel22.Location = New System.Drawing.Point(18, 495)
    Me.UltraLabel22.Name = "UltraLabel22"
    Me.UltraLabel22.Size = New System.Drawing.Size(119, 28)
    Me.UltraLabel22.TabIndex = 37
    Me.UltraLabel22.Text = "Raise a ticket:"
    '
    'UltraFormattedLinkLabel1
    '
    Appearance2.FontData.BoldAsString = "False"
    Appearance2.FontData.ItalicAsString = "False"
    Appearance2.FontData.Name = "Tahoma"
    Appearance2.FontData.SizeInPoints = 8.25!
    Appearance2.FontData.StrikeoutAsString = "False"
    Appearance2.FontData.UnderlineAsString = "False"
    Appearance2.TextVAlignAsString = "Middle"
    Me.UltraFormattedLinkLabel1.Appearance = Appearance2
    Me.UltraFormattedLinkLabel1.Dock = System.Windows.Forms.DockStyle.Fill
    Appearance4.ForeColor = System.Drawing.Color.MediumBlue
    Me.UltraFormattedLinkLabel1.LinkAppearance = Appearance4
    Me.UltraFormattedLinkLabel1.Location = New System.Drawing.Point(143, 495)
    Me.UltraFormattedLinkLabel1.Name = "UltraFormattedLinkLabel1"
    Me.UltraFormattedLinkLabel1.Size = New System.Drawing.Size(1997, 28)
    Me.UltraFormattedLinkLabel1.TabIndex = 36
    Me.UltraFormattedLinkLabel1.TabStop = True
    Me.UltraFormattedLinkLabel1.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.FormattedText
    Me.UltraFormattedLinkLabel1.UnderlineLinks = Infragistics.Win.FormattedLinkLabel.UnderlineLink.Always
    Me.UltraFormattedLinkLabel1.Value = "Click here to raise a support ticket through our Technical Support Centre"
    Appearance7.ForeColor = System.Drawing.Color.MediumBlue
    Me.UltraFormattedLinkLabel1.VisitedLinkAppearance = Appearance7
    '
    'UltraLabel20
    '
    Appearance1.BackColor = System.Drawing.Color.RoyalBlue
    Me.UltraLabel20.Appearance = Appearance1
    Me.tblMain.SetColumnSpan(Me.UltraLabel20, 3)
    Me.UltraLabel20.Dock = System.Windows.Forms.DockStyle.Fill
    Me.UltraLabel20.Location = New System.Drawing.Point(3, 210)
    Me.UltraLabel20.Name = "UltraLabel20"
    Me.UltraLabel20.Size = New System.Drawing.Size(2137, 1)
    Me.UltraLabel20.TabIndex = 33
    '
    'UltraLabel19
    '
    Appearance5.FontData.BoldAsString = "True"
    Appearance5.ForeColor = System.Drawing.Color.RoyalBlue
    Me.UltraLabel19.Appearance = Appearance5
    Me.tblMain.SetColumnSpan(Me.UltraLabel19, 3)
    Me.UltraLabel19.Location = New System.Drawing.Point(3, 190)
    Me.UltraLabel19.Name = "UltraLabel19"
    Me.UltraLabel19.Size = New System.Drawing.Size(687, 14)
    Me.UltraLabel19.TabIndex = 32
    Me.UltraLabel19.Text = "Alerts"
    '
    'lnkPYEnd
    '
    Appearance8.TextHAlignAsString = "Left"
    Appearance8.TextVAlignAsString = "Middle"
    Me.lnkPYEnd.Appearance = Appearance8
    Me.lnkPYEnd.Dock = System.Windows.Forms.DockStyle.Fill
    Appearance14.ForeColor = System.Drawing.Color.MediumBlue
    Me.lnkPYEnd.LinkAppearance = Appearance14
    Me.lnkPYEnd.Location = New System.Drawing.Point(143, 107)
    Me.lnkPYEnd.Name = "lnkPYEnd"
    Me.lnkPYEnd.Size = New System.Drawing.Size(1997, 19)
    Me.lnkPYEnd.TabIndex = 31
    Me.lnkPYEnd.TabStop = True
    Me.lnkPYEnd.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.FormattedText
    Me.lnkPYEnd.UnderlineLinks = Infragistics.Win.FormattedLinkLabel.UnderlineLink.Always
    Me.lnkPYEnd.Value = "{CurrPr}"
    Appearance6.ForeColor = System.Drawing.Color.MediumBlue
    Me.lnkPYEnd.VisitedLinkAppearance = Appearance6
    '
    'UltraLabel18
    '
    Appearance26.TextVAlignAsString = "Middle"
    Me.UltraLabel18.Appearance = Appearance26
    Me.UltraLabel18.Dock = System.Windows.Forms.DockStyle.Fill
    Me.UltraLabel18.Location = New System.Drawing.Point(18, 107)
    Me.UltraLabel18.Name = "UltraLabel18"
    Me.UltraLabel18.Size = New System.Drawing.Size(119, 19)
    Me.UltraLabel18.TabIndex = 1
    Me.UltraLabel18.Text = "{CurrPr}"
    '
    'lblCompanyName
    '
    Appearance29.TextVAlignAsString = "Middle"
    Me.lblCompanyName.Appearance = Appearance29
    Me.lblCompanyName.Dock = System.Windows.Forms.DockStyle.Fill
    Me.lblCompanyName.Location = New System.Drawing.Point(143, 57)
    Me.lblCompanyName.Name = "lblCompanyName"
    Me.lblCompanyName.Size = New System.Drawing.Size(1997, 19)
    Me.lblCompanyName.TabIndex = 27
    Me.lblCompanyName.UseMnemonic = False
    '
    'UltraLabel16
    '
    Appearance13.TextVAlignAsString = "Middle"
    Me.UltraLabel16.Appearance = Appearance13
    Me.UltraLabel16.Dock = System.Windows.Forms.DockStyle.Fill
    Me.UltraLabel16.Location = New System.Drawing.Point(18, 57)
    Me.UltraLabel16.Name = "UltraLabel16"
    Me.UltraLabel16.Size = New System.Drawing.Size(119, 19)
    Me.UltraLabel16.TabIndex = 26
    Me.UltraLabel16.Text = "{Comp}:"
    '
    'lnkRefresh
    '
    Appearance12.TextHAlignAsString = "Left"
    Appearance12.TextVAlignAsString = "Middle"
    Me.lnkRefresh.Appearance = Appearance12
    Me.lnkRefresh.Dock = System.Windows.Forms.DockStyle.Fill
    Appearance18.ForeColor = System.Drawing.Color.MediumBlue
    Me.lnkRefresh.LinkAppearance = Appearance18
    Me.lnkRefresh.Location = New System.Drawing.Point(143, 157)
    Me.lnkRefresh.Name = "lnkRefresh"
    Me.lnkRefresh.Size = New System.Drawing.Size(1997, 19)
    Me.lnkRefresh.TabIndex = 2
    Me.lnkRefresh.TabStop = True
    Me.lnkRefresh.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.FormattedText
    Me.lnkRefresh.UnderlineLinks = Infragistics.Win.FormattedLinkLabel.UnderlineLink.Always
    Me.lnkRefresh.Value = "{RefreshHome}"
    Appearance41.ForeColor = System.Drawing.Color.MediumBlue
    Me.lnkRefresh.VisitedLinkAppearance = Appearance41
    '
    'UltraLabel14
    '
    Appearance32.TextVAlignAsString = "Middle"
    Me.UltraLabel14.Appearance = Appearance32
    Me.UltraLabel14.Dock = System.Windows.Forms.DockStyle.Fill
    Me.UltraLabel14.Location = New System.Drawing.Point(18, 157)
    Me.UltraLabel14.Name = "UltraLabel14"
    Me.UltraLabel14.Size = New System.Drawing.Size(119, 19)
    Me.UltraLabel14.TabIndex = 22
    Me.UltraLabel14.Text = "{Refresh}:"
    '
    'UltraLabel4
    '
    Appearance49.TextVAlignAsString = "Middle"
    Me.UltraLabel4.Appearance = Appearance49
    Me.UltraLabel4.Dock = System.Windows.Forms.DockStyle.Fill
    Me.UltraLabel4.Location = New System.Drawing.Point(18, 132)
    Me.UltraLabel4.Name = "UltraLabel4"
    Me.UltraLabel4.Size = New System.Drawing.Size(119, 19)
    Me.UltraLabel4.TabIndex = 21
    Me.UltraLabel4.Text = "{LastLogin}:"
    '
    'UltraLabel13
    '
    Appearance43.TextVAlignAsString = "Middle"
    Me.UltraLabel13.Appearance = Appearance43
    Me.UltraLabel13.Dock = System.Windows.Forms.DockStyle.Fill
    Me.UltraLabel13.Location = New System.Drawing.Point(18, 470)
    Me.UltraLabel13.Name = "UltraLabel13"
    Me.UltraLabel13.Size = New System.Drawing.Size(119, 19)
    Me.UltraLabel13.TabIndex = 19
    Me.UltraLabel13.Text = "{HelpSupp}:"
    '
    'UltraLabel12
    '
    Appearance45.BackColor = System.Drawing.Color.RoyalBlue
    Me.UltraLabel12.Appearance = Appearance45
    Me.tblMain.SetColumnSpan(Me.UltraLabel12, 3)
    Me.UltraLabel12.Dock = System.Windows.Forms.DockStyle.Fill
    Me.UltraLabel12.Location = New System.Drawing.Point(3, 461)
    Me.UltraLabel12.Name = "UltraLabel12"
    Me.UltraLabel12.Size = New System.Drawing.Size(2137, 1)
    Me.UltraLabel12.TabIndex = 18
    '
    'UltraLabel11
    '
    Appearance31.FontData.BoldAsString = "True"
    Appearance31.ForeColor = System.Drawing.Color.RoyalBlue
    Me.UltraLabel11.Appearance = Appearance31
    Me.tblMain.SetColumnSpan(Me.UltraLabel11, 3)
    Me.UltraLabel11.Dock = System.Windows.Forms.DockStyle.Fill
    Me.UltraLabel11.Location = New System.Drawing.Point(3, 441)
    Me.UltraLabel11.Name = "UltraLabel11"
    Me.UltraLabel11.Size = New System.Drawing.Size(2137, 14)
    Me.UltraLabel11.TabIndex = 17
    Me.UltraLabel11.Text = "{Help}"
    '
    'lblHoursLastWeek
    '
    Appearance48.TextVAlignAsString = "Middle"
    Me.lblHoursLastWeek.Appearance = Appearance48
    Me.lblHoursLastWeek.Dock = System.Windows.Forms.DockStyle.Fill
    Me.lblHoursLastWeek.Location = New System.Drawing.Point(143, 381)
    Me.lblHoursLastWeek.Name = "lblHoursLastWeek"
    Me.lblHoursLastWeek.Size = New System.Drawing.Size(1997, 19)
    Me.lblHoursLastWeek.TabIndex = 15
    '
    'lblHoursThisWeek
    '
    Appearance33.TextVAlignAsString = "Middle"
    Me.lblHoursThisWeek.Appearance = Appearance33
    Me.lblHoursThisWeek.Dock = System.Windows.Forms.DockStyle.Fill
    Me.lblHoursThisWeek.Location = New System.Drawing.Point(143, 356)
    Me.lblHoursThisWeek.Name = "lblHoursThisWeek"
    Me.lblHoursThisWeek.Size = New System.Drawing.Size(1997, 19)
    Me.lblHoursThisWeek.TabIndex = 14
    '
    'lblWeekStart
    '
    Appearance44.TextVAlignAsString = "Middle"
    Me.lblWeekStart.Appearance = Appearance44
    Me.lblWeekStart.Dock = System.Windows.Forms.DockStyle.Fill
    Me.lblWeekStart.Location = New System.Drawing.Point(143, 331)
    Me.lblWeekStart.Name = "lblWeekStart"
    Me.lblWeekStart.Size = New System.Drawing.Size(1997, 19)
    Me.lblWeekStart.TabIndex = 13
    '
    'UltraLabel10
    '
    Appearance46.TextVAlignAsString = "Middle"
    Me.UltraLabel10.Appearance = Appearance46
    Me.UltraLabel10.Dock = System.Windows.Forms.DockStyle.Fill
    Me.UltraLabel10.Location = New System.Drawing.Point(18, 381)
    Me.UltraLabel10.Name = "UltraLabel10"
    Me.UltraLabel10.Size = New System.Drawing.Size(119, 19)
    Me.UltraLabel10.TabIndex = 11
    Me.UltraLabel10.Text = "{HrsLastWk}:"
    '
    'UltraLabel9
    '
    Appearance51.TextVAlignAsString = "Middle"
    Me.UltraLabel9.Appearance = Appearance51
    Me.UltraLabel9.Dock = System.Windows.Forms.DockStyle.Fill
    Me.UltraLabel9.Location = New System.Drawing.Point(18, 356)
    Me.UltraLabel9.Name = "UltraLabel9"
    Me.UltraLabel9.Size = New System.Drawing.Size(119, 19)
    Me.UltraLabel9.TabIndex = 10
    Me.UltraLabel9.Text = "{HrsThisWk}:"
    '
    'UltraLabel8
    '
    Appearance50.TextVAlignAsString = "Middle"
    Me.UltraLabel8.Appearance = Appearance50
    Me.UltraLabel8.Dock = System.Windows.Forms.DockStyle.Fill
    Me.UltraLabel8.Location = New System.Drawing.Point(18, 331)
    Me.UltraLabel8.Name = "UltraLabel8"
    Me.UltraLabel8.Size = New System.Drawing.Size(119, 19)
    Me.UltraLabel8.TabIndex = 9
    Me.UltraLabel8.Text = "{WkSt}:"
    '
    'UltraLabel7
    '
    Appearance52.TextVAlignAsString = "Middle"
    Me.UltraLabel7.Appearance = Appearance52
    Me.UltraLabel7.Dock = System.Windows.Forms.DockStyle.Fill
    Me.UltraLabel7.Location = New System.Drawing.Point(18, 306)
    Me.UltraLabel7.Name = "UltraLabel7"
    Me.UltraLabel7.Size = New System.Drawing.Size(119, 19)
    Me.UltraLabel7.TabIndex = 8
    Me.UltraLabel7.Text = "{PostFor}:"
    '
    'UltraLabel6
    '
    Appearance9.BackColor = System.Drawing.Color.RoyalBlue
    Me.UltraLabel6.Appearance = Appearance9
    Me.tblMain.SetColumnSpan(Me.UltraLabel6, 3)
    Me.UltraLabel6.Dock = System.Windows.Forms.DockStyle.Fill
    Me.UltraLabel6.Location = New System.Drawing.Point(3, 297)
    Me.UltraLabel6.Name = "UltraLabel6"
    Me.UltraLabel6.Size = New System.Drawing.Size(2137, 1)
    Me.UltraLabel6.TabIndex = 7
    '
    'UltraLabel5
    '
    Appearance10.FontData.BoldAsString = "True"
    Appearance10.ForeColor = System.Drawing.Color.RoyalBlue
    Me.UltraLabel5.Appearance = Appearance10
    Me.tblMain.SetColumnSpan(Me.UltraLabel5, 3)
    Me.UltraLabel5.Dock = System.Windows.Forms.DockStyle.Fill
    Me.UltraLabel5.Location = New System.Drawing.Point(3, 277)
    Me.UltraLabel5.Name = "UltraLabel5"
    Me.UltraLabel5.Size = New System.Drawing.Size(2137, 14)
    Me.UltraLabel5.TabIndex = 6
    Me.UltraLabel5.Text = "{Emp}"
    '
    'UltraLabel1
    '
    Appearance11.FontData.BoldAsString = "True"
    Appearance11.ForeColor = System.Drawing.Color.RoyalBlue
    Me.UltraLabel1.Appearance = Appearance11
    Me.tblMain.SetColumnSpan(Me.UltraLabel1, 3)
    Me.UltraLabel1.Dock = System.Windows.Forms.DockStyle.Fill
    Me.UltraLabel1.Location = New System.Drawing.Point(3, 3)
    Me.UltraLabel1.Name = "UltraLabel1"
    Me.UltraLabel1.Size = New System.Drawing.Size(2137, 14)
    Me.UltraLabel1.TabIndex = 0
    Me.UltraLabel1.Text = "{User}"
    '
    'UltraLabel2
    '
    Appearance17.BackColor = System.Drawing.Color.RoyalBlue
    Me.UltraLabel2.Appearance = Appearance17
    Me.tblMain.SetColumnSpan(Me.UltraLabel2, 3)
    Me.UltraLabel2.Dock = System.Windows.Forms.DockStyle.Fill
    Me.UltraLabel2.Location = New System.Drawing.Point(3, 23)
    Me.UltraLabel2.Name = "UltraLabel2"
    Me.UltraLabel2.Size = New System.Drawing.Size(2137, 1)
    Me.UltraLabel2.TabIndex = 1
    '
    'lblLastLogin
    '
    Appearance3.TextVAlignAsString = "Middle"
    Me.lblLastLogin.Appearance = Appearance3
    Me.lblLastLogin.Dock = System.Windows.Forms.DockStyle.Fill
    Me.lblLastLogin.Location = New System.Drawing.Point(143, 132)
    Me.lblLastLogin.Name = "lblLastLogin"
    Me.lblLastLogin.Size = New System.Drawing.Size(1997, 19)
    Me.lblLastLogin.TabIndex = 5
    '
    'UltraLabel3
    '
    Appearance15.TextVAlignAsString = "Middle"
    Me.UltraLabel3.Appearance = Appearance15
    Me.UltraLabel3.Dock = System.Windows.Forms.DockStyle.Fill
    Me.UltraLabel3.Location = New System.Drawing.Point(18, 32)
    Me.UltraLabel3.Name = "UltraLabel3"
    Me.UltraLabel3.Size = New System.Drawing.Size(119, 19)
    Me.UltraLabel3.TabIndex = 2
    Me.UltraLabel3.Text = "{CurrUser}:"
    '
    'lblUserFullName
    '
    Appearance22.TextVAlignAsString = "Middle"
    Me.lblUserFullName.Appearance = Appearance22
    Me.lblUserFullName.Dock = System.Windows.Forms.DockStyle.Fill
    Me.lblUserFullName.Location = New System.Drawing.Point(143, 32)
    Me.lblUserFullName.Name = "lblUserFullName"
    Me.lblUserFullName.Size = New System.Drawing.Size(1997, 19)
    Me.lblUserFullName.TabIndex = 4
    '
    'lnkHelpSupp
    '
    Appearance20.TextVAlignAsString = "Middle"
    Me.lnkHelpSupp.Appearance = Appearance20
    Me.lnkHelpSupp.Dock = System.Windows.Forms.DockStyle.Fill
    Appearance42.ForeColor = System.Drawing.Color.MediumBlue
    Me.lnkHelpSupp.LinkAppearance = Appearance42
    Me.lnkHelpSupp.Location = New System.Drawing.Point(143, 470)
    Me.lnkHelpSupp.Name = "lnkHelpSupp"
    Me.lnkHelpSupp.Size = New System.Drawing.Size(1997, 19)
    Me.lnkHelpSupp.TabIndex = 20
    Me.lnkHelpSupp.TabStop = True
    Me.lnkHelpSupp.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.FormattedText
    Me.lnkHelpSupp.UnderlineLinks = Infragistics.Win.FormattedLinkLabel.UnderlineLink.Always
    Me.lnkHelpSupp.Value = "{ClickSiteHelp}"
    Appearance40.ForeColor = System.Drawing.Color.MediumBlue
    Me.lnkHelpSupp.VisitedLinkAppearance = Appearance40
    '
    'cmbDelegates
    '
    Me.cmbDelegates.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
    Me.cmbDelegates.Location = New System.Drawing.Point(143, 306)
    Me.cmbDelegates.Name = "cmbDelegates"
    Me.cmbDelegates.Size = New System.Drawing.Size(220, 22)
    Me.cmbDelegates.TabIndex = 24
    Me.cmbDelegates.TabStop = False
    '
    'UltraLabel17
    '
    Appearance21.TextVAlignAsString = "Middle"
    Me.UltraLabel17.Appearance = Appearance21
    Me.UltraLabel17.Dock = System.Windows.Forms.DockStyle.Fill
    Me.UltraLabel17.Location = New System.Drawing.Point(18, 406)
    Me.UltraLabel17.Name = "UltraLabel17"
    Me.UltraLabel17.Size = New System.Drawing.Size(119, 19)
    Me.UltraLabel17.TabIndex = 28
    Me.UltraLabel17.Text = "Appointments"
    '
    'lnkScheduler
    '
    Appearance23.TextHAlignAsString = "Left"
    Appearance23.TextVAlignAsString = "Middle"
    Me.lnkScheduler.Appearance = Appearance23
    Me.lnkScheduler.Dock = System.Windows.Forms.DockStyle.Fill
    Appearance24.ForeColor = System.Drawing.Color.MediumBlue
    Me.lnkScheduler.LinkAppearance = Appearance24
    Me.lnkScheduler.Location = New System.Drawing.Point(143, 406)
    Me.lnkScheduler.Name = "lnkScheduler"
    Me.lnkScheduler.Size = New System.Drawing.Size(1997, 19)
    Me.lnkScheduler.TabIndex = 30
    Me.lnkScheduler.TabStop = True
    Me.lnkScheduler.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.FormattedText
    Me.lnkScheduler.UnderlineLinks = Infragistics.Win.FormattedLinkLabel.UnderlineLink.Always
    Me.lnkScheduler.Value = "Resource Planning"
    Appearance19.ForeColor = System.Drawing.Color.MediumBlue
    Me.lnkScheduler.VisitedLinkAppearance = Appearance19
    '
    'UltraLabel15
    '
    Appearance30.TextVAlignAsString = "Middle"
    Me.UltraLabel15.Appearance = Appearance30
    Me.UltraLabel15.Location = New System.Drawing.Point(18, 219)
    Me.UltraLabel15.Name = "UltraLabel15"
    Me.UltraLabel15.Size = New System.Drawing.Size(119, 19)
    Me.UltraLabel15.TabIndex = 23
    Me.UltraLabel15.Text = "{ToDoLst}:"
    '
    'lnkToDoItems
    '
    Appearance25.TextHAlignAsString = "Left"
    Appearance25.TextVAlignAsString = "Middle"
    Me.lnkToDoItems.Appearance = Appearance25
    Appearance47.ForeColor = System.Drawing.Color.MediumBlue
    Me.lnkToDoItems.LinkAppearance = Appearance47
    Me.lnkToDoItems.Location = New System.Drawing.Point(143, 219)
    Me.lnkToDoItems.Name = "lnkToDoItems"
    Me.lnkToDoItems.Size = New System.Drawing.Size(516, 19)
    Me.lnkToDoItems.TabIndex = 25
    Me.lnkToDoItems.TabStop = True
    Me.lnkToDoItems.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.FormattedText
    Me.lnkToDoItems.UnderlineLinks = Infragistics.Win.FormattedLinkLabel.UnderlineLink.Always
    Me.lnkToDoItems.Value = ""
    Appearance34.ForeColor = System.Drawing.Color.MediumBlue
    Me.lnkToDoItems.VisitedLinkAppearance = Appearance34
    '
    'UltraLabel21
    '
    Appearance35.TextVAlignAsString = "Middle"
    Me.UltraLabel21.Appearance = Appearance35
    Me.UltraLabel21.Location = New System.Drawing.Point(18, 244)
    Me.UltraLabel21.Name = "UltraLabel21"
    Me.UltraLabel21.Size = New System.Drawing.Size(119, 19)
    Me.UltraLabel21.TabIndex = 34
    Me.UltraLabel21.Text = "Workflows:"
    '
    'lnkWorkflows
    '
    Appearance36.TextHAlignAsString = "Left"
    Appearance36.TextVAlignAsString = "Middle"
    Me.lnkWorkflows.Appearance = Appearance36
    Appearance38.ForeColor = System.Drawing.Color.MediumBlue
    Me.lnkWorkflows.LinkAppearance = Appearance38
    Me.lnkWorkflows.Location = New System.Drawing.Point(143, 244)
    Me.lnkWorkflows.Name = "lnkWorkflows"
    Me.lnkWorkflows.Size = New System.Drawing.Size(516, 19)
    Me.lnkWorkflows.TabIndex = 35
    Me.lnkWorkflows.TabStop = True
    Me.lnkWorkflows.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.FormattedText
    Me.lnkWorkflows.UnderlineLinks = Infragistics.Win.FormattedLinkLabel.UnderlineLink.Always
    Me.lnkWorkflows.Value = ""
    Appearance39.ForeColor = System.Drawing.Color.MediumBlue
    Me.lnkWorkflows.VisitedLinkAppearance = Appearance39
    '
    'UltraLabel23
    '
    Appearance16.TextVAlignAsString = "Middle"
    Me.UltraLabel23.Appearance = Appearance16
    Me.UltraLabel23.Dock = System.Windows.Forms.DockStyle.Fill
    Me.UltraLabel23.Location = New System.Drawing.Point(18, 82)
    Me.UltraLabel23.Name = "UltraLabel23"
    Me.UltraLabel23.Size = New System.Drawing.Size(119, 19)
    Me.UltraLabel23.TabIndex = 38
    Me.UltraLabel23.Text = "Access Role:"
    '
    'lblAccessRoles
    '
    Appearance37.TextVAlignAsString = "Middle"
    Me.lblAccessRoles.Appearance = Appearance37
    Me.lblAccessRoles.Dock = System.Windows.Forms.DockStyle.Fill
    Me.lblAccessRoles.Location = New System.Drawing.Point(143, 82)
    Me.lblAccessRoles.Name = "lblAccessRoles"
    Me.lblAccessRoles.Size = New System.Drawing.Size(1997, 19)
    Me.lblAccessRoles.TabIndex = 39
    Me.lblAccessRoles.UseMnemonic = False
    '
    'cslDashboard
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(854, 663)
    Me.Location = New System.Drawing.Point(0, 0)
    Me.Name = "cslDashboard"
    CType(Me.grpMainContent, System.ComponentModel.ISupportInitialize).EndInit()
    Me.grpMainContent.ResumeLayout(False)
    CType(Me.grpFormAssistant, System.ComponentModel.ISupportInitialize).EndInit()
    Me.spltMain.Panel1.ResumeLayout(False)
    Me.spltMain.Panel2.ResumeLayout(False)
    CType(Me.spltMain, System.ComponentModel.ISupportInitialize).EndInit()
    Me.spltMain.ResumeLayout(False)
    Me.pnlOuter.ResumeLayout(False)
    Me.tblMain.ResumeLayout(False)
    Me.tblMain.PerformLayout()
    CType(Me.cmbDelegates, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents tblMain As System.Windows.Forms.TableLayoutPanel
  Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
  Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
  Friend WithEvents UltraLabel3 As Infragistics.Win.Misc.UltraLabel
  Friend WithEvents lblUserFullName As Infragistics.Win.Misc.UltraLabel
  Friend WithEvents lblLastLogin As Infragistics.Win.Misc.UltraLabel
  Friend WithEvents UltraLabel5 As Infragistics.Win.Misc.UltraLabel
  Friend WithEvents UltraLabel7 As Infragistics.Win.Misc.UltraLabel
  Friend WithEvents UltraLabel6 As Infragistics.Win.Misc.UltraLabel
  Friend WithEvents lblHoursLastWeek As Infragistics.Win.Misc.UltraLabel
  Friend WithEvents lblHoursThisWeek As Infragistics.Win.Misc.UltraLabel
  Friend WithEvents lblWeekStart As Infragistics.Win.Misc.UltraLabel
  Friend WithEvents UltraLabel10 As Infragistics.Win.Misc.UltraLabel
  Friend WithEvents UltraLabel9 As Infragistics.Win.Misc.UltraLabel
  Friend WithEvents UltraLabel8 As Infragistics.Win.Misc.UltraLabel
  Friend WithEvents UltraLabel13 As Infragistics.Win.Misc.UltraLabel
  Friend WithEvents UltraLabel12 As Infragistics.Win.Misc.UltraLabel
  Friend WithEvents UltraLabel11 As Infragistics.Win.Misc.UltraLabel
  Friend WithEvents lnkHelpSupp As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
  Friend WithEvents lnkRefresh As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
  Friend WithEvents UltraLabel14 As Infragistics.Win.Misc.UltraLabel
  Friend WithEvents UltraLabel4 As Infragistics.Win.Misc.UltraLabel
  Friend WithEvents UltraLabel15 As Infragistics.Win.Misc.UltraLabel
  Friend WithEvents cmbDelegates As Infragistics.Win.UltraWinEditors.UltraComboEditor
  Friend WithEvents lnkToDoItems As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
  Friend WithEvents lblCompanyName As Infragistics.Win.Misc.UltraLabel
  Friend WithEvents UltraLabel16 As Infragistics.Win.Misc.UltraLabel
  Friend WithEvents lnkScheduler As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
  Friend WithEvents UltraLabel18 As Infragistics.Win.Misc.UltraLabel
  Friend WithEvents lnkPYEnd As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
  Friend WithEvents UltraLabel19 As Infragistics.Win.Misc.UltraLabel
  Friend WithEvents lnkWorkflows As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
  Friend WithEvents UltraLabel20 As Infragistics.Win.Misc.UltraLabel
  Friend WithEvents UltraLabel21 As Infragistics.Win.Misc.UltraLabel
  Friend WithEvents UltraLabel22 As Infragistics.Win.Misc.UltraLabel
  Friend WithEvents UltraFormattedLinkLabel1 As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
  Friend WithEvents UltraLabel17 As Infragistics.Win.Misc.UltraLabel
  Friend WithEvents lblAccessRoles As Infragistics.Win.Misc.UltraLabel
  Friend WithEvents UltraLabel23 As Infragistics.Win.Misc.UltraLabel
End Class
End Namespace
