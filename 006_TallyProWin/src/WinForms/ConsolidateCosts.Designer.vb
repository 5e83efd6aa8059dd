Namespace WinForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConsolidateCosts
    Inherits briteZo.briteZoForms.talvilixCustomForm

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
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.lblIntro = New briteZo.talvilixUserControls.talvilixLabel
        Me.tblOuter = New System.Windows.Forms.TableLayoutPanel
        Me.tblCtls = New System.Windows.Forms.TableLayoutPanel
        Me.lblHours = New briteZo.talvilixUserControls.talvilixLabel
        Me.TalvilixLabel11 = New briteZo.talvilixUserControls.talvilixLabel
        Me.TalvilixLabel8 = New briteZo.talvilixUserControls.talvilixLabel
        Me.TalvilixLabel10 = New briteZo.talvilixUserControls.talvilixLabel
        Me.lblBilling = New briteZo.talvilixUserControls.talvilixLabel
        Me.lblCost = New briteZo.talvilixUserControls.talvilixLabel
        Me.dteTo = New briteZo.talvilixUserControls.talvilixDatePicker
        Me.dteFrom = New briteZo.talvilixUserControls.talvilixDatePicker
        Me.lblMainCode = New briteZo.talvilixUserControls.talvilixLabel
        Me.TalvilixLabel3 = New briteZo.talvilixUserControls.talvilixLabel
        Me.TalvilixLabel2 = New briteZo.talvilixUserControls.talvilixLabel
        Me.TalvilixLabel4 = New briteZo.talvilixUserControls.talvilixLabel
        Me.TalvilixLabel5 = New briteZo.talvilixUserControls.talvilixLabel
        Me.TalvilixLabel7 = New briteZo.talvilixUserControls.talvilixLabel
        Me.numWriteOff = New briteZo.talvilixNumericalInput
        Me.TalvilixLabel1 = New briteZo.talvilixUserControls.talvilixLabel
        Me.lblWriteOffs = New briteZo.talvilixUserControls.talvilixLabel
        Me.lblNet = New briteZo.talvilixUserControls.talvilixLabel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.TalvilixLabel6 = New briteZo.talvilixUserControls.talvilixLabel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btnProceed = New briteZo.talvilixButton
        Me.btnCalculate = New briteZo.talvilixButton
        CType(Me.grpMainContent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpMainContent.SuspendLayout()
        CType(Me.grpFormAssistant, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spltMain.Panel1.SuspendLayout()
        Me.spltMain.Panel2.SuspendLayout()
        Me.spltMain.SuspendLayout()
        Me.pnlOuter.SuspendLayout()
        Me.tblOuter.SuspendLayout()
        Me.tblCtls.SuspendLayout()
        CType(Me.dteTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dteFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numWriteOff, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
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
        'lblIntro
        '
        Me.lblIntro.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.lblIntro.Location = New System.Drawing.Point(67, 13)
        Me.lblIntro.Name = "lblIntro"
        Me.lblIntro.Size = New System.Drawing.Size(584, 93)
        Me.lblIntro.TabIndex = 0
        Me.lblIntro.Text = "{Prmpt_CostCons}"
        Me.lblIntro.UseMnemonic = False
        '
        'tblOuter
        '
        Me.tblOuter.AutoScroll = True
        Me.tblOuter.AutoSize = True
        Me.tblOuter.ColumnCount = 3
        Me.tblOuter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tblOuter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.tblOuter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 590.0!))
        Me.tblOuter.Controls.Add(Me.tblCtls, 2, 2)
        Me.tblOuter.Controls.Add(Me.lblIntro, 2, 1)
        Me.tblOuter.Controls.Add(Me.PictureBox1, 0, 0)
        Me.tblOuter.Controls.Add(Me.TalvilixLabel6, 2, 3)
        Me.tblOuter.Controls.Add(Me.Panel1, 2, 4)
        Me.tblOuter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblOuter.Location = New System.Drawing.Point(2, 2)
        Me.tblOuter.Name = "tblOuter"
        Me.tblOuter.RowCount = 5
        Me.tblOuter.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.tblOuter.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblOuter.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblOuter.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 7.0!))
        Me.tblOuter.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblOuter.Size = New System.Drawing.Size(654, 559)
        Me.tblOuter.TabIndex = 4
        '
        'tblCtls
        '
        Me.tblCtls.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.tblCtls.ColumnCount = 2
        Me.tblCtls.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 135.0!))
        Me.tblCtls.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblCtls.Controls.Add(Me.lblHours, 1, 3)
        Me.tblCtls.Controls.Add(Me.TalvilixLabel11, 0, 3)
        Me.tblCtls.Controls.Add(Me.TalvilixLabel8, 0, 7)
        Me.tblCtls.Controls.Add(Me.TalvilixLabel10, 0, 8)
        Me.tblCtls.Controls.Add(Me.lblBilling, 1, 5)
        Me.tblCtls.Controls.Add(Me.lblCost, 1, 4)
        Me.tblCtls.Controls.Add(Me.dteTo, 1, 2)
        Me.tblCtls.Controls.Add(Me.dteFrom, 1, 1)
        Me.tblCtls.Controls.Add(Me.lblMainCode, 1, 0)
        Me.tblCtls.Controls.Add(Me.TalvilixLabel3, 0, 1)
        Me.tblCtls.Controls.Add(Me.TalvilixLabel2, 0, 0)
        Me.tblCtls.Controls.Add(Me.TalvilixLabel4, 0, 2)
        Me.tblCtls.Controls.Add(Me.TalvilixLabel5, 0, 4)
        Me.tblCtls.Controls.Add(Me.TalvilixLabel7, 0, 5)
        Me.tblCtls.Controls.Add(Me.numWriteOff, 1, 8)
        Me.tblCtls.Controls.Add(Me.TalvilixLabel1, 0, 6)
        Me.tblCtls.Controls.Add(Me.lblWriteOffs, 1, 6)
        Me.tblCtls.Controls.Add(Me.lblNet, 1, 7)
        Me.tblCtls.Location = New System.Drawing.Point(67, 112)
        Me.tblCtls.Name = "tblCtls"
        Me.tblCtls.RowCount = 10
        Me.tblCtls.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblCtls.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblCtls.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblCtls.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblCtls.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblCtls.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblCtls.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblCtls.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblCtls.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblCtls.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblCtls.Size = New System.Drawing.Size(574, 261)
        Me.tblCtls.TabIndex = 7
        '
        'lblHours
        '
        Appearance1.TextVAlignAsString = "Middle"
        Me.lblHours.Appearance = Appearance1
        Me.lblHours.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblHours.Location = New System.Drawing.Point(138, 87)
        Me.lblHours.Name = "lblHours"
        Me.lblHours.Size = New System.Drawing.Size(433, 22)
        Me.lblHours.TabIndex = 33
        Me.lblHours.UseMnemonic = False
        '
        'TalvilixLabel11
        '
        Appearance2.TextVAlignAsString = "Middle"
        Me.TalvilixLabel11.Appearance = Appearance2
        Me.TalvilixLabel11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TalvilixLabel11.Location = New System.Drawing.Point(3, 87)
        Me.TalvilixLabel11.Name = "TalvilixLabel11"
        Me.TalvilixLabel11.Size = New System.Drawing.Size(129, 22)
        Me.TalvilixLabel11.TabIndex = 32
        Me.TalvilixLabel11.Text = "{Hour_P}:"
        Me.TalvilixLabel11.UseMnemonic = False
        '
        'TalvilixLabel8
        '
        Appearance3.TextVAlignAsString = "Middle"
        Me.TalvilixLabel8.Appearance = Appearance3
        Me.TalvilixLabel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TalvilixLabel8.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TalvilixLabel8.Location = New System.Drawing.Point(3, 199)
        Me.TalvilixLabel8.Name = "TalvilixLabel8"
        Me.TalvilixLabel8.Size = New System.Drawing.Size(129, 22)
        Me.TalvilixLabel8.TabIndex = 24
        Me.TalvilixLabel8.Text = "{Net}:"
        Me.TalvilixLabel8.UseMnemonic = False
        '
        'TalvilixLabel10
        '
        Appearance4.TextVAlignAsString = "Middle"
        Me.TalvilixLabel10.Appearance = Appearance4
        Me.TalvilixLabel10.Location = New System.Drawing.Point(3, 227)
        Me.TalvilixLabel10.Name = "TalvilixLabel10"
        Me.TalvilixLabel10.Size = New System.Drawing.Size(129, 22)
        Me.TalvilixLabel10.TabIndex = 28
        Me.TalvilixLabel10.Text = "{WriteOff}:"
        Me.TalvilixLabel10.UseMnemonic = False
        '
        'lblBilling
        '
        Appearance5.TextVAlignAsString = "Middle"
        Me.lblBilling.Appearance = Appearance5
        Me.lblBilling.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblBilling.Location = New System.Drawing.Point(138, 143)
        Me.lblBilling.Name = "lblBilling"
        Me.lblBilling.Size = New System.Drawing.Size(433, 22)
        Me.lblBilling.TabIndex = 23
        Me.lblBilling.UseMnemonic = False
        '
        'lblCost
        '
        Appearance6.TextVAlignAsString = "Middle"
        Me.lblCost.Appearance = Appearance6
        Me.lblCost.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCost.Location = New System.Drawing.Point(138, 115)
        Me.lblCost.Name = "lblCost"
        Me.lblCost.Size = New System.Drawing.Size(433, 22)
        Me.lblCost.TabIndex = 22
        Me.lblCost.UseMnemonic = False
        '
        'dteTo
        '
        Me.dteTo.FormatString = "dd MMMM yyyy"
        Me.dteTo.Location = New System.Drawing.Point(138, 59)
        Me.dteTo.Name = "dteTo"
        Me.dteTo.Size = New System.Drawing.Size(155, 22)
        Me.dteTo.TabIndex = 21
        Me.dteTo.Value = Nothing
        '
        'dteFrom
        '
        Me.dteFrom.FormatString = "dd MMMM yyyy"
        Me.dteFrom.Location = New System.Drawing.Point(138, 31)
        Me.dteFrom.Name = "dteFrom"
        Me.dteFrom.Size = New System.Drawing.Size(155, 22)
        Me.dteFrom.TabIndex = 20
        Me.dteFrom.Value = Nothing
        '
        'lblMainCode
        '
        Appearance7.TextVAlignAsString = "Middle"
        Me.lblMainCode.Appearance = Appearance7
        Me.lblMainCode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMainCode.Location = New System.Drawing.Point(138, 3)
        Me.lblMainCode.Name = "lblMainCode"
        Me.lblMainCode.Size = New System.Drawing.Size(433, 22)
        Me.lblMainCode.TabIndex = 19
        Me.lblMainCode.UseMnemonic = False
        '
        'TalvilixLabel3
        '
        Appearance8.TextVAlignAsString = "Middle"
        Me.TalvilixLabel3.Appearance = Appearance8
        Me.TalvilixLabel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TalvilixLabel3.Location = New System.Drawing.Point(3, 31)
        Me.TalvilixLabel3.Name = "TalvilixLabel3"
        Me.TalvilixLabel3.Size = New System.Drawing.Size(129, 22)
        Me.TalvilixLabel3.TabIndex = 11
        Me.TalvilixLabel3.Text = "{From}:"
        Me.TalvilixLabel3.UseMnemonic = False
        '
        'TalvilixLabel2
        '
        Appearance9.TextVAlignAsString = "Middle"
        Me.TalvilixLabel2.Appearance = Appearance9
        Me.TalvilixLabel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TalvilixLabel2.Location = New System.Drawing.Point(3, 3)
        Me.TalvilixLabel2.Name = "TalvilixLabel2"
        Me.TalvilixLabel2.Size = New System.Drawing.Size(129, 22)
        Me.TalvilixLabel2.TabIndex = 7
        Me.TalvilixLabel2.Text = "{Job}:"
        Me.TalvilixLabel2.UseMnemonic = False
        '
        'TalvilixLabel4
        '
        Appearance10.TextVAlignAsString = "Middle"
        Me.TalvilixLabel4.Appearance = Appearance10
        Me.TalvilixLabel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TalvilixLabel4.Location = New System.Drawing.Point(3, 59)
        Me.TalvilixLabel4.Name = "TalvilixLabel4"
        Me.TalvilixLabel4.Size = New System.Drawing.Size(129, 22)
        Me.TalvilixLabel4.TabIndex = 12
        Me.TalvilixLabel4.Text = "{To}:"
        Me.TalvilixLabel4.UseMnemonic = False
        '
        'TalvilixLabel5
        '
        Appearance11.TextVAlignAsString = "Middle"
        Me.TalvilixLabel5.Appearance = Appearance11
        Me.TalvilixLabel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TalvilixLabel5.Location = New System.Drawing.Point(3, 115)
        Me.TalvilixLabel5.Name = "TalvilixLabel5"
        Me.TalvilixLabel5.Size = New System.Drawing.Size(129, 22)
        Me.TalvilixLabel5.TabIndex = 15
        Me.TalvilixLabel5.Text = "{Cost}:"
        Me.TalvilixLabel5.UseMnemonic = False
        '
        'TalvilixLabel7
        '
        Appearance12.TextVAlignAsString = "Middle"
        Me.TalvilixLabel7.Appearance = Appearance12
        Me.TalvilixLabel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TalvilixLabel7.Location = New System.Drawing.Point(3, 143)
        Me.TalvilixLabel7.Name = "TalvilixLabel7"
        Me.TalvilixLabel7.Size = New System.Drawing.Size(129, 22)
        Me.TalvilixLabel7.TabIndex = 17
        Me.TalvilixLabel7.Text = "{Billing}:"
        Me.TalvilixLabel7.UseMnemonic = False
        '
        'numWriteOff
        '
        Me.numWriteOff.CalculatorDropDownStyle = Infragistics.Win.UltraWinEditors.UltraWinCalc.CalculatorDropDownStyle.Standard
        Me.numWriteOff.Enabled = False
        Me.numWriteOff.Location = New System.Drawing.Point(138, 227)
        Me.numWriteOff.Name = "numWriteOff"
        Me.numWriteOff.ShowOverflowIndicator = True
        Me.numWriteOff.Size = New System.Drawing.Size(155, 22)
        Me.numWriteOff.TabIndex = 27
        '
        'TalvilixLabel1
        '
        Appearance13.TextVAlignAsString = "Middle"
        Me.TalvilixLabel1.Appearance = Appearance13
        Me.TalvilixLabel1.Location = New System.Drawing.Point(3, 171)
        Me.TalvilixLabel1.Name = "TalvilixLabel1"
        Me.TalvilixLabel1.Size = New System.Drawing.Size(129, 22)
        Me.TalvilixLabel1.TabIndex = 30
        Me.TalvilixLabel1.Text = "{WriteOff_P}:"
        Me.TalvilixLabel1.UseMnemonic = False
        '
        'lblWriteOffs
        '
        Appearance14.TextVAlignAsString = "Middle"
        Me.lblWriteOffs.Appearance = Appearance14
        Me.lblWriteOffs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblWriteOffs.Location = New System.Drawing.Point(138, 171)
        Me.lblWriteOffs.Name = "lblWriteOffs"
        Me.lblWriteOffs.Size = New System.Drawing.Size(433, 22)
        Me.lblWriteOffs.TabIndex = 31
        Me.lblWriteOffs.UseMnemonic = False
        '
        'lblNet
        '
        Appearance15.TextVAlignAsString = "Middle"
        Me.lblNet.Appearance = Appearance15
        Me.lblNet.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblNet.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNet.Location = New System.Drawing.Point(138, 199)
        Me.lblNet.Name = "lblNet"
        Me.lblNet.Size = New System.Drawing.Size(433, 22)
        Me.lblNet.TabIndex = 25
        Me.lblNet.UseMnemonic = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Image = Global.TallyProWin.My.Resources.Images.ConsCosts_Large_jpg
        Me.PictureBox1.Location = New System.Drawing.Point(3, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.tblOuter.SetRowSpan(Me.PictureBox1, 2)
        Me.PictureBox1.Size = New System.Drawing.Size(48, 103)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 5
        Me.PictureBox1.TabStop = False
        '
        'TalvilixLabel6
        '
        Appearance16.BackColor = System.Drawing.Color.CornflowerBlue
        Appearance16.BackColor2 = System.Drawing.Color.White
        Appearance16.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Me.TalvilixLabel6.Appearance = Appearance16
        Me.TalvilixLabel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TalvilixLabel6.Location = New System.Drawing.Point(67, 379)
        Me.TalvilixLabel6.Name = "TalvilixLabel6"
        Me.TalvilixLabel6.Size = New System.Drawing.Size(584, 1)
        Me.TalvilixLabel6.TabIndex = 8
        Me.TalvilixLabel6.UseMnemonic = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnProceed)
        Me.Panel1.Controls.Add(Me.btnCalculate)
        Me.Panel1.Location = New System.Drawing.Point(67, 386)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(160, 25)
        Me.Panel1.TabIndex = 0
        '
        'btnProceed
        '
        Appearance17.BackColor = System.Drawing.Color.White
        Appearance17.BackColor2 = System.Drawing.Color.DarkGray
        Appearance17.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance17.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnProceed.Appearance = Appearance17
        Me.btnProceed.Enabled = False
        Me.btnProceed.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance18.BackColor = System.Drawing.Color.Silver
        Appearance18.BackColor2 = System.Drawing.Color.White
        Appearance18.BackGradientStyle = Infragistics.Win.GradientStyle.BackwardDiagonal
        Me.btnProceed.HotTrackAppearance = Appearance18
        Me.btnProceed.Location = New System.Drawing.Point(82, 0)
        Me.btnProceed.Name = "btnProceed"
        Me.btnProceed.Size = New System.Drawing.Size(75, 23)
        Me.btnProceed.TabIndex = 1
        Me.btnProceed.Text = "{Proceed}"
        Me.btnProceed.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnProceed.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnProceed.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'btnCalculate
        '
        Appearance19.BackColor = System.Drawing.Color.White
        Appearance19.BackColor2 = System.Drawing.Color.DarkGray
        Appearance19.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance19.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnCalculate.Appearance = Appearance19
        Me.btnCalculate.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance20.BackColor = System.Drawing.Color.Silver
        Appearance20.BackColor2 = System.Drawing.Color.White
        Appearance20.BackGradientStyle = Infragistics.Win.GradientStyle.BackwardDiagonal
        Me.btnCalculate.HotTrackAppearance = Appearance20
        Me.btnCalculate.Location = New System.Drawing.Point(0, 0)
        Me.btnCalculate.Name = "btnCalculate"
        Me.btnCalculate.Size = New System.Drawing.Size(75, 23)
        Me.btnCalculate.TabIndex = 0
        Me.btnCalculate.Text = "{Calc}"
        Me.btnCalculate.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnCalculate.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnCalculate.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'ConsolidateCosts
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(932, 591)
        Me.Name = "ConsolidateCosts"
        Me.Text = "ConsolidateCosts"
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
        CType(Me.dteTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dteFrom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numWriteOff, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblIntro As briteZo.talvilixUserControls.talvilixLabel
    Friend WithEvents tblOuter As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents tblCtls As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TalvilixLabel3 As briteZo.talvilixUserControls.talvilixLabel
    Friend WithEvents TalvilixLabel2 As briteZo.talvilixUserControls.talvilixLabel
    Friend WithEvents TalvilixLabel4 As briteZo.talvilixUserControls.talvilixLabel
    Friend WithEvents TalvilixLabel5 As briteZo.talvilixUserControls.talvilixLabel
    Friend WithEvents TalvilixLabel6 As briteZo.talvilixUserControls.talvilixLabel
    Friend WithEvents TalvilixLabel7 As briteZo.talvilixUserControls.talvilixLabel
    Friend WithEvents lblMainCode As briteZo.talvilixUserControls.talvilixLabel
    Friend WithEvents dteFrom As briteZo.talvilixUserControls.talvilixDatePicker
    Friend WithEvents dteTo As briteZo.talvilixUserControls.talvilixDatePicker
    Friend WithEvents lblNet As briteZo.talvilixUserControls.talvilixLabel
    Friend WithEvents TalvilixLabel8 As briteZo.talvilixUserControls.talvilixLabel
    Friend WithEvents lblBilling As briteZo.talvilixUserControls.talvilixLabel
    Friend WithEvents lblCost As briteZo.talvilixUserControls.talvilixLabel
    Friend WithEvents numWriteOff As briteZo.talvilixNumericalInput
    Friend WithEvents TalvilixLabel10 As briteZo.talvilixUserControls.talvilixLabel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnProceed As briteZo.talvilixButton
    Friend WithEvents btnCalculate As briteZo.talvilixButton
    Friend WithEvents lblWriteOffs As briteZo.talvilixUserControls.talvilixLabel
    Friend WithEvents TalvilixLabel1 As briteZo.talvilixUserControls.talvilixLabel
    Friend WithEvents lblHours As briteZo.talvilixUserControls.talvilixLabel
    Friend WithEvents TalvilixLabel11 As briteZo.talvilixUserControls.talvilixLabel
End Class
End Namespace
