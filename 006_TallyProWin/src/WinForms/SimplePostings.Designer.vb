Namespace WinForms
Partial Class SimplePostings
    Inherits briteZo.briteZoForms.talvilixPopup

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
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
        Dim Appearance35 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance36 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance37 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance38 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance39 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance40 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance41 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance42 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance43 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance44 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance45 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance46 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance47 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance48 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance49 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance50 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance51 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance52 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance53 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance54 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance55 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance56 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance57 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance58 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance59 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance60 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance61 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance62 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance63 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance64 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance65 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance66 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance67 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance68 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance69 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance70 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance71 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance72 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance73 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance74 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance75 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance76 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance77 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance78 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance79 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance80 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance81 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance82 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance83 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance84 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance85 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance86 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance101 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance87 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance88 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance89 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance90 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance91 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance92 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance93 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance94 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance95 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance96 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance97 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance98 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance99 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance100 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.grdPostings = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.gcbLedgers = New briteZo.talvilixUserControls.talvilixGridComboBox()
        Me.gcbSales = New briteZo.talvilixUserControls.talvilixGridComboBox()
        Me.gcbNominal = New briteZo.talvilixUserControls.talvilixGridComboBox()
        Me.gcbPurchase = New briteZo.talvilixUserControls.talvilixGridComboBox()
        Me.gcbBank = New briteZo.talvilixUserControls.talvilixGridComboBox()
        Me.btnDeleteRow = New briteZo.talvilixButton()
        Me.btnUpdateRow = New briteZo.talvilixButton()
        Me.btnPost = New briteZo.talvilixButton()
        Me.lblPrompt = New Infragistics.Win.Misc.UltraLabel()
        Me.gcbCost = New briteZo.talvilixUserControls.talvilixGridComboBox()
        Me.btnOptions = New briteZo.talvilixButton()
        Me.fleSaveExport = New System.Windows.Forms.SaveFileDialog()
        Me.ugpDoc = New Infragistics.Win.UltraWinGrid.UltraGridPrintDocument(Me.components)
        Me.expExcelExport = New Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter(Me.components)
        Me.ugpDialog = New Infragistics.Win.Printing.UltraPrintPreviewDialog(Me.components)
        CType(Me.grdPostings, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcbLedgers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcbSales, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcbNominal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcbPurchase, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcbBank, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcbCost, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(886, 569)
        Me.btnClose.Text = "Close"
        '
        'grdPostings
        '
        Appearance9.BackColor = System.Drawing.SystemColors.Window
        Appearance9.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.grdPostings.DisplayLayout.Appearance = Appearance9
        Me.grdPostings.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.grdPostings.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance10.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance10.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance10.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance10.BorderColor = System.Drawing.SystemColors.Window
        Me.grdPostings.DisplayLayout.GroupByBox.Appearance = Appearance10
        Appearance11.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdPostings.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance11
        Me.grdPostings.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance12.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance12.BackColor2 = System.Drawing.SystemColors.Control
        Appearance12.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance12.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdPostings.DisplayLayout.GroupByBox.PromptAppearance = Appearance12
        Me.grdPostings.DisplayLayout.MaxColScrollRegions = 1
        Me.grdPostings.DisplayLayout.MaxRowScrollRegions = 1
        Appearance13.BackColor = System.Drawing.SystemColors.Window
        Appearance13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grdPostings.DisplayLayout.Override.ActiveCellAppearance = Appearance13
        Appearance14.BackColor = System.Drawing.SystemColors.HighlightText
        Appearance14.ForeColor = System.Drawing.SystemColors.MenuText
        Me.grdPostings.DisplayLayout.Override.ActiveRowAppearance = Appearance14
        Me.grdPostings.DisplayLayout.Override.AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.NotAllowed
        Me.grdPostings.DisplayLayout.Override.AllowColSwapping = Infragistics.Win.UltraWinGrid.AllowColSwapping.NotAllowed
        Me.grdPostings.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.grdPostings.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance15.BackColor = System.Drawing.SystemColors.Window
        Me.grdPostings.DisplayLayout.Override.CardAreaAppearance = Appearance15
        Appearance16.BorderColor = System.Drawing.Color.Silver
        Appearance16.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.grdPostings.DisplayLayout.Override.CellAppearance = Appearance16
        Me.grdPostings.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.grdPostings.DisplayLayout.Override.CellPadding = 0
        Appearance17.BackColor = System.Drawing.SystemColors.Control
        Appearance17.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance17.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance17.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance17.BorderColor = System.Drawing.SystemColors.Window
        Me.grdPostings.DisplayLayout.Override.GroupByRowAppearance = Appearance17
        Appearance18.TextHAlignAsString = "Left"
        Me.grdPostings.DisplayLayout.Override.HeaderAppearance = Appearance18
        Me.grdPostings.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance19.BackColor = System.Drawing.SystemColors.Window
        Appearance19.BorderColor = System.Drawing.Color.Silver
        Me.grdPostings.DisplayLayout.Override.RowAppearance = Appearance19
        Me.grdPostings.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
        Appearance20.BackColor = System.Drawing.SystemColors.ControlLight
        Me.grdPostings.DisplayLayout.Override.TemplateAddRowAppearance = Appearance20
        Me.grdPostings.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.grdPostings.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.grdPostings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdPostings.Location = New System.Drawing.Point(0, 31)
        Me.grdPostings.Name = "grdPostings"
        Me.grdPostings.Size = New System.Drawing.Size(967, 530)
        Me.grdPostings.TabIndex = 10
        Me.grdPostings.Text = "UltraGrid1"
        '
        'gcbLedgers
        '
        Me.gcbLedgers.AllowNull = False
        Appearance21.BackColor = System.Drawing.SystemColors.Window
        Appearance21.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.gcbLedgers.DisplayLayout.Appearance = Appearance21
        Me.gcbLedgers.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
        Me.gcbLedgers.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.gcbLedgers.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance22.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance22.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance22.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance22.BorderColor = System.Drawing.SystemColors.Window
        Me.gcbLedgers.DisplayLayout.GroupByBox.Appearance = Appearance22
        Appearance23.ForeColor = System.Drawing.SystemColors.GrayText
        Me.gcbLedgers.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance23
        Me.gcbLedgers.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance24.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance24.BackColor2 = System.Drawing.SystemColors.Control
        Appearance24.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance24.ForeColor = System.Drawing.SystemColors.GrayText
        Me.gcbLedgers.DisplayLayout.GroupByBox.PromptAppearance = Appearance24
        Me.gcbLedgers.DisplayLayout.MaxColScrollRegions = 1
        Me.gcbLedgers.DisplayLayout.MaxRowScrollRegions = 1
        Appearance25.BackColor = System.Drawing.SystemColors.Window
        Appearance25.ForeColor = System.Drawing.SystemColors.ControlText
        Me.gcbLedgers.DisplayLayout.Override.ActiveCellAppearance = Appearance25
        Appearance26.BackColor = System.Drawing.SystemColors.Highlight
        Appearance26.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.gcbLedgers.DisplayLayout.Override.ActiveRowAppearance = Appearance26
        Me.gcbLedgers.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.gcbLedgers.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance27.BackColor = System.Drawing.SystemColors.Window
        Me.gcbLedgers.DisplayLayout.Override.CardAreaAppearance = Appearance27
        Appearance28.BorderColor = System.Drawing.Color.Silver
        Appearance28.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.gcbLedgers.DisplayLayout.Override.CellAppearance = Appearance28
        Me.gcbLedgers.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.gcbLedgers.DisplayLayout.Override.CellPadding = 0
        Appearance29.BackColor = System.Drawing.SystemColors.Control
        Appearance29.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance29.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance29.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance29.BorderColor = System.Drawing.SystemColors.Window
        Me.gcbLedgers.DisplayLayout.Override.GroupByRowAppearance = Appearance29
        Appearance30.TextHAlignAsString = "Left"
        Me.gcbLedgers.DisplayLayout.Override.HeaderAppearance = Appearance30
        Me.gcbLedgers.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.gcbLedgers.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance31.BackColor = System.Drawing.SystemColors.Window
        Appearance31.BorderColor = System.Drawing.Color.Silver
        Me.gcbLedgers.DisplayLayout.Override.RowAppearance = Appearance31
        Me.gcbLedgers.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
        Appearance32.BackColor = System.Drawing.SystemColors.ControlLight
        Me.gcbLedgers.DisplayLayout.Override.TemplateAddRowAppearance = Appearance32
        Me.gcbLedgers.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.gcbLedgers.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.gcbLedgers.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.gcbLedgers.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.gcbLedgers.Location = New System.Drawing.Point(343, 243)
        Me.gcbLedgers.LookupId = Nothing
        Me.gcbLedgers.Name = "gcbLedgers"
        Me.gcbLedgers.Size = New System.Drawing.Size(103, 34)
        Me.gcbLedgers.TabIndex = 11
        Me.gcbLedgers.Text = "TalvilixGridComboBox1"
        Me.gcbLedgers.Visible = False
        '
        'gcbSales
        '
        Me.gcbSales.AllowNull = False
        Appearance33.BackColor = System.Drawing.SystemColors.Window
        Appearance33.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.gcbSales.DisplayLayout.Appearance = Appearance33
        Me.gcbSales.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
        Me.gcbSales.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.gcbSales.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance34.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance34.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance34.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance34.BorderColor = System.Drawing.SystemColors.Window
        Me.gcbSales.DisplayLayout.GroupByBox.Appearance = Appearance34
        Appearance35.ForeColor = System.Drawing.SystemColors.GrayText
        Me.gcbSales.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance35
        Me.gcbSales.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance36.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance36.BackColor2 = System.Drawing.SystemColors.Control
        Appearance36.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance36.ForeColor = System.Drawing.SystemColors.GrayText
        Me.gcbSales.DisplayLayout.GroupByBox.PromptAppearance = Appearance36
        Me.gcbSales.DisplayLayout.MaxColScrollRegions = 1
        Me.gcbSales.DisplayLayout.MaxRowScrollRegions = 1
        Appearance37.BackColor = System.Drawing.SystemColors.Window
        Appearance37.ForeColor = System.Drawing.SystemColors.ControlText
        Me.gcbSales.DisplayLayout.Override.ActiveCellAppearance = Appearance37
        Appearance38.BackColor = System.Drawing.SystemColors.Highlight
        Appearance38.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.gcbSales.DisplayLayout.Override.ActiveRowAppearance = Appearance38
        Me.gcbSales.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.gcbSales.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance39.BackColor = System.Drawing.SystemColors.Window
        Me.gcbSales.DisplayLayout.Override.CardAreaAppearance = Appearance39
        Appearance40.BorderColor = System.Drawing.Color.Silver
        Appearance40.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.gcbSales.DisplayLayout.Override.CellAppearance = Appearance40
        Me.gcbSales.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.gcbSales.DisplayLayout.Override.CellPadding = 0
        Appearance41.BackColor = System.Drawing.SystemColors.Control
        Appearance41.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance41.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance41.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance41.BorderColor = System.Drawing.SystemColors.Window
        Me.gcbSales.DisplayLayout.Override.GroupByRowAppearance = Appearance41
        Appearance42.TextHAlignAsString = "Left"
        Me.gcbSales.DisplayLayout.Override.HeaderAppearance = Appearance42
        Me.gcbSales.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.gcbSales.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance43.BackColor = System.Drawing.SystemColors.Window
        Appearance43.BorderColor = System.Drawing.Color.Silver
        Me.gcbSales.DisplayLayout.Override.RowAppearance = Appearance43
        Me.gcbSales.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
        Appearance44.BackColor = System.Drawing.SystemColors.ControlLight
        Me.gcbSales.DisplayLayout.Override.TemplateAddRowAppearance = Appearance44
        Me.gcbSales.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.gcbSales.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.gcbSales.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.gcbSales.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.gcbSales.Location = New System.Drawing.Point(343, 323)
        Me.gcbSales.LookupId = Nothing
        Me.gcbSales.Name = "gcbSales"
        Me.gcbSales.Size = New System.Drawing.Size(103, 34)
        Me.gcbSales.TabIndex = 12
        Me.gcbSales.Text = "TalvilixGridComboBox1"
        Me.gcbSales.Visible = False
        '
        'gcbNominal
        '
        Me.gcbNominal.AllowNull = False
        Appearance45.BackColor = System.Drawing.SystemColors.Window
        Appearance45.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.gcbNominal.DisplayLayout.Appearance = Appearance45
        Me.gcbNominal.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
        Me.gcbNominal.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.gcbNominal.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance46.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance46.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance46.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance46.BorderColor = System.Drawing.SystemColors.Window
        Me.gcbNominal.DisplayLayout.GroupByBox.Appearance = Appearance46
        Appearance47.ForeColor = System.Drawing.SystemColors.GrayText
        Me.gcbNominal.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance47
        Me.gcbNominal.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance48.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance48.BackColor2 = System.Drawing.SystemColors.Control
        Appearance48.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance48.ForeColor = System.Drawing.SystemColors.GrayText
        Me.gcbNominal.DisplayLayout.GroupByBox.PromptAppearance = Appearance48
        Me.gcbNominal.DisplayLayout.MaxColScrollRegions = 1
        Me.gcbNominal.DisplayLayout.MaxRowScrollRegions = 1
        Appearance49.BackColor = System.Drawing.SystemColors.Window
        Appearance49.ForeColor = System.Drawing.SystemColors.ControlText
        Me.gcbNominal.DisplayLayout.Override.ActiveCellAppearance = Appearance49
        Appearance50.BackColor = System.Drawing.SystemColors.Highlight
        Appearance50.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.gcbNominal.DisplayLayout.Override.ActiveRowAppearance = Appearance50
        Me.gcbNominal.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.gcbNominal.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance51.BackColor = System.Drawing.SystemColors.Window
        Me.gcbNominal.DisplayLayout.Override.CardAreaAppearance = Appearance51
        Appearance52.BorderColor = System.Drawing.Color.Silver
        Appearance52.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.gcbNominal.DisplayLayout.Override.CellAppearance = Appearance52
        Me.gcbNominal.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.gcbNominal.DisplayLayout.Override.CellPadding = 0
        Appearance53.BackColor = System.Drawing.SystemColors.Control
        Appearance53.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance53.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance53.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance53.BorderColor = System.Drawing.SystemColors.Window
        Me.gcbNominal.DisplayLayout.Override.GroupByRowAppearance = Appearance53
        Appearance54.TextHAlignAsString = "Left"
        Me.gcbNominal.DisplayLayout.Override.HeaderAppearance = Appearance54
        Me.gcbNominal.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.gcbNominal.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance55.BackColor = System.Drawing.SystemColors.Window
        Appearance55.BorderColor = System.Drawing.Color.Silver
        Me.gcbNominal.DisplayLayout.Override.RowAppearance = Appearance55
        Me.gcbNominal.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
        Appearance56.BackColor = System.Drawing.SystemColors.ControlLight
        Me.gcbNominal.DisplayLayout.Override.TemplateAddRowAppearance = Appearance56
        Me.gcbNominal.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.gcbNominal.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.gcbNominal.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.gcbNominal.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.gcbNominal.Location = New System.Drawing.Point(343, 282)
        Me.gcbNominal.LookupId = Nothing
        Me.gcbNominal.Name = "gcbNominal"
        Me.gcbNominal.Size = New System.Drawing.Size(103, 34)
        Me.gcbNominal.TabIndex = 13
        Me.gcbNominal.Text = "TalvilixGridComboBox1"
        Me.gcbNominal.Visible = False
        '
        'gcbPurchase
        '
        Me.gcbPurchase.AllowNull = False
        Appearance57.BackColor = System.Drawing.SystemColors.Window
        Appearance57.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.gcbPurchase.DisplayLayout.Appearance = Appearance57
        Me.gcbPurchase.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
        Me.gcbPurchase.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.gcbPurchase.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance58.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance58.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance58.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance58.BorderColor = System.Drawing.SystemColors.Window
        Me.gcbPurchase.DisplayLayout.GroupByBox.Appearance = Appearance58
        Appearance59.ForeColor = System.Drawing.SystemColors.GrayText
        Me.gcbPurchase.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance59
        Me.gcbPurchase.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance60.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance60.BackColor2 = System.Drawing.SystemColors.Control
        Appearance60.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance60.ForeColor = System.Drawing.SystemColors.GrayText
        Me.gcbPurchase.DisplayLayout.GroupByBox.PromptAppearance = Appearance60
        Me.gcbPurchase.DisplayLayout.MaxColScrollRegions = 1
        Me.gcbPurchase.DisplayLayout.MaxRowScrollRegions = 1
        Appearance61.BackColor = System.Drawing.SystemColors.Window
        Appearance61.ForeColor = System.Drawing.SystemColors.ControlText
        Me.gcbPurchase.DisplayLayout.Override.ActiveCellAppearance = Appearance61
        Appearance62.BackColor = System.Drawing.SystemColors.Highlight
        Appearance62.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.gcbPurchase.DisplayLayout.Override.ActiveRowAppearance = Appearance62
        Me.gcbPurchase.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.gcbPurchase.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance63.BackColor = System.Drawing.SystemColors.Window
        Me.gcbPurchase.DisplayLayout.Override.CardAreaAppearance = Appearance63
        Appearance64.BorderColor = System.Drawing.Color.Silver
        Appearance64.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.gcbPurchase.DisplayLayout.Override.CellAppearance = Appearance64
        Me.gcbPurchase.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.gcbPurchase.DisplayLayout.Override.CellPadding = 0
        Appearance65.BackColor = System.Drawing.SystemColors.Control
        Appearance65.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance65.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance65.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance65.BorderColor = System.Drawing.SystemColors.Window
        Me.gcbPurchase.DisplayLayout.Override.GroupByRowAppearance = Appearance65
        Appearance66.TextHAlignAsString = "Left"
        Me.gcbPurchase.DisplayLayout.Override.HeaderAppearance = Appearance66
        Me.gcbPurchase.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.gcbPurchase.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance67.BackColor = System.Drawing.SystemColors.Window
        Appearance67.BorderColor = System.Drawing.Color.Silver
        Me.gcbPurchase.DisplayLayout.Override.RowAppearance = Appearance67
        Me.gcbPurchase.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
        Appearance68.BackColor = System.Drawing.SystemColors.ControlLight
        Me.gcbPurchase.DisplayLayout.Override.TemplateAddRowAppearance = Appearance68
        Me.gcbPurchase.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.gcbPurchase.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.gcbPurchase.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.gcbPurchase.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.gcbPurchase.Location = New System.Drawing.Point(343, 362)
        Me.gcbPurchase.LookupId = Nothing
        Me.gcbPurchase.Name = "gcbPurchase"
        Me.gcbPurchase.Size = New System.Drawing.Size(103, 34)
        Me.gcbPurchase.TabIndex = 14
        Me.gcbPurchase.Text = "TalvilixGridComboBox1"
        Me.gcbPurchase.Visible = False
        '
        'gcbBank
        '
        Me.gcbBank.AllowNull = False
        Appearance69.BackColor = System.Drawing.SystemColors.Window
        Appearance69.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.gcbBank.DisplayLayout.Appearance = Appearance69
        Me.gcbBank.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
        Me.gcbBank.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.gcbBank.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance70.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance70.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance70.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance70.BorderColor = System.Drawing.SystemColors.Window
        Me.gcbBank.DisplayLayout.GroupByBox.Appearance = Appearance70
        Appearance71.ForeColor = System.Drawing.SystemColors.GrayText
        Me.gcbBank.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance71
        Me.gcbBank.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance72.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance72.BackColor2 = System.Drawing.SystemColors.Control
        Appearance72.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance72.ForeColor = System.Drawing.SystemColors.GrayText
        Me.gcbBank.DisplayLayout.GroupByBox.PromptAppearance = Appearance72
        Me.gcbBank.DisplayLayout.MaxColScrollRegions = 1
        Me.gcbBank.DisplayLayout.MaxRowScrollRegions = 1
        Appearance73.BackColor = System.Drawing.SystemColors.Window
        Appearance73.ForeColor = System.Drawing.SystemColors.ControlText
        Me.gcbBank.DisplayLayout.Override.ActiveCellAppearance = Appearance73
        Appearance74.BackColor = System.Drawing.SystemColors.Highlight
        Appearance74.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.gcbBank.DisplayLayout.Override.ActiveRowAppearance = Appearance74
        Me.gcbBank.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.gcbBank.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance75.BackColor = System.Drawing.SystemColors.Window
        Me.gcbBank.DisplayLayout.Override.CardAreaAppearance = Appearance75
        Appearance76.BorderColor = System.Drawing.Color.Silver
        Appearance76.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.gcbBank.DisplayLayout.Override.CellAppearance = Appearance76
        Me.gcbBank.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.gcbBank.DisplayLayout.Override.CellPadding = 0
        Appearance77.BackColor = System.Drawing.SystemColors.Control
        Appearance77.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance77.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance77.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance77.BorderColor = System.Drawing.SystemColors.Window
        Me.gcbBank.DisplayLayout.Override.GroupByRowAppearance = Appearance77
        Appearance78.TextHAlignAsString = "Left"
        Me.gcbBank.DisplayLayout.Override.HeaderAppearance = Appearance78
        Me.gcbBank.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.gcbBank.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance79.BackColor = System.Drawing.SystemColors.Window
        Appearance79.BorderColor = System.Drawing.Color.Silver
        Me.gcbBank.DisplayLayout.Override.RowAppearance = Appearance79
        Me.gcbBank.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
        Appearance80.BackColor = System.Drawing.SystemColors.ControlLight
        Me.gcbBank.DisplayLayout.Override.TemplateAddRowAppearance = Appearance80
        Me.gcbBank.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.gcbBank.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.gcbBank.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.gcbBank.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.gcbBank.Location = New System.Drawing.Point(343, 402)
        Me.gcbBank.LookupId = Nothing
        Me.gcbBank.Name = "gcbBank"
        Me.gcbBank.Size = New System.Drawing.Size(103, 34)
        Me.gcbBank.TabIndex = 15
        Me.gcbBank.Text = "TalvilixGridComboBox1"
        Me.gcbBank.Visible = False
        '
        'btnDeleteRow
        '
        Me.btnDeleteRow.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Appearance81.BackColor = System.Drawing.Color.White
        Appearance81.BackColor2 = System.Drawing.Color.DarkGray
        Appearance81.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance81.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnDeleteRow.Appearance = Appearance81
        Me.btnDeleteRow.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance82.BackColor = System.Drawing.Color.Silver
        Appearance82.BackColor2 = System.Drawing.Color.White
        Appearance82.BackGradientStyle = Infragistics.Win.GradientStyle.HorizontalBump
        Me.btnDeleteRow.HotTrackAppearance = Appearance82
        Me.btnDeleteRow.Location = New System.Drawing.Point(12, 569)
        Me.btnDeleteRow.Name = "btnDeleteRow"
        Me.btnDeleteRow.Size = New System.Drawing.Size(95, 23)
        Me.btnDeleteRow.TabIndex = 28
        Me.btnDeleteRow.Text = "Delete Row(s)"
        Me.btnDeleteRow.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnDeleteRow.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnDeleteRow.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'btnUpdateRow
        '
        Me.btnUpdateRow.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Appearance83.BackColor = System.Drawing.Color.White
        Appearance83.BackColor2 = System.Drawing.Color.DarkGray
        Appearance83.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance83.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnUpdateRow.Appearance = Appearance83
        Me.btnUpdateRow.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance84.BackColor = System.Drawing.Color.Silver
        Appearance84.BackColor2 = System.Drawing.Color.White
        Appearance84.BackGradientStyle = Infragistics.Win.GradientStyle.HorizontalBump
        Me.btnUpdateRow.HotTrackAppearance = Appearance84
        Me.btnUpdateRow.Location = New System.Drawing.Point(113, 569)
        Me.btnUpdateRow.Name = "btnUpdateRow"
        Me.btnUpdateRow.Size = New System.Drawing.Size(95, 23)
        Me.btnUpdateRow.TabIndex = 29
        Me.btnUpdateRow.Text = "Update Row(s)"
        Me.btnUpdateRow.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnUpdateRow.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnUpdateRow.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'btnPost
        '
        Me.btnPost.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance85.BackColor = System.Drawing.Color.White
        Appearance85.BackColor2 = System.Drawing.Color.DarkGray
        Appearance85.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance85.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnPost.Appearance = Appearance85
        Me.btnPost.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance86.BackColor = System.Drawing.Color.Silver
        Appearance86.BackColor2 = System.Drawing.Color.White
        Appearance86.BackGradientStyle = Infragistics.Win.GradientStyle.HorizontalBump
        Me.btnPost.HotTrackAppearance = Appearance86
        Me.btnPost.Location = New System.Drawing.Point(794, 569)
        Me.btnPost.Name = "btnPost"
        Me.btnPost.Size = New System.Drawing.Size(86, 23)
        Me.btnPost.TabIndex = 30
        Me.btnPost.Text = "Post Batch"
        Me.btnPost.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnPost.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnPost.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'lblPrompt
        '
        Me.lblPrompt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Appearance101.TextVAlignAsString = "Middle"
        Me.lblPrompt.Appearance = Appearance101
        Me.lblPrompt.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.InsetSoft
        Me.lblPrompt.Location = New System.Drawing.Point(214, 570)
        Me.lblPrompt.Name = "lblPrompt"
        Me.lblPrompt.Size = New System.Drawing.Size(493, 22)
        Me.lblPrompt.TabIndex = 31
        '
        'gcbCost
        '
        Me.gcbCost.AllowNull = False
        Appearance87.BackColor = System.Drawing.SystemColors.Window
        Appearance87.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.gcbCost.DisplayLayout.Appearance = Appearance87
        Me.gcbCost.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
        Me.gcbCost.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.gcbCost.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance88.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance88.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance88.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance88.BorderColor = System.Drawing.SystemColors.Window
        Me.gcbCost.DisplayLayout.GroupByBox.Appearance = Appearance88
        Appearance89.ForeColor = System.Drawing.SystemColors.GrayText
        Me.gcbCost.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance89
        Me.gcbCost.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance90.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance90.BackColor2 = System.Drawing.SystemColors.Control
        Appearance90.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance90.ForeColor = System.Drawing.SystemColors.GrayText
        Me.gcbCost.DisplayLayout.GroupByBox.PromptAppearance = Appearance90
        Me.gcbCost.DisplayLayout.MaxColScrollRegions = 1
        Me.gcbCost.DisplayLayout.MaxRowScrollRegions = 1
        Appearance91.BackColor = System.Drawing.SystemColors.Window
        Appearance91.ForeColor = System.Drawing.SystemColors.ControlText
        Me.gcbCost.DisplayLayout.Override.ActiveCellAppearance = Appearance91
        Appearance92.BackColor = System.Drawing.SystemColors.Highlight
        Appearance92.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.gcbCost.DisplayLayout.Override.ActiveRowAppearance = Appearance92
        Me.gcbCost.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.gcbCost.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance93.BackColor = System.Drawing.SystemColors.Window
        Me.gcbCost.DisplayLayout.Override.CardAreaAppearance = Appearance93
        Appearance94.BorderColor = System.Drawing.Color.Silver
        Appearance94.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.gcbCost.DisplayLayout.Override.CellAppearance = Appearance94
        Me.gcbCost.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.gcbCost.DisplayLayout.Override.CellPadding = 0
        Appearance95.BackColor = System.Drawing.SystemColors.Control
        Appearance95.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance95.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance95.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance95.BorderColor = System.Drawing.SystemColors.Window
        Me.gcbCost.DisplayLayout.Override.GroupByRowAppearance = Appearance95
        Appearance96.TextHAlignAsString = "Left"
        Me.gcbCost.DisplayLayout.Override.HeaderAppearance = Appearance96
        Me.gcbCost.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.gcbCost.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance97.BackColor = System.Drawing.SystemColors.Window
        Appearance97.BorderColor = System.Drawing.Color.Silver
        Me.gcbCost.DisplayLayout.Override.RowAppearance = Appearance97
        Me.gcbCost.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance98.BackColor = System.Drawing.SystemColors.ControlLight
        Me.gcbCost.DisplayLayout.Override.TemplateAddRowAppearance = Appearance98
        Me.gcbCost.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.gcbCost.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.gcbCost.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.gcbCost.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.gcbCost.Location = New System.Drawing.Point(343, 442)
        Me.gcbCost.LookupId = Nothing
        Me.gcbCost.Name = "gcbCost"
        Me.gcbCost.Size = New System.Drawing.Size(103, 34)
        Me.gcbCost.TabIndex = 32
        Me.gcbCost.Text = "TalvilixGridComboBox1"
        Me.gcbCost.Visible = False
        '
        'btnOptions
        '
        Me.btnOptions.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance99.BackColor = System.Drawing.Color.White
        Appearance99.BackColor2 = System.Drawing.Color.DarkGray
        Appearance99.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance99.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnOptions.Appearance = Appearance99
        Me.btnOptions.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance100.BackColor = System.Drawing.Color.Silver
        Appearance100.BackColor2 = System.Drawing.Color.White
        Appearance100.BackGradientStyle = Infragistics.Win.GradientStyle.HorizontalBump
        Me.btnOptions.HotTrackAppearance = Appearance100
        Me.btnOptions.Location = New System.Drawing.Point(713, 569)
        Me.btnOptions.Name = "btnOptions"
        Me.btnOptions.Size = New System.Drawing.Size(75, 23)
        Me.btnOptions.TabIndex = 33
        Me.btnOptions.Text = "Options"
        Me.btnOptions.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnOptions.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnOptions.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'fleSaveExport
        '
        Me.fleSaveExport.Filter = "Microsoft Excel Documents (*.xls)|*.xls"
        '
        'ugpDoc
        '
        Me.ugpDoc.Grid = Me.grdPostings
        '
        'ugpDialog
        '
        Me.ugpDialog.Document = Me.ugpDoc
        Me.ugpDialog.Name = "ugpDialog"
        Me.ugpDialog.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2003
        '
        'SimplePostings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(967, 598)
        Me.Controls.Add(Me.btnOptions)
        Me.Controls.Add(Me.gcbCost)
        Me.Controls.Add(Me.lblPrompt)
        Me.Controls.Add(Me.btnPost)
        Me.Controls.Add(Me.btnUpdateRow)
        Me.Controls.Add(Me.btnDeleteRow)
        Me.Controls.Add(Me.gcbBank)
        Me.Controls.Add(Me.gcbPurchase)
        Me.Controls.Add(Me.gcbNominal)
        Me.Controls.Add(Me.gcbSales)
        Me.Controls.Add(Me.gcbLedgers)
        Me.Controls.Add(Me.grdPostings)
        Me.Name = "SimplePostings"
        Me.Text = "Postings"
        Me.Controls.SetChildIndex(Me.btnClose, 0)
        Me.Controls.SetChildIndex(Me.grdPostings, 0)
        Me.Controls.SetChildIndex(Me.gcbLedgers, 0)
        Me.Controls.SetChildIndex(Me.gcbSales, 0)
        Me.Controls.SetChildIndex(Me.gcbNominal, 0)
        Me.Controls.SetChildIndex(Me.gcbPurchase, 0)
        Me.Controls.SetChildIndex(Me.gcbBank, 0)
        Me.Controls.SetChildIndex(Me.btnDeleteRow, 0)
        Me.Controls.SetChildIndex(Me.btnUpdateRow, 0)
        Me.Controls.SetChildIndex(Me.btnPost, 0)
        Me.Controls.SetChildIndex(Me.lblPrompt, 0)
        Me.Controls.SetChildIndex(Me.gcbCost, 0)
        Me.Controls.SetChildIndex(Me.btnOptions, 0)
        CType(Me.grdPostings, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcbLedgers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcbSales, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcbNominal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcbPurchase, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcbBank, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcbCost, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
End Namespace
