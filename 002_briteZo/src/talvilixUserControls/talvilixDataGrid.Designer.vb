Namespace talvilixUserControls
Partial Class talvilixDataGrid
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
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
        Dim UltraToolbar1 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("UltraToolbar1")
        Dim ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Do Something")
        Dim ButtonTool2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Save and Close")
        Dim ButtonTool3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Do Something")
        Dim ButtonTool4 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Do Something")
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(talvilixDataGrid))
        Dim ButtonTool5 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Save and Close")
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim DropDownEditorButton1 As Infragistics.Win.UltraWinEditors.DropDownEditorButton = New Infragistics.Win.UltraWinEditors.DropDownEditorButton()
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim DropDownEditorButton2 As Infragistics.Win.UltraWinEditors.DropDownEditorButton = New Infragistics.Win.UltraWinEditors.DropDownEditorButton()
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.txtCellNotesEditor = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.grdData = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.ugpDoc = New Infragistics.Win.UltraWinGrid.UltraGridPrintDocument(Me.components)
        Me.ugpDialog = New Infragistics.Win.Printing.UltraPrintPreviewDialog(Me.components)
        Me.expExcelExport = New Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter(Me.components)
        Me.fleSaveExport = New System.Windows.Forms.SaveFileDialog()
        Me._talvilixDataGrid_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me.tlbManager = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me._talvilixDataGrid_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._talvilixDataGrid_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._talvilixDataGrid_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me.txtCellNotes_Empty = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtCellNotes_HasNotes = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.tlpCellNotes = New Infragistics.Win.UltraWinToolTip.UltraToolTipManager(Me.components)
        Me.pnlCustom = New System.Windows.Forms.Panel()
        CType(Me.txtCellNotesEditor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tlbManager, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCellNotes_Empty, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCellNotes_HasNotes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtCellNotesEditor
        '
        Me.txtCellNotesEditor.Location = New System.Drawing.Point(334, 256)
        Me.txtCellNotesEditor.Multiline = True
        Me.txtCellNotesEditor.Name = "txtCellNotesEditor"
        Me.txtCellNotesEditor.Size = New System.Drawing.Size(208, 56)
        Me.txtCellNotesEditor.TabIndex = 6
        Me.txtCellNotesEditor.Visible = False
        '
        'grdData
        '
        Me.grdData.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Appearance1.BackColor = System.Drawing.Color.White
        Appearance1.BorderColor = System.Drawing.Color.CornflowerBlue
        Me.grdData.DisplayLayout.Appearance = Appearance1
        Me.grdData.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.grdData.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.grdData.DisplayLayout.GroupByBox.Appearance = Appearance2
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdData.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
        Me.grdData.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Raised
        Me.grdData.DisplayLayout.GroupByBox.Hidden = True
        Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdData.DisplayLayout.GroupByBox.PromptAppearance = Appearance4
        Me.grdData.DisplayLayout.InterBandSpacing = 1
        Me.grdData.DisplayLayout.MaxColScrollRegions = 1
        Me.grdData.DisplayLayout.MaxRowScrollRegions = 1
        Me.grdData.DisplayLayout.NewColumnLoadStyle = Infragistics.Win.UltraWinGrid.NewColumnLoadStyle.Hide
        Appearance5.BackColor = System.Drawing.Color.LightYellow
        Me.grdData.DisplayLayout.Override.AddRowAppearance = Appearance5
        Me.grdData.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
        Me.grdData.DisplayLayout.Override.AllowColSizing = Infragistics.Win.UltraWinGrid.AllowColSizing.Synchronized
        Me.grdData.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdData.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Solid
        Me.grdData.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance6.BackColor = System.Drawing.Color.Transparent
        Me.grdData.DisplayLayout.Override.CardAreaAppearance = Appearance6
        Appearance7.TextVAlignAsString = "Middle"
        Me.grdData.DisplayLayout.Override.CellAppearance = Appearance7
        Me.grdData.DisplayLayout.Override.ColumnAutoSizeMode = Infragistics.Win.UltraWinGrid.ColumnAutoSizeMode.AllRowsInBand
        Me.grdData.DisplayLayout.Override.FilterClearButtonLocation = Infragistics.Win.UltraWinGrid.FilterClearButtonLocation.RowAndCell
        Me.grdData.DisplayLayout.Override.FilterUIType = Infragistics.Win.UltraWinGrid.FilterUIType.FilterRow
        Appearance8.BorderColor = System.Drawing.Color.White
        Appearance8.FontData.BoldAsString = "True"
        Appearance8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(104, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.grdData.DisplayLayout.Override.GroupByRowAppearance = Appearance8
        Me.grdData.DisplayLayout.Override.GroupByRowInitialExpansionState = Infragistics.Win.UltraWinGrid.GroupByRowInitialExpansionState.Expanded
        Appearance9.BackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(249, Byte), Integer))
        Appearance9.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(168, Byte), Integer), CType(CType(167, Byte), Integer), CType(CType(191, Byte), Integer))
        Appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance9.ForeColor = System.Drawing.Color.Black
        Appearance9.TextHAlignAsString = "Left"
        Appearance9.ThemedElementAlpha = Infragistics.Win.Alpha.Transparent
        Me.grdData.DisplayLayout.Override.HeaderAppearance = Appearance9
        Me.grdData.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Appearance10.BorderColor = System.Drawing.Color.FromArgb(CType(CType(168, Byte), Integer), CType(CType(167, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.grdData.DisplayLayout.Override.RowAppearance = Appearance10
        Appearance11.ForeColor = System.Drawing.Color.Red
        Me.grdData.DisplayLayout.Override.RowPreviewAppearance = Appearance11
        Appearance12.BackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(249, Byte), Integer))
        Appearance12.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(168, Byte), Integer), CType(CType(167, Byte), Integer), CType(CType(191, Byte), Integer))
        Appearance12.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Me.grdData.DisplayLayout.Override.RowSelectorAppearance = Appearance12
        Me.grdData.DisplayLayout.Override.RowSelectorWidth = 12
        Appearance13.BackColor = System.Drawing.Color.FromArgb(CType(CType(168, Byte), Integer), CType(CType(167, Byte), Integer), CType(CType(191, Byte), Integer))
        Appearance13.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(249, Byte), Integer))
        Appearance13.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance13.ForeColor = System.Drawing.Color.Black
        Me.grdData.DisplayLayout.Override.SelectedRowAppearance = Appearance13
        Me.grdData.DisplayLayout.Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.None
        Me.grdData.DisplayLayout.Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None
        Me.grdData.DisplayLayout.Override.SelectTypeGroupByRow = Infragistics.Win.UltraWinGrid.SelectType.None
        Me.grdData.DisplayLayout.Override.SpecialRowSeparator = Infragistics.Win.UltraWinGrid.SpecialRowSeparator.SummaryRow
        Appearance14.BackColor = System.Drawing.Color.Gainsboro
        Me.grdData.DisplayLayout.Override.SpecialRowSeparatorAppearance = Appearance14
        Me.grdData.DisplayLayout.Override.SpecialRowSeparatorHeight = 3
        Appearance15.BackColor = System.Drawing.Color.LightGray
        Appearance15.BackColor2 = System.Drawing.Color.White
        Appearance15.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance15.BorderAlpha = Infragistics.Win.Alpha.Transparent
        Appearance15.TextVAlignAsString = "Middle"
        Me.grdData.DisplayLayout.Override.SummaryFooterAppearance = Appearance15
        Appearance16.BackColor = System.Drawing.Color.LightGray
        Appearance16.BackColor2 = System.Drawing.Color.White
        Appearance16.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance16.TextVAlignAsString = "Middle"
        Me.grdData.DisplayLayout.Override.SummaryValueAppearance = Appearance16
        Appearance17.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.grdData.DisplayLayout.Override.TemplateAddRowAppearance = Appearance17
        Me.grdData.DisplayLayout.Override.TemplateAddRowPrompt = "Click here to add new..."
        Appearance18.FontData.BoldAsString = "True"
        Appearance18.ForeColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(104, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.grdData.DisplayLayout.Override.TemplateAddRowPromptAppearance = Appearance18
        Me.grdData.DisplayLayout.RowConnectorColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.grdData.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.grdData.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.grdData.DisplayLayout.ViewStyle = Infragistics.Win.UltraWinGrid.ViewStyle.SingleBand
        Me.grdData.Location = New System.Drawing.Point(0, 45)
        Me.grdData.Name = "grdData"
        Me.grdData.Size = New System.Drawing.Size(578, 318)
        Me.grdData.TabIndex = 0
        '
        'ugpDoc
        '
        Me.ugpDoc.Grid = Me.grdData
        Me.ugpDoc.SettingsKey = ""
        '
        'ugpDialog
        '
        Me.ugpDialog.Document = Me.ugpDoc
        Me.ugpDialog.Name = "ugpDialog"
        Me.ugpDialog.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2003
        '
        'fleSaveExport
        '
        Me.fleSaveExport.Filter = "Microsoft Excel Documents (.xlsx)|*.xlsx| Microsoft Excel Documents (.xls)|*.xls"
        '
        '_talvilixDataGrid_Toolbars_Dock_Area_Left
        '
        Me._talvilixDataGrid_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._talvilixDataGrid_Toolbars_Dock_Area_Left.BackColor = System.Drawing.SystemColors.Control
        Me._talvilixDataGrid_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._talvilixDataGrid_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._talvilixDataGrid_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 0)
        Me._talvilixDataGrid_Toolbars_Dock_Area_Left.Name = "_talvilixDataGrid_Toolbars_Dock_Area_Left"
        Me._talvilixDataGrid_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(0, 363)
        Me._talvilixDataGrid_Toolbars_Dock_Area_Left.ToolbarsManager = Me.tlbManager
        '
        'tlbManager
        '
        Me.tlbManager.DesignerFlags = 1
        Me.tlbManager.DockWithinContainer = Me
        Me.tlbManager.SettingsKey = ""
        Me.tlbManager.ShowFullMenusDelay = 500
        Me.tlbManager.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.WindowsXPCommandBar
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        UltraToolbar1.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool1, ButtonTool2, ButtonTool3})
        UltraToolbar1.Settings.FillEntireRow = Infragistics.Win.DefaultableBoolean.[True]
        UltraToolbar1.Settings.GrabHandleStyle = Infragistics.Win.UltraWinToolbars.GrabHandleStyle.None
        UltraToolbar1.Text = "UltraToolbar1"
        UltraToolbar1.Visible = False
        Me.tlbManager.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar1})
        Appearance19.Image = CType(resources.GetObject("Appearance21.Image"), Object)
        ButtonTool4.SharedPropsInternal.AppearancesSmall.Appearance = Appearance19
        ButtonTool4.SharedPropsInternal.Caption = "Do Something"
        ButtonTool4.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageOnlyOnToolbars
        Appearance20.Image = CType(resources.GetObject("Appearance22.Image"), Object)
        ButtonTool5.SharedPropsInternal.AppearancesSmall.Appearance = Appearance20
        ButtonTool5.SharedPropsInternal.Caption = "Save and Close"
        ButtonTool5.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageOnlyOnToolbars
        Me.tlbManager.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool4, ButtonTool5})
        Me.tlbManager.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        '_talvilixDataGrid_Toolbars_Dock_Area_Right
        '
        Me._talvilixDataGrid_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._talvilixDataGrid_Toolbars_Dock_Area_Right.BackColor = System.Drawing.SystemColors.Control
        Me._talvilixDataGrid_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._talvilixDataGrid_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._talvilixDataGrid_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(578, 0)
        Me._talvilixDataGrid_Toolbars_Dock_Area_Right.Name = "_talvilixDataGrid_Toolbars_Dock_Area_Right"
        Me._talvilixDataGrid_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(0, 363)
        Me._talvilixDataGrid_Toolbars_Dock_Area_Right.ToolbarsManager = Me.tlbManager
        '
        '_talvilixDataGrid_Toolbars_Dock_Area_Top
        '
        Me._talvilixDataGrid_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._talvilixDataGrid_Toolbars_Dock_Area_Top.BackColor = System.Drawing.SystemColors.Control
        Me._talvilixDataGrid_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._talvilixDataGrid_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._talvilixDataGrid_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._talvilixDataGrid_Toolbars_Dock_Area_Top.Name = "_talvilixDataGrid_Toolbars_Dock_Area_Top"
        Me._talvilixDataGrid_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(578, 0)
        Me._talvilixDataGrid_Toolbars_Dock_Area_Top.ToolbarsManager = Me.tlbManager
        '
        '_talvilixDataGrid_Toolbars_Dock_Area_Bottom
        '
        Me._talvilixDataGrid_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._talvilixDataGrid_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.SystemColors.Control
        Me._talvilixDataGrid_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._talvilixDataGrid_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._talvilixDataGrid_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 363)
        Me._talvilixDataGrid_Toolbars_Dock_Area_Bottom.Name = "_talvilixDataGrid_Toolbars_Dock_Area_Bottom"
        Me._talvilixDataGrid_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(578, 0)
        Me._talvilixDataGrid_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.tlbManager
        '
        'txtCellNotes_Empty
        '
        Appearance21.BackColor = System.Drawing.Color.FromArgb(CType(CType(210, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(210, Byte), Integer))
        Appearance21.BackColor2 = System.Drawing.Color.White
        Appearance21.Cursor = System.Windows.Forms.Cursors.Hand
        Appearance21.BackGradientStyle = Infragistics.Win.GradientStyle.None
        Appearance21.ThemedElementAlpha = Infragistics.Win.Alpha.Transparent
        DropDownEditorButton1.Appearance = Appearance21
        DropDownEditorButton1.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Borderless
        DropDownEditorButton1.Control = Me.txtCellNotesEditor
        DropDownEditorButton1.Width = 4
        Me.txtCellNotes_Empty.ButtonsRight.Add(DropDownEditorButton1)
        Me.txtCellNotes_Empty.Location = New System.Drawing.Point(122, 255)
        Me.txtCellNotes_Empty.Name = "txtCellNotes_Empty"
        Me.txtCellNotes_Empty.Size = New System.Drawing.Size(100, 22)
        Me.txtCellNotes_Empty.TabIndex = 5
        Me.txtCellNotes_Empty.Visible = False
        '
        'txtCellNotes_HasNotes
        '
        Appearance22.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(36, Byte), Integer), CType(CType(49, Byte), Integer))
        Appearance22.BorderColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(36, Byte), Integer), CType(CType(49, Byte), Integer))
        Appearance22.Cursor = System.Windows.Forms.Cursors.Hand
        Appearance22.BackGradientStyle = Infragistics.Win.GradientStyle.None
        Appearance22.ThemedElementAlpha = Infragistics.Win.Alpha.Transparent
        DropDownEditorButton2.Appearance = Appearance22
        DropDownEditorButton2.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Borderless
        DropDownEditorButton2.Control = Me.txtCellNotesEditor
        DropDownEditorButton2.Width = 4
        Me.txtCellNotes_HasNotes.ButtonsRight.Add(DropDownEditorButton2)
        Me.txtCellNotes_HasNotes.Location = New System.Drawing.Point(228, 255)
        Me.txtCellNotes_HasNotes.Name = "txtCellNotes_HasNotes"
        Me.txtCellNotes_HasNotes.Size = New System.Drawing.Size(100, 22)
        Me.txtCellNotes_HasNotes.TabIndex = 7
        Me.txtCellNotes_HasNotes.Visible = False
        '
        'tlpCellNotes
        '
        Appearance23.BackColor = System.Drawing.Color.White
        Appearance23.BackColor2 = System.Drawing.Color.WhiteSmoke
        Appearance23.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance23.FontData.Name = "Tahoma"
        Appearance23.FontData.SizeInPoints = 8.0!
        Me.tlpCellNotes.Appearance = Appearance23
        Me.tlpCellNotes.ContainingControl = Me
        Me.tlpCellNotes.InitialDelay = 1000
        Me.tlpCellNotes.ToolTipImage = Infragistics.Win.ToolTipImage.Info
        '
        'pnlCustom
        '
        Me.pnlCustom.BackColor = System.Drawing.Color.White
        Me.pnlCustom.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlCustom.Location = New System.Drawing.Point(0, 0)
        Me.pnlCustom.Name = "pnlCustom"
        Me.pnlCustom.Size = New System.Drawing.Size(578, 44)
        Me.pnlCustom.TabIndex = 12
        '
        'talvilixDataGrid
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlCustom)
        Me.Controls.Add(Me.txtCellNotes_HasNotes)
        Me.Controls.Add(Me.txtCellNotesEditor)
        Me.Controls.Add(Me.txtCellNotes_Empty)
        Me.Controls.Add(Me.grdData)
        Me.Controls.Add(Me._talvilixDataGrid_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._talvilixDataGrid_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._talvilixDataGrid_Toolbars_Dock_Area_Bottom)
        Me.Controls.Add(Me._talvilixDataGrid_Toolbars_Dock_Area_Top)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "talvilixDataGrid"
        Me.Size = New System.Drawing.Size(578, 363)
        CType(Me.txtCellNotesEditor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tlbManager, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCellNotes_Empty, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCellNotes_HasNotes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
End Namespace
