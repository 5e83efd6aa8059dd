Namespace WinForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Forecast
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
        Me.components = New System.ComponentModel.Container()
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance27 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance28 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance29 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ValueListItem1 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem2 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem3 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem4 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem5 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem6 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance30 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance31 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.pnlGrid = New System.Windows.Forms.Panel()
        Me.grdForecast = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.UltraCalcManager1 = New Infragistics.Win.UltraWinCalcManager.UltraCalcManager(Me.components)
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel()
        Me.pnlContent = New System.Windows.Forms.Panel()
        Me.ckhDormant = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.UltraLabel4 = New Infragistics.Win.Misc.UltraLabel()
        Me.lblUpload = New Infragistics.Win.Misc.UltraLabel()
        Me.prgUpload = New System.Windows.Forms.ProgressBar()
        Me.dtpMonthEnd = New briteZo.cslUserControls.cslDatePicker()
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel()
        Me.rblSelect = New Infragistics.Win.UltraWinEditors.UltraOptionSet()
        Me.lblSelect = New Infragistics.Win.Misc.UltraLabel()
        Me.lblSelection = New Infragistics.Win.Misc.UltraLabel()
        Me.ddlSelection = New briteZo.cslUserControls.cslDropDownList()
        Me.UltraLabel3 = New Infragistics.Win.Misc.UltraLabel()
        Me.ddlPeriods = New briteZo.cslUserControls.cslDropDownList()
        Me.btnOk = New briteZo.cslButton()
        Me.btnCancel = New briteZo.cslButton()
        Me.expExcelExport = New Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter(Me.components)
        Me.fleSaveExport = New System.Windows.Forms.SaveFileDialog()
        Me.ugpDialog = New Infragistics.Win.Printing.UltraPrintPreviewDialog(Me.components)
        Me.ugpDoc = New Infragistics.Win.UltraWinGrid.UltraGridPrintDocument(Me.components)
        CType(Me.grpMainContent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpMainContent.SuspendLayout()
        CType(Me.grpFormAssistant, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpFormAssistant.SuspendLayout()
        Me.spltMain.Panel1.SuspendLayout()
        Me.spltMain.Panel2.SuspendLayout()
        Me.spltMain.SuspendLayout()
        Me.pnlOuter.SuspendLayout()
        Me.pnlGrid.SuspendLayout()
        CType(Me.grdForecast, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraCalcManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlContent.SuspendLayout()
        CType(Me.dtpMonthEnd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rblSelect, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ddlSelection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ddlPeriods, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpMainContent
        '
        Me.grpMainContent.ContentPadding.Top = 2
        Me.grpMainContent.Controls.Add(Me.pnlGrid)
        Me.grpMainContent.Size = New System.Drawing.Size(620, 590)
        '
        'grpFormAssistant
        '
        Me.grpFormAssistant.ContentPadding.Top = 2
        Me.grpFormAssistant.Controls.Add(Me.pnlContent)
        Me.grpFormAssistant.Controls.Add(Me.UltraLabel2)
        Me.grpFormAssistant.Size = New System.Drawing.Size(266, 590)
        '
        'spltMain
        '
        Me.spltMain.Size = New System.Drawing.Size(890, 590)
        Me.spltMain.SplitterDistance = 620
        '
        'pnlOuter
        '
        Me.pnlOuter.Size = New System.Drawing.Size(890, 590)
        '
        'pnlGrid
        '
        Me.pnlGrid.Controls.Add(Me.grdForecast)
        Me.pnlGrid.Location = New System.Drawing.Point(10, 17)
        Me.pnlGrid.Name = "pnlGrid"
        Me.pnlGrid.Size = New System.Drawing.Size(537, 393)
        Me.pnlGrid.TabIndex = 0
        Me.pnlGrid.Visible = False
        '
        'grdForecast
        '
        Me.grdForecast.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.grdForecast.CalcManager = Me.UltraCalcManager1
        Appearance20.BackColor = System.Drawing.SystemColors.Window
        Appearance20.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.grdForecast.DisplayLayout.Appearance = Appearance20
        Me.grdForecast.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.grdForecast.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance8.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance8.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance8.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance8.BorderColor = System.Drawing.SystemColors.Window
        Me.grdForecast.DisplayLayout.GroupByBox.Appearance = Appearance8
        Appearance2.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdForecast.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance2
        Me.grdForecast.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance23.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance23.BackColor2 = System.Drawing.SystemColors.Control
        Appearance23.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance23.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdForecast.DisplayLayout.GroupByBox.PromptAppearance = Appearance23
        Me.grdForecast.DisplayLayout.MaxColScrollRegions = 1
        Me.grdForecast.DisplayLayout.MaxRowScrollRegions = 1
        Appearance24.BackColor = System.Drawing.SystemColors.Window
        Appearance24.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grdForecast.DisplayLayout.Override.ActiveCellAppearance = Appearance24
        Appearance25.BackColor = System.Drawing.SystemColors.HighlightText
        Appearance25.ForeColor = System.Drawing.SystemColors.MenuText
        Me.grdForecast.DisplayLayout.Override.ActiveRowAppearance = Appearance25
        Me.grdForecast.DisplayLayout.Override.AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.NotAllowed
        Me.grdForecast.DisplayLayout.Override.AllowColSwapping = Infragistics.Win.UltraWinGrid.AllowColSwapping.NotAllowed
        Me.grdForecast.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.grdForecast.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Me.grdForecast.DisplayLayout.Override.CardAreaAppearance = Appearance5
        Appearance4.BorderColor = System.Drawing.Color.Silver
        Appearance4.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.grdForecast.DisplayLayout.Override.CellAppearance = Appearance4
        Me.grdForecast.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.grdForecast.DisplayLayout.Override.CellPadding = 0
        Appearance27.BackColor = System.Drawing.SystemColors.Control
        Appearance27.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance27.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance27.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance27.BorderColor = System.Drawing.SystemColors.Window
        Me.grdForecast.DisplayLayout.Override.GroupByRowAppearance = Appearance27
        Appearance6.TextHAlignAsString = "Left"
        Me.grdForecast.DisplayLayout.Override.HeaderAppearance = Appearance6
        Me.grdForecast.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.Color.Silver
        Me.grdForecast.DisplayLayout.Override.RowAppearance = Appearance1
        Me.grdForecast.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[True]
        Appearance28.BackColor = System.Drawing.SystemColors.ControlLight
        Me.grdForecast.DisplayLayout.Override.TemplateAddRowAppearance = Appearance28
        Me.grdForecast.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.grdForecast.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.grdForecast.Location = New System.Drawing.Point(50, 16)
        Me.grdForecast.Name = "grdForecast"
        Me.grdForecast.Size = New System.Drawing.Size(416, 353)
        Me.grdForecast.TabIndex = 7
        Me.grdForecast.Text = "UltraGrid1"
        '
        'UltraCalcManager1
        '
        Me.UltraCalcManager1.ContainingControl = Me
        '
        'UltraLabel2
        '
        Appearance29.BackColor = System.Drawing.Color.White
        Appearance29.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer))
        Appearance29.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance29.FontData.BoldAsString = "True"
        Appearance29.ForeColor = System.Drawing.Color.SteelBlue
        Appearance29.TextVAlignAsString = "Middle"
        Me.UltraLabel2.Appearance = Appearance29
        Me.UltraLabel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.UltraLabel2.InnerBorderPadding = New System.Drawing.Size(5, 0)
        Me.UltraLabel2.Location = New System.Drawing.Point(2, 4)
        Me.UltraLabel2.Name = "UltraLabel2"
        Me.UltraLabel2.Size = New System.Drawing.Size(262, 23)
        Me.UltraLabel2.TabIndex = 7
        Me.UltraLabel2.Text = "Forecast Options"
        '
        'pnlContent
        '
        Me.pnlContent.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlContent.Controls.Add(Me.ckhDormant)
        Me.pnlContent.Controls.Add(Me.UltraLabel4)
        Me.pnlContent.Controls.Add(Me.lblUpload)
        Me.pnlContent.Controls.Add(Me.prgUpload)
        Me.pnlContent.Controls.Add(Me.dtpMonthEnd)
        Me.pnlContent.Controls.Add(Me.UltraLabel1)
        Me.pnlContent.Controls.Add(Me.rblSelect)
        Me.pnlContent.Controls.Add(Me.lblSelect)
        Me.pnlContent.Controls.Add(Me.lblSelection)
        Me.pnlContent.Controls.Add(Me.ddlSelection)
        Me.pnlContent.Controls.Add(Me.UltraLabel3)
        Me.pnlContent.Controls.Add(Me.ddlPeriods)
        Me.pnlContent.Controls.Add(Me.btnOk)
        Me.pnlContent.Controls.Add(Me.btnCancel)
        Me.pnlContent.Location = New System.Drawing.Point(2, 27)
        Me.pnlContent.Name = "pnlContent"
        Me.pnlContent.Size = New System.Drawing.Size(262, 553)
        Me.pnlContent.TabIndex = 12
        '
        'ckhDormant
        '
        Me.ckhDormant.Location = New System.Drawing.Point(37, 299)
        Me.ckhDormant.Name = "ckhDormant"
        Me.ckhDormant.Size = New System.Drawing.Size(210, 20)
        Me.ckhDormant.TabIndex = 32
        Me.ckhDormant.Tag = ""
        Me.ckhDormant.Text = "Include Dormant Jobs"
        '
        'UltraLabel4
        '
        Me.UltraLabel4.Location = New System.Drawing.Point(8, 279)
        Me.UltraLabel4.Name = "UltraLabel4"
        Me.UltraLabel4.Size = New System.Drawing.Size(221, 25)
        Me.UltraLabel4.TabIndex = 31
        Me.UltraLabel4.Text = "Job Status:"
        '
        'lblUpload
        '
        Me.lblUpload.Location = New System.Drawing.Point(6, 369)
        Me.lblUpload.Name = "lblUpload"
        Me.lblUpload.Size = New System.Drawing.Size(221, 25)
        Me.lblUpload.TabIndex = 30
        Me.lblUpload.Text = "Upload Progress:"
        Me.lblUpload.Visible = False
        '
        'prgUpload
        '
        Me.prgUpload.Location = New System.Drawing.Point(32, 400)
        Me.prgUpload.Name = "prgUpload"
        Me.prgUpload.Size = New System.Drawing.Size(212, 23)
        Me.prgUpload.TabIndex = 29
        Me.prgUpload.Visible = False
        '
        'dtpMonthEnd
        '
        Me.dtpMonthEnd.FormatString = "dd MMMM yyyy"
        Me.dtpMonthEnd.Location = New System.Drawing.Point(97, 71)
        Me.dtpMonthEnd.Name = "dtpMonthEnd"
        Me.dtpMonthEnd.Size = New System.Drawing.Size(147, 22)
        Me.dtpMonthEnd.TabIndex = 26
        Me.dtpMonthEnd.Value = Nothing
        '
        'UltraLabel1
        '
        Me.UltraLabel1.Location = New System.Drawing.Point(7, 74)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(84, 16)
        Me.UltraLabel1.TabIndex = 25
        Me.UltraLabel1.Text = "Actuals To:"
        '
        'rblSelect
        '
        Me.rblSelect.BackColor = System.Drawing.Color.Transparent
        Me.rblSelect.BackColorInternal = System.Drawing.Color.Transparent
        Me.rblSelect.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.rblSelect.CheckedIndex = 0
        ValueListItem1.DataValue = "0"
        ValueListItem1.DisplayText = "By Company"
        ValueListItem2.DataValue = "1"
        ValueListItem2.DisplayText = "By Partner"
        ValueListItem3.DataValue = "2"
        ValueListItem3.DisplayText = "By Manager"
        ValueListItem4.DataValue = "3"
        ValueListItem4.DisplayText = "By Department"
        ValueListItem5.DataValue = "4"
        ValueListItem5.DisplayText = "By Work Type"
        ValueListItem6.DataValue = "5"
        ValueListItem6.DisplayText = "By Category"
        Me.rblSelect.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem1, ValueListItem2, ValueListItem3, ValueListItem4, ValueListItem5, ValueListItem6})
        Me.rblSelect.ItemSpacingVertical = 7
        Me.rblSelect.Location = New System.Drawing.Point(34, 136)
        Me.rblSelect.Name = "rblSelect"
        Me.rblSelect.Size = New System.Drawing.Size(210, 76)
        Me.rblSelect.TabIndex = 24
        Me.rblSelect.Text = "By Company"
        '
        'lblSelect
        '
        Me.lblSelect.Location = New System.Drawing.Point(7, 114)
        Me.lblSelect.Name = "lblSelect"
        Me.lblSelect.Size = New System.Drawing.Size(221, 16)
        Me.lblSelect.TabIndex = 23
        Me.lblSelect.Text = "Select:"
        '
        'lblSelection
        '
        Me.lblSelection.Location = New System.Drawing.Point(7, 218)
        Me.lblSelection.Name = "lblSelection"
        Me.lblSelection.Size = New System.Drawing.Size(221, 16)
        Me.lblSelection.TabIndex = 17
        Me.lblSelection.Text = "Department:"
        '
        'ddlSelection
        '
        Me.ddlSelection.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.ddlSelection.Location = New System.Drawing.Point(34, 240)
        Me.ddlSelection.MaxDropDownItems = 15
        Me.ddlSelection.Name = "ddlSelection"
        Me.ddlSelection.ShowOverflowIndicator = True
        Me.ddlSelection.Size = New System.Drawing.Size(211, 22)
        Me.ddlSelection.TabIndex = 18
        '
        'UltraLabel3
        '
        Me.UltraLabel3.Location = New System.Drawing.Point(7, 6)
        Me.UltraLabel3.Name = "UltraLabel3"
        Me.UltraLabel3.Size = New System.Drawing.Size(221, 15)
        Me.UltraLabel3.TabIndex = 12
        Me.UltraLabel3.Text = "Period:"
        '
        'ddlPeriods
        '
        Me.ddlPeriods.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.ddlPeriods.Location = New System.Drawing.Point(35, 27)
        Me.ddlPeriods.MaxDropDownItems = 15
        Me.ddlPeriods.Name = "ddlPeriods"
        Me.ddlPeriods.ShowOverflowIndicator = True
        Me.ddlPeriods.Size = New System.Drawing.Size(211, 22)
        Me.ddlPeriods.TabIndex = 13
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance26.BackColor = System.Drawing.Color.White
        Appearance26.BackColor2 = System.Drawing.Color.DarkGray
        Appearance26.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance26.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnOk.Appearance = Appearance26
        Me.btnOk.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance7.BackColor = System.Drawing.Color.Silver
        Appearance7.BackColor2 = System.Drawing.Color.White
        Appearance7.BackGradientStyle = Infragistics.Win.GradientStyle.VerticalBump
        Me.btnOk.HotTrackAppearance = Appearance7
        Me.btnOk.Location = New System.Drawing.Point(88, 336)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 9
        Me.btnOk.Text = "{Accept}"
        Me.btnOk.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnOk.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnOk.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance30.BackColor = System.Drawing.Color.White
        Appearance30.BackColor2 = System.Drawing.Color.DarkGray
        Appearance30.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance30.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnCancel.Appearance = Appearance30
        Me.btnCancel.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance31.BackColor = System.Drawing.Color.Silver
        Appearance31.BackColor2 = System.Drawing.Color.White
        Appearance31.BackGradientStyle = Infragistics.Win.GradientStyle.VerticalBump
        Me.btnCancel.HotTrackAppearance = Appearance31
        Me.btnCancel.Location = New System.Drawing.Point(169, 336)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.Text = "{Cancel}"
        Me.btnCancel.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnCancel.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnCancel.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'fleSaveExport
        '
        Me.fleSaveExport.Filter = "Microsoft Excel Documents (*.xls)|*.xls"
        '
        'ugpDialog
        '
        Me.ugpDialog.Document = Me.ugpDoc
        Me.ugpDialog.Name = "ugpDialog"
        Me.ugpDialog.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2003
        '
        'ugpDoc
        '
        Me.ugpDoc.Grid = Me.grdForecast
        '
        'Forecast
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(894, 618)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "Forecast"
        Me.Text = "Reporter"
        CType(Me.grpMainContent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpMainContent.ResumeLayout(False)
        CType(Me.grpFormAssistant, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpFormAssistant.ResumeLayout(False)
        Me.spltMain.Panel1.ResumeLayout(False)
        Me.spltMain.Panel2.ResumeLayout(False)
        Me.spltMain.ResumeLayout(False)
        Me.pnlOuter.ResumeLayout(False)
        Me.pnlGrid.ResumeLayout(False)
        CType(Me.grdForecast, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraCalcManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlContent.ResumeLayout(False)
        Me.pnlContent.PerformLayout()
        CType(Me.dtpMonthEnd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rblSelect, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ddlSelection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ddlPeriods, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlGrid As System.Windows.Forms.Panel
    Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents pnlContent As System.Windows.Forms.Panel
    Friend WithEvents btnOk As briteZo.cslButton
    Friend WithEvents btnCancel As briteZo.cslButton
    Friend WithEvents UltraLabel3 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents ddlPeriods As briteZo.cslUserControls.cslDropDownList
    Friend WithEvents rblSelect As Infragistics.Win.UltraWinEditors.UltraOptionSet
    Friend WithEvents lblSelect As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblSelection As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents ddlSelection As briteZo.cslUserControls.cslDropDownList
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents dtpMonthEnd As briteZo.cslUserControls.cslDatePicker
    Friend WithEvents grdForecast As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents UltraCalcManager1 As Infragistics.Win.UltraWinCalcManager.UltraCalcManager
    Friend WithEvents lblUpload As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents prgUpload As System.Windows.Forms.ProgressBar
    Friend WithEvents fleSaveExport As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ugpDialog As Infragistics.Win.Printing.UltraPrintPreviewDialog
    Friend WithEvents expExcelExport As Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter
    Friend WithEvents ugpDoc As Infragistics.Win.UltraWinGrid.UltraGridPrintDocument
    Friend WithEvents ckhDormant As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents UltraLabel4 As Infragistics.Win.Misc.UltraLabel
End Class
End Namespace
