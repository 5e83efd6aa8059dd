Namespace WinForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class PeriodYearEnd
Inherits briteZo.briteZoForms.cslCustomForm

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call
	End Sub

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()>
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
            MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.CslLabel1 = New briteZo.cslUserControls.cslLabel()
        Me.hplProceed = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.tblOuter = New System.Windows.Forms.TableLayoutPanel()
        Me.tblCtls = New System.Windows.Forms.TableLayoutPanel()
        Me.CslLabel3 = New briteZo.cslUserControls.cslLabel()
        Me.CslLabel2 = New briteZo.cslUserControls.cslLabel()
        Me.txtCurrentYear = New briteZo.cslUserControls.cslTextBox()
        Me.CslLabel4 = New briteZo.cslUserControls.cslLabel()
        Me.txtCurrentPeriod = New briteZo.cslUserControls.cslTextBox()
        Me.txtNextYear = New briteZo.cslUserControls.cslTextBox()
        Me.CslLabel5 = New briteZo.cslUserControls.cslLabel()
        Me.txtNextPeriod = New briteZo.cslUserControls.cslTextBox()
        Me.CslLabel7 = New briteZo.cslUserControls.cslLabel()
        Me.chkLockCurrent = New briteZo.cslUserControls.cslCheckBox()
        Me.chkBudgets = New briteZo.cslUserControls.cslCheckBox()
        Me.lblBudgets = New briteZo.cslUserControls.cslLabel()
        Me.lblNominal = New briteZo.cslUserControls.cslLabel()
        Me.ddlNominal = New briteZo.cslUserControls.cslDropDownList()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.CslLabel6 = New briteZo.cslUserControls.cslLabel()
        CType(Me.grpMainContent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpMainContent.SuspendLayout()
        CType(Me.grpFormAssistant, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spltMain.Panel1.SuspendLayout()
        Me.spltMain.Panel2.SuspendLayout()
        Me.spltMain.SuspendLayout()
        Me.pnlOuter.SuspendLayout()
        Me.tblOuter.SuspendLayout()
        Me.tblCtls.SuspendLayout()
        CType(Me.txtCurrentYear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCurrentPeriod, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNextYear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNextPeriod, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ddlNominal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpMainContent
        '
        Me.grpMainContent.ContentPadding.Top = 2
        Me.grpMainContent.Controls.Add(Me.tblOuter)
        Me.grpMainContent.Size = New System.Drawing.Size(658, 563)
        '
        'grpFormAssistant
        '
        Me.grpFormAssistant.ContentPadding.Top = 2
        Me.grpFormAssistant.Size = New System.Drawing.Size(266, 563)
        '
        'spltMain
        '
        Me.spltMain.Size = New System.Drawing.Size(928, 563)
        Me.spltMain.SplitterDistance = 658
        '
        'pnlOuter
        '
        Me.pnlOuter.Size = New System.Drawing.Size(928, 563)
        '
        'CslLabel1
        '
        Me.CslLabel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CslLabel1.Location = New System.Drawing.Point(67, 13)
        Me.CslLabel1.Name = "CslLabel1"
        Me.CslLabel1.Size = New System.Drawing.Size(584, 74)
        Me.CslLabel1.TabIndex = 0
        Me.CslLabel1.Text = "{Prmpt_PrYrEnd}"
        Me.CslLabel1.UseMnemonic = False
        '
        'hplProceed
        '
        Appearance1.TextVAlignAsString = "Middle"
        Me.hplProceed.Appearance = Appearance1
        Me.hplProceed.Location = New System.Drawing.Point(67, 323)
        Me.hplProceed.Name = "hplProceed"
        Me.hplProceed.Size = New System.Drawing.Size(132, 14)
        Me.hplProceed.TabIndex = 3
        Me.hplProceed.TabStop = True
        Me.hplProceed.TreatValueAs = CType(2, Infragistics.Win.FormattedLinkLabel.TreatValueAs)
        Me.hplProceed.UnderlineLinks = CType(3, Infragistics.Win.FormattedLinkLabel.UnderlineLink)
        Me.hplProceed.Value = "{Proceed}"
        '
        'tblOuter
        '
        Me.tblOuter.AutoScroll = True
        Me.tblOuter.AutoSize = True
        Me.tblOuter.ColumnCount = 3
        Me.tblOuter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblOuter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.tblOuter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 590.0!))
        Me.tblOuter.Controls.Add(Me.tblCtls, 2, 2)
        Me.tblOuter.Controls.Add(Me.CslLabel1, 2, 1)
        Me.tblOuter.Controls.Add(Me.hplProceed, 2, 4)
        Me.tblOuter.Controls.Add(Me.PictureBox1, 0, 0)
        Me.tblOuter.Controls.Add(Me.CslLabel6, 2, 3)
        Me.tblOuter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblOuter.Location = New System.Drawing.Point(2, 2)
        Me.tblOuter.Name = "tblOuter"
        Me.tblOuter.RowCount = 5
        Me.tblOuter.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.tblOuter.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblOuter.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblOuter.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 7.0!))
        Me.tblOuter.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblOuter.Size = New System.Drawing.Size(654, 559)
        Me.tblOuter.TabIndex = 4
        '
        'tblCtls
        '
        Me.tblCtls.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.tblCtls.ColumnCount = 2
        Me.tblCtls.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 139.0!))
        Me.tblCtls.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblCtls.Controls.Add(Me.CslLabel3, 0, 1)
        Me.tblCtls.Controls.Add(Me.CslLabel2, 0, 0)
        Me.tblCtls.Controls.Add(Me.txtCurrentYear, 1, 0)
        Me.tblCtls.Controls.Add(Me.CslLabel4, 0, 2)
        Me.tblCtls.Controls.Add(Me.txtCurrentPeriod, 1, 1)
        Me.tblCtls.Controls.Add(Me.txtNextYear, 1, 2)
        Me.tblCtls.Controls.Add(Me.CslLabel5, 0, 3)
        Me.tblCtls.Controls.Add(Me.txtNextPeriod, 1, 3)
        Me.tblCtls.Controls.Add(Me.CslLabel7, 0, 4)
        Me.tblCtls.Controls.Add(Me.chkLockCurrent, 1, 4)
        Me.tblCtls.Controls.Add(Me.chkBudgets, 1, 5)
        Me.tblCtls.Controls.Add(Me.lblBudgets, 0, 5)
        Me.tblCtls.Controls.Add(Me.lblNominal, 0, 6)
        Me.tblCtls.Controls.Add(Me.ddlNominal, 1, 6)
        Me.tblCtls.Location = New System.Drawing.Point(67, 93)
        Me.tblCtls.Name = "tblCtls"
        Me.tblCtls.RowCount = 8
        Me.tblCtls.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tblCtls.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tblCtls.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tblCtls.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tblCtls.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tblCtls.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tblCtls.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tblCtls.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblCtls.Size = New System.Drawing.Size(535, 217)
        Me.tblCtls.TabIndex = 7
        '
        'CslLabel3
        '
        Appearance3.TextVAlignAsString = "Middle"
        Me.CslLabel3.Appearance = Appearance3
        Me.CslLabel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CslLabel3.Location = New System.Drawing.Point(3, 33)
        Me.CslLabel3.Name = "CslLabel3"
        Me.CslLabel3.Size = New System.Drawing.Size(133, 24)
        Me.CslLabel3.TabIndex = 11
        Me.CslLabel3.Text = "{CurrPr}:"
        Me.CslLabel3.UseMnemonic = False
        '
        'CslLabel2
        '
        Appearance4.TextVAlignAsString = "Middle"
        Me.CslLabel2.Appearance = Appearance4
        Me.CslLabel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CslLabel2.Location = New System.Drawing.Point(3, 3)
        Me.CslLabel2.Name = "CslLabel2"
        Me.CslLabel2.Size = New System.Drawing.Size(133, 24)
        Me.CslLabel2.TabIndex = 7
        Me.CslLabel2.Text = "{CurrYr}:"
        Me.CslLabel2.UseMnemonic = False
        '
        'txtCurrentYear
        '
        Me.txtCurrentYear.AcceptsReturn = True
        Appearance5.BackColor = System.Drawing.Color.White
        Me.txtCurrentYear.Appearance = Appearance5
        Me.txtCurrentYear.BackColor = System.Drawing.Color.White
        Me.txtCurrentYear.ButtonText = Nothing
        Me.txtCurrentYear.ForceUpperCase = False
        Me.txtCurrentYear.HasButton = False
        Me.txtCurrentYear.IsHyperlink = False
        Me.txtCurrentYear.Location = New System.Drawing.Point(142, 3)
        Me.txtCurrentYear.MultiLineDropDown = False
        Me.txtCurrentYear.MultiLineDropDownRowSpan = CType(0, Byte)
        Me.txtCurrentYear.MultiLineNormal = False
        Me.txtCurrentYear.Name = "txtCurrentYear"
        Me.txtCurrentYear.ReadOnly = True
        Me.txtCurrentYear.ShowOverflowIndicator = True
        Me.txtCurrentYear.Size = New System.Drawing.Size(56, 22)
        Me.txtCurrentYear.TabIndex = 10
        Me.txtCurrentYear.TabStop = False
        '
        'CslLabel4
        '
        Appearance2.TextVAlignAsString = "Middle"
        Me.CslLabel4.Appearance = Appearance2
        Me.CslLabel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CslLabel4.Location = New System.Drawing.Point(3, 63)
        Me.CslLabel4.Name = "CslLabel4"
        Me.CslLabel4.Size = New System.Drawing.Size(133, 24)
        Me.CslLabel4.TabIndex = 12
        Me.CslLabel4.Text = "{NextYr}:"
        Me.CslLabel4.UseMnemonic = False
        '
        'txtCurrentPeriod
        '
        Me.txtCurrentPeriod.AcceptsReturn = True
        Appearance6.BackColor = System.Drawing.Color.White
        Me.txtCurrentPeriod.Appearance = Appearance6
        Me.txtCurrentPeriod.BackColor = System.Drawing.Color.White
        Me.txtCurrentPeriod.ButtonText = Nothing
        Me.txtCurrentPeriod.ForceUpperCase = False
        Me.txtCurrentPeriod.HasButton = False
        Me.txtCurrentPeriod.IsHyperlink = False
        Me.txtCurrentPeriod.Location = New System.Drawing.Point(142, 33)
        Me.txtCurrentPeriod.MultiLineDropDown = False
        Me.txtCurrentPeriod.MultiLineDropDownRowSpan = CType(0, Byte)
        Me.txtCurrentPeriod.MultiLineNormal = False
        Me.txtCurrentPeriod.Name = "txtCurrentPeriod"
        Me.txtCurrentPeriod.ReadOnly = True
        Me.txtCurrentPeriod.ShowOverflowIndicator = True
        Me.txtCurrentPeriod.Size = New System.Drawing.Size(56, 22)
        Me.txtCurrentPeriod.TabIndex = 13
        Me.txtCurrentPeriod.TabStop = False
        '
        'txtNextYear
        '
        Me.txtNextYear.AcceptsReturn = True
        Appearance7.BackColor = System.Drawing.Color.White
        Me.txtNextYear.Appearance = Appearance7
        Me.txtNextYear.BackColor = System.Drawing.Color.White
        Me.txtNextYear.ButtonText = Nothing
        Me.txtNextYear.ForceUpperCase = False
        Me.txtNextYear.HasButton = False
        Me.txtNextYear.IsHyperlink = False
        Me.txtNextYear.Location = New System.Drawing.Point(142, 63)
        Me.txtNextYear.MultiLineDropDown = False
        Me.txtNextYear.MultiLineDropDownRowSpan = CType(0, Byte)
        Me.txtNextYear.MultiLineNormal = False
        Me.txtNextYear.Name = "txtNextYear"
        Me.txtNextYear.ReadOnly = True
        Me.txtNextYear.ShowOverflowIndicator = True
        Me.txtNextYear.Size = New System.Drawing.Size(56, 22)
        Me.txtNextYear.TabIndex = 14
        Me.txtNextYear.TabStop = False
        '
        'CslLabel5
        '
        Appearance8.TextVAlignAsString = "Middle"
        Me.CslLabel5.Appearance = Appearance8
        Me.CslLabel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CslLabel5.Location = New System.Drawing.Point(3, 93)
        Me.CslLabel5.Name = "CslLabel5"
        Me.CslLabel5.Size = New System.Drawing.Size(133, 24)
        Me.CslLabel5.TabIndex = 15
        Me.CslLabel5.Text = "{NextPr}:"
        Me.CslLabel5.UseMnemonic = False
        '
        'txtNextPeriod
        '
        Me.txtNextPeriod.AcceptsReturn = True
        Appearance9.BackColor = System.Drawing.Color.White
        Me.txtNextPeriod.Appearance = Appearance9
        Me.txtNextPeriod.BackColor = System.Drawing.Color.White
        Me.txtNextPeriod.ButtonText = Nothing
        Me.txtNextPeriod.ForceUpperCase = False
        Me.txtNextPeriod.HasButton = False
        Me.txtNextPeriod.IsHyperlink = False
        Me.txtNextPeriod.Location = New System.Drawing.Point(142, 93)
        Me.txtNextPeriod.MultiLineDropDown = False
        Me.txtNextPeriod.MultiLineDropDownRowSpan = CType(0, Byte)
        Me.txtNextPeriod.MultiLineNormal = False
        Me.txtNextPeriod.Name = "txtNextPeriod"
        Me.txtNextPeriod.ReadOnly = True
        Me.txtNextPeriod.ShowOverflowIndicator = True
        Me.txtNextPeriod.Size = New System.Drawing.Size(56, 22)
        Me.txtNextPeriod.TabIndex = 16
        Me.txtNextPeriod.TabStop = False
        '
        'CslLabel7
        '
        Appearance10.TextVAlignAsString = "Middle"
        Me.CslLabel7.Appearance = Appearance10
        Me.CslLabel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CslLabel7.Location = New System.Drawing.Point(3, 123)
        Me.CslLabel7.Name = "CslLabel7"
        Me.CslLabel7.Size = New System.Drawing.Size(133, 24)
        Me.CslLabel7.TabIndex = 17
        Me.CslLabel7.Text = "{LckCurrPr}:"
        Me.CslLabel7.UseMnemonic = False
        '
        'chkLockCurrent
        '
        Me.chkLockCurrent.Checked = True
        Me.chkLockCurrent.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkLockCurrent.Location = New System.Drawing.Point(142, 123)
        Me.chkLockCurrent.Name = "chkLockCurrent"
        Me.chkLockCurrent.Size = New System.Drawing.Size(120, 20)
        Me.chkLockCurrent.TabIndex = 18
        '
        'chkBudgets
        '
        Me.chkBudgets.Checked = True
        Me.chkBudgets.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkBudgets.Location = New System.Drawing.Point(142, 153)
        Me.chkBudgets.Name = "chkBudgets"
        Me.chkBudgets.Size = New System.Drawing.Size(120, 20)
        Me.chkBudgets.TabIndex = 19
        '
        'lblBudgets
        '
        Appearance11.TextVAlignAsString = "Middle"
        Me.lblBudgets.Appearance = Appearance11
        Me.lblBudgets.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblBudgets.Location = New System.Drawing.Point(3, 153)
        Me.lblBudgets.Name = "lblBudgets"
        Me.lblBudgets.Size = New System.Drawing.Size(133, 24)
        Me.lblBudgets.TabIndex = 20
        Me.lblBudgets.Text = "Move Next Year Budgets:"
        Me.lblBudgets.UseMnemonic = False
        '
        'lblNominal
        '
        Appearance12.TextVAlignAsString = "Middle"
        Me.lblNominal.Appearance = Appearance12
        Me.lblNominal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblNominal.Location = New System.Drawing.Point(3, 183)
        Me.lblNominal.Name = "lblNominal"
        Me.lblNominal.Size = New System.Drawing.Size(133, 24)
        Me.lblNominal.TabIndex = 21
        Me.lblNominal.Text = "Nominal P&L Account:"
        Me.lblNominal.UseMnemonic = False
        '
        'ddlNominal
        '
        Me.ddlNominal.DropDownStyle = CType(1, Infragistics.Win.DropDownStyle)
        Me.ddlNominal.Location = New System.Drawing.Point(142, 183)
        Me.ddlNominal.MaxDropDownItems = 15
        Me.ddlNominal.Name = "ddlNominal"
        Me.ddlNominal.ShowOverflowIndicator = True
        Me.ddlNominal.Size = New System.Drawing.Size(270, 22)
        Me.ddlNominal.TabIndex = 22
        '
        'PictureBox1
        '
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Image = My.Resources.Images.PeriodYearEnd_Large_jpg
        Me.PictureBox1.Location = New System.Drawing.Point(3, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.tblOuter.SetRowSpan(Me.PictureBox1, 2)
        Me.PictureBox1.Size = New System.Drawing.Size(48, 84)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 5
        Me.PictureBox1.TabStop = False
        '
        'CslLabel6
        '
        Appearance13.BackColor = System.Drawing.Color.CornflowerBlue
        Appearance13.BackColor2 = System.Drawing.Color.White
        Appearance13.BackGradientStyle = CType(3, Infragistics.Win.GradientStyle)
        Me.CslLabel6.Appearance = Appearance13
        Me.CslLabel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CslLabel6.Location = New System.Drawing.Point(67, 316)
        Me.CslLabel6.Name = "CslLabel6"
        Me.CslLabel6.Size = New System.Drawing.Size(584, 1)
        Me.CslLabel6.TabIndex = 8
        Me.CslLabel6.UseMnemonic = False
        '
        'PeriodYearEnd
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(932, 591)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "PeriodYearEnd"
        Me.Text = "PeriodYearEnd"
        CType(Me.grpMainContent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpMainContent.ResumeLayout(False)
        Me.grpMainContent.PerformLayout()
        CType(Me.grpFormAssistant, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spltMain.Panel1.ResumeLayout(False)
        Me.spltMain.Panel2.ResumeLayout(False)
        Me.spltMain.ResumeLayout(False)
        Me.pnlOuter.ResumeLayout(False)
        Me.tblOuter.ResumeLayout(False)
        Me.tblOuter.PerformLayout()
        Me.tblCtls.ResumeLayout(False)
        Me.tblCtls.PerformLayout()
        CType(Me.txtCurrentYear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCurrentPeriod, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNextYear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNextPeriod, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ddlNominal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CslLabel1 As briteZo.cslUserControls.cslLabel
	Friend WithEvents hplProceed As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
	Friend WithEvents tblOuter As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
	Friend WithEvents tblCtls As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents CslLabel3 As briteZo.cslUserControls.cslLabel
	Friend WithEvents CslLabel2 As briteZo.cslUserControls.cslLabel
	Friend WithEvents txtCurrentYear As briteZo.cslUserControls.cslTextBox
	Friend WithEvents CslLabel4 As briteZo.cslUserControls.cslLabel
	Friend WithEvents txtCurrentPeriod As briteZo.cslUserControls.cslTextBox
	Friend WithEvents txtNextYear As briteZo.cslUserControls.cslTextBox
	Friend WithEvents CslLabel5 As briteZo.cslUserControls.cslLabel
	Friend WithEvents txtNextPeriod As briteZo.cslUserControls.cslTextBox
	Friend WithEvents CslLabel6 As briteZo.cslUserControls.cslLabel
	Friend WithEvents CslLabel7 As briteZo.cslUserControls.cslLabel
	Friend WithEvents chkLockCurrent As briteZo.cslUserControls.cslCheckBox
	Friend WithEvents chkBudgets As briteZo.cslUserControls.cslCheckBox
	Friend WithEvents lblBudgets As briteZo.cslUserControls.cslLabel
	Friend WithEvents lblNominal As briteZo.cslUserControls.cslLabel
	Friend WithEvents ddlNominal As briteZo.cslUserControls.cslDropDownList

End Class
End Namespace
