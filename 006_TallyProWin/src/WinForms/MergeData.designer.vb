Namespace WinForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MergeData
    Inherits briteZo.briteZoForms.cslCustomForm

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
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance27 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance28 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance29 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance30 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance31 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance32 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance33 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance34 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.lblIntro = New briteZo.cslUserControls.cslLabel()
        Me.tblOuter = New System.Windows.Forms.TableLayoutPanel()
        Me.tblCtls = New System.Windows.Forms.TableLayoutPanel()
        Me.lblAction = New briteZo.cslUserControls.cslLabel()
        Me.CslLabel1 = New briteZo.cslUserControls.cslLabel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.cboTo = New briteZo.cslUserControls.cslComboBox()
        Me.lblTo = New briteZo.cslUserControls.cslLabel()
        Me.pnlOptions = New System.Windows.Forms.Panel()
        Me.rbnJobs = New System.Windows.Forms.RadioButton()
        Me.rbnClients = New System.Windows.Forms.RadioButton()
        Me.CslLabel3 = New briteZo.cslUserControls.cslLabel()
        Me.CslLabel2 = New briteZo.cslUserControls.cslLabel()
        Me.CslLabel4 = New briteZo.cslUserControls.cslLabel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.cboFrom = New briteZo.cslUserControls.cslComboBox()
        Me.lblFrom = New briteZo.cslUserControls.cslLabel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.CslLabel6 = New briteZo.cslUserControls.cslLabel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnProceed = New briteZo.cslButton()
        CType(Me.grpMainContent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpMainContent.SuspendLayout()
        CType(Me.grpFormAssistant, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spltMain.Panel1.SuspendLayout()
        Me.spltMain.Panel2.SuspendLayout()
        Me.spltMain.SuspendLayout()
        Me.pnlOuter.SuspendLayout()
        Me.tblOuter.SuspendLayout()
        Me.tblCtls.SuspendLayout()
        Me.Panel4.SuspendLayout()
        CType(Me.cboTo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlOptions.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.cboFrom, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.lblIntro.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblIntro.Location = New System.Drawing.Point(67, 13)
        Me.lblIntro.Name = "lblIntro"
        Me.lblIntro.Size = New System.Drawing.Size(584, 93)
        Me.lblIntro.TabIndex = 0
        Me.lblIntro.Text = "{Prmpt_Merge}"
        Me.lblIntro.UseMnemonic = False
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
        Me.tblOuter.Controls.Add(Me.lblIntro, 2, 1)
        Me.tblOuter.Controls.Add(Me.PictureBox1, 0, 0)
        Me.tblOuter.Controls.Add(Me.CslLabel6, 2, 3)
        Me.tblOuter.Controls.Add(Me.Panel1, 2, 4)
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
        Me.tblCtls.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.tblCtls.ColumnCount = 2
        Me.tblCtls.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 135.0!))
        Me.tblCtls.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblCtls.Controls.Add(Me.lblAction, 1, 9)
        Me.tblCtls.Controls.Add(Me.CslLabel1, 0, 9)
        Me.tblCtls.Controls.Add(Me.Panel4, 1, 2)
        Me.tblCtls.Controls.Add(Me.pnlOptions, 1, 0)
        Me.tblCtls.Controls.Add(Me.CslLabel3, 0, 1)
        Me.tblCtls.Controls.Add(Me.CslLabel2, 0, 0)
        Me.tblCtls.Controls.Add(Me.CslLabel4, 0, 2)
        Me.tblCtls.Controls.Add(Me.Panel3, 1, 1)
        Me.tblCtls.Location = New System.Drawing.Point(67, 112)
        Me.tblCtls.Name = "tblCtls"
        Me.tblCtls.RowCount = 11
        Me.tblCtls.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblCtls.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblCtls.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblCtls.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblCtls.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblCtls.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblCtls.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblCtls.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblCtls.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblCtls.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tblCtls.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblCtls.Size = New System.Drawing.Size(584, 261)
        Me.tblCtls.TabIndex = 7
        '
        'lblAction
        '
        Me.lblAction.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Appearance1.TextVAlignAsString = "Middle"
        Me.lblAction.Appearance = Appearance1
        Me.lblAction.Location = New System.Drawing.Point(138, 104)
        Me.lblAction.Name = "lblAction"
        Me.lblAction.Size = New System.Drawing.Size(443, 24)
        Me.lblAction.TabIndex = 1
        Me.lblAction.UseMnemonic = False
        '
        'CslLabel1
        '
        Appearance2.TextVAlignAsString = "Middle"
        Me.CslLabel1.Appearance = Appearance2
        Me.CslLabel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CslLabel1.Location = New System.Drawing.Point(3, 104)
        Me.CslLabel1.Name = "CslLabel1"
        Me.CslLabel1.Size = New System.Drawing.Size(129, 24)
        Me.CslLabel1.TabIndex = 13
        Me.CslLabel1.Text = "{Action}:"
        Me.CslLabel1.UseMnemonic = False
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.cboTo)
        Me.Panel4.Controls.Add(Me.lblTo)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(138, 69)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(443, 29)
        Me.Panel4.TabIndex = 37
        '
        'cboTo
        '
        Me.cboTo.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append
        Me.cboTo.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Appearance3.BackColor = System.Drawing.SystemColors.Window
        Appearance3.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.cboTo.DisplayLayout.Appearance = Appearance3
        Me.cboTo.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
        Me.cboTo.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboTo.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance4.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance4.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance4.BorderColor = System.Drawing.SystemColors.Window
        Me.cboTo.DisplayLayout.GroupByBox.Appearance = Appearance4
        Appearance5.ForeColor = System.Drawing.SystemColors.GrayText
        Me.cboTo.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance5
        Me.cboTo.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance6.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance6.BackColor2 = System.Drawing.SystemColors.Control
        Appearance6.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance6.ForeColor = System.Drawing.SystemColors.GrayText
        Me.cboTo.DisplayLayout.GroupByBox.PromptAppearance = Appearance6
        Me.cboTo.DisplayLayout.MaxColScrollRegions = 1
        Me.cboTo.DisplayLayout.MaxRowScrollRegions = 1
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Appearance7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cboTo.DisplayLayout.Override.ActiveCellAppearance = Appearance7
        Appearance8.BackColor = System.Drawing.SystemColors.Highlight
        Appearance8.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.cboTo.DisplayLayout.Override.ActiveRowAppearance = Appearance8
        Me.cboTo.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.[True]
        Me.cboTo.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboTo.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance9.BackColor = System.Drawing.SystemColors.Window
        Me.cboTo.DisplayLayout.Override.CardAreaAppearance = Appearance9
        Appearance10.BorderColor = System.Drawing.Color.Silver
        Appearance10.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.cboTo.DisplayLayout.Override.CellAppearance = Appearance10
        Me.cboTo.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.cboTo.DisplayLayout.Override.CellPadding = 0
        Appearance11.BackColor = System.Drawing.SystemColors.Control
        Appearance11.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance11.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance11.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance11.BorderColor = System.Drawing.SystemColors.Window
        Me.cboTo.DisplayLayout.Override.GroupByRowAppearance = Appearance11
        Appearance12.TextHAlignAsString = "Left"
        Me.cboTo.DisplayLayout.Override.HeaderAppearance = Appearance12
        Me.cboTo.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.cboTo.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance13.BackColor = System.Drawing.SystemColors.Window
        Appearance13.BorderColor = System.Drawing.Color.Silver
        Me.cboTo.DisplayLayout.Override.RowAppearance = Appearance13
        Me.cboTo.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance14.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cboTo.DisplayLayout.Override.TemplateAddRowAppearance = Appearance14
        Me.cboTo.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cboTo.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cboTo.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cboTo.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.[Default]
        Me.cboTo.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cboTo.EditAreaDisplayStyle = CType(2, Infragistics.Win.UltraWinGrid.EditAreaDisplayStyle)
        Me.cboTo.Location = New System.Drawing.Point(3, 3)
        Me.cboTo.LookupId = Nothing
        Me.cboTo.LimitToList = False
        Me.cboTo.CausesValidation = False
        Me.cboTo.MaxDropDownItems = 15
        Me.cboTo.Name = "cboTo"
        Me.cboTo.Size = New System.Drawing.Size(117, 23)
        Me.cboTo.TabIndex = 34
        '
        'lblTo
        '
        Appearance15.TextVAlignAsString = "Middle"
        Me.lblTo.Appearance = Appearance15
        Me.lblTo.Location = New System.Drawing.Point(126, 3)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Size = New System.Drawing.Size(167, 20)
        Me.lblTo.TabIndex = 0
        Me.lblTo.Text = "New Client"
        Me.lblTo.UseMnemonic = False
        '
        'pnlOptions
        '
        Me.pnlOptions.Controls.Add(Me.rbnJobs)
        Me.pnlOptions.Controls.Add(Me.rbnClients)
        Me.pnlOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlOptions.Location = New System.Drawing.Point(138, 3)
        Me.pnlOptions.Name = "pnlOptions"
        Me.pnlOptions.Size = New System.Drawing.Size(443, 25)
        Me.pnlOptions.TabIndex = 0
        '
        'rbnJobs
        '
        Me.rbnJobs.AutoSize = True
        Me.rbnJobs.Location = New System.Drawing.Point(93, 3)
        Me.rbnJobs.Name = "rbnJobs"
        Me.rbnJobs.Size = New System.Drawing.Size(64, 17)
        Me.rbnJobs.TabIndex = 1
        Me.rbnJobs.Text = "{Job_P}"
        Me.rbnJobs.UseVisualStyleBackColor = True
        '
        'rbnClients
        '
        Me.rbnClients.AutoSize = True
        Me.rbnClients.Checked = True
        Me.rbnClients.Location = New System.Drawing.Point(3, 3)
        Me.rbnClients.Name = "rbnClients"
        Me.rbnClients.Size = New System.Drawing.Size(74, 17)
        Me.rbnClients.TabIndex = 0
        Me.rbnClients.TabStop = True
        Me.rbnClients.Text = "{Client_P}"
        Me.rbnClients.UseVisualStyleBackColor = True
        '
        'CslLabel3
        '
        Appearance16.TextVAlignAsString = "Middle"
        Me.CslLabel3.Appearance = Appearance16
        Me.CslLabel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CslLabel3.Location = New System.Drawing.Point(3, 34)
        Me.CslLabel3.Name = "CslLabel3"
        Me.CslLabel3.Size = New System.Drawing.Size(129, 29)
        Me.CslLabel3.TabIndex = 11
        Me.CslLabel3.Text = "{From}:"
        Me.CslLabel3.UseMnemonic = False
        '
        'CslLabel2
        '
        Appearance17.TextVAlignAsString = "Middle"
        Me.CslLabel2.Appearance = Appearance17
        Me.CslLabel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CslLabel2.Location = New System.Drawing.Point(3, 3)
        Me.CslLabel2.Name = "CslLabel2"
        Me.CslLabel2.Size = New System.Drawing.Size(129, 25)
        Me.CslLabel2.TabIndex = 7
        Me.CslLabel2.Text = "{Opt_P}:"
        Me.CslLabel2.UseMnemonic = False
        '
        'CslLabel4
        '
        Appearance18.TextVAlignAsString = "Middle"
        Me.CslLabel4.Appearance = Appearance18
        Me.CslLabel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CslLabel4.Location = New System.Drawing.Point(3, 69)
        Me.CslLabel4.Name = "CslLabel4"
        Me.CslLabel4.Size = New System.Drawing.Size(129, 29)
        Me.CslLabel4.TabIndex = 12
        Me.CslLabel4.Text = "{To}:"
        Me.CslLabel4.UseMnemonic = False
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.cboFrom)
        Me.Panel3.Controls.Add(Me.lblFrom)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(138, 34)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(443, 29)
        Me.Panel3.TabIndex = 36
        '
        'cboFrom
        '
        Me.cboFrom.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append
        Me.cboFrom.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Appearance19.BackColor = System.Drawing.SystemColors.Window
        Appearance19.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.cboFrom.DisplayLayout.Appearance = Appearance19
        Me.cboFrom.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
        Me.cboFrom.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboFrom.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance20.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance20.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance20.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance20.BorderColor = System.Drawing.SystemColors.Window
        Me.cboFrom.DisplayLayout.GroupByBox.Appearance = Appearance20
        Appearance21.ForeColor = System.Drawing.SystemColors.GrayText
        Me.cboFrom.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance21
        Me.cboFrom.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance22.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance22.BackColor2 = System.Drawing.SystemColors.Control
        Appearance22.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance22.ForeColor = System.Drawing.SystemColors.GrayText
        Me.cboFrom.DisplayLayout.GroupByBox.PromptAppearance = Appearance22
        Me.cboFrom.DisplayLayout.MaxColScrollRegions = 1
        Me.cboFrom.DisplayLayout.MaxRowScrollRegions = 1
        Appearance23.BackColor = System.Drawing.SystemColors.Window
        Appearance23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cboFrom.DisplayLayout.Override.ActiveCellAppearance = Appearance23
        Appearance24.BackColor = System.Drawing.SystemColors.Highlight
        Appearance24.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.cboFrom.DisplayLayout.Override.ActiveRowAppearance = Appearance24
        Me.cboFrom.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.[True]
        Me.cboFrom.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboFrom.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance25.BackColor = System.Drawing.SystemColors.Window
        Me.cboFrom.DisplayLayout.Override.CardAreaAppearance = Appearance25
        Appearance26.BorderColor = System.Drawing.Color.Silver
        Appearance26.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.cboFrom.DisplayLayout.Override.CellAppearance = Appearance26
        Me.cboFrom.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.cboFrom.DisplayLayout.Override.CellPadding = 0
        Appearance27.BackColor = System.Drawing.SystemColors.Control
        Appearance27.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance27.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance27.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance27.BorderColor = System.Drawing.SystemColors.Window
        Me.cboFrom.DisplayLayout.Override.GroupByRowAppearance = Appearance27
        Appearance28.TextHAlignAsString = "Left"
        Me.cboFrom.DisplayLayout.Override.HeaderAppearance = Appearance28
        Me.cboFrom.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.cboFrom.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance29.BackColor = System.Drawing.SystemColors.Window
        Appearance29.BorderColor = System.Drawing.Color.Silver
        Me.cboFrom.DisplayLayout.Override.RowAppearance = Appearance29
        Me.cboFrom.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance30.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cboFrom.DisplayLayout.Override.TemplateAddRowAppearance = Appearance30
        Me.cboFrom.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cboFrom.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cboFrom.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cboFrom.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.[Default]
        Me.cboFrom.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cboFrom.EditAreaDisplayStyle = CType(2, Infragistics.Win.UltraWinGrid.EditAreaDisplayStyle)
        Me.cboFrom.Location = New System.Drawing.Point(3, 3)
        Me.cboFrom.LookupId = Nothing
        Me.cboFrom.MaxDropDownItems = 15
        Me.cboFrom.Name = "cboFrom"
        Me.cboFrom.Size = New System.Drawing.Size(117, 23)
        Me.cboFrom.TabIndex = 34
        '
        'lblFrom
        '
        Appearance31.TextVAlignAsString = "Middle"
        Me.lblFrom.Appearance = Appearance31
        Me.lblFrom.Location = New System.Drawing.Point(126, 3)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Size = New System.Drawing.Size(197, 20)
        Me.lblFrom.TabIndex = 0
        Me.lblFrom.Text = "Existing Client"
        Me.lblFrom.UseMnemonic = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Image = Global.TallyProWin.My.Resources.Images.Merge_Data_jpg
        Me.PictureBox1.Location = New System.Drawing.Point(3, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.tblOuter.SetRowSpan(Me.PictureBox1, 2)
        Me.PictureBox1.Size = New System.Drawing.Size(48, 103)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 5
        Me.PictureBox1.TabStop = False
        '
        'CslLabel6
        '
        Appearance32.BackColor = System.Drawing.Color.CornflowerBlue
        Appearance32.BackColor2 = System.Drawing.Color.White
        Appearance32.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Me.CslLabel6.Appearance = Appearance32
        Me.CslLabel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CslLabel6.Location = New System.Drawing.Point(67, 379)
        Me.CslLabel6.Name = "CslLabel6"
        Me.CslLabel6.Size = New System.Drawing.Size(584, 1)
        Me.CslLabel6.TabIndex = 8
        Me.CslLabel6.UseMnemonic = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnProceed)
        Me.Panel1.Location = New System.Drawing.Point(67, 386)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(82, 25)
        Me.Panel1.TabIndex = 0
        '
        'btnProceed
        '
        Appearance33.BackColor = System.Drawing.Color.White
        Appearance33.BackColor2 = System.Drawing.Color.DarkGray
        Appearance33.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance33.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnProceed.Appearance = Appearance33
        Me.btnProceed.Enabled = False
        Me.btnProceed.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance34.BackColor = System.Drawing.Color.Silver
        Appearance34.BackColor2 = System.Drawing.Color.White
        Appearance34.BackGradientStyle = Infragistics.Win.GradientStyle.ForwardDiagonal
        Me.btnProceed.HotTrackAppearance = Appearance34
        Me.btnProceed.Location = New System.Drawing.Point(3, 0)
        Me.btnProceed.Name = "btnProceed"
        Me.btnProceed.Size = New System.Drawing.Size(75, 23)
        Me.btnProceed.TabIndex = 1
        Me.btnProceed.Text = "{Proceed}"
        Me.btnProceed.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnProceed.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnProceed.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'MergeData
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(932, 591)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "MergeData"
        Me.Text = "MergeData"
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
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        CType(Me.cboTo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlOptions.ResumeLayout(False)
        Me.pnlOptions.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.cboFrom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblIntro As briteZo.cslUserControls.cslLabel
    Friend WithEvents tblOuter As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents tblCtls As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CslLabel3 As briteZo.cslUserControls.cslLabel
    Friend WithEvents CslLabel2 As briteZo.cslUserControls.cslLabel
    Friend WithEvents CslLabel4 As briteZo.cslUserControls.cslLabel
    Friend WithEvents CslLabel6 As briteZo.cslUserControls.cslLabel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnProceed As briteZo.cslButton
    Friend WithEvents pnlOptions As System.Windows.Forms.Panel
    Friend WithEvents rbnClients As System.Windows.Forms.RadioButton
    Friend WithEvents rbnJobs As System.Windows.Forms.RadioButton
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents lblTo As briteZo.cslUserControls.cslLabel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents lblFrom As briteZo.cslUserControls.cslLabel
    Friend WithEvents lblAction As briteZo.cslUserControls.cslLabel
    Friend WithEvents CslLabel1 As briteZo.cslUserControls.cslLabel
    Private WithEvents cboFrom As briteZo.cslUserControls.cslComboBox
    Private WithEvents cboTo As briteZo.cslUserControls.cslComboBox
End Class
End Namespace
