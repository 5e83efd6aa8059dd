Namespace WinForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class APExpenseClaimExport
    Inherits briteZo.briteZoForms.talvilixCustomForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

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
        Dim ValueListItem1 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.grdData = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.pnlGrid = New System.Windows.Forms.Panel()
        Me.talvilixChildForm_Fill_Panel = New System.Windows.Forms.Panel()
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkAllEmployees = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.btnOk = New briteZo.talvilixButton()
        Me.ddlEmployee = New briteZo.talvilixUserControls.talvilixDropDownList()
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel4 = New Infragistics.Win.Misc.UltraLabel()
        Me.dtpTo = New briteZo.talvilixUserControls.talvilixDatePicker()
        Me.UltraLabel3 = New Infragistics.Win.Misc.UltraLabel()
        Me.dtpFrom = New briteZo.talvilixUserControls.talvilixDatePicker()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rblExport = New Infragistics.Win.UltraWinEditors.UltraOptionSet()
        Me.btnExport = New briteZo.talvilixButton()
        Me.btnCancel = New briteZo.talvilixButton()
        Me.ugpDialog = New Infragistics.Win.Printing.UltraPrintPreviewDialog(Me.components)
        Me.ugpDoc = New Infragistics.Win.UltraWinGrid.UltraGridPrintDocument(Me.components)
        Me.expExcelExport = New Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter(Me.components)
        Me.fleSaveExport = New System.Windows.Forms.SaveFileDialog()
        Me.fleSaveCSV = New System.Windows.Forms.SaveFileDialog()
        Me.ddlTaxRate = New briteZo.talvilixUserControls.talvilixDropDownList()
        Me.UltraLabel5 = New Infragistics.Win.Misc.UltraLabel()
        CType(Me.grpMainContent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpMainContent.SuspendLayout()
        CType(Me.grpFormAssistant, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpFormAssistant.SuspendLayout()
        Me.spltMain.Panel1.SuspendLayout()
        Me.spltMain.Panel2.SuspendLayout()
        Me.spltMain.SuspendLayout()
        Me.pnlOuter.SuspendLayout()
        CType(Me.grdData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlGrid.SuspendLayout()
        Me.talvilixChildForm_Fill_Panel.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.ddlEmployee, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtpTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtpFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.rblExport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ddlTaxRate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpMainContent
        '
        Me.grpMainContent.ContentPadding.Top = 2
        Me.grpMainContent.Controls.Add(Me.pnlGrid)
        Me.grpMainContent.Size = New System.Drawing.Size(550, 594)
        '
        'grpFormAssistant
        '
        Me.grpFormAssistant.ContentPadding.Top = 2
        Me.grpFormAssistant.Controls.Add(Me.btnCancel)
        Me.grpFormAssistant.Controls.Add(Me.GroupBox2)
        Me.grpFormAssistant.Controls.Add(Me.GroupBox1)
        Me.grpFormAssistant.Controls.Add(Me.UltraLabel2)
        Me.grpFormAssistant.Size = New System.Drawing.Size(266, 594)
        '
        'spltMain
        '
        Me.spltMain.Size = New System.Drawing.Size(820, 594)
        Me.spltMain.SplitterDistance = 550
        '
        'pnlOuter
        '
        Me.pnlOuter.Location = New System.Drawing.Point(2, -1)
        Me.pnlOuter.Size = New System.Drawing.Size(820, 594)
        '
        'grdData
        '
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.grdData.DisplayLayout.Appearance = Appearance1
        Me.grdData.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.grdData.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.grdData.DisplayLayout.GroupByBox.Appearance = Appearance2
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdData.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
        Me.grdData.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdData.DisplayLayout.GroupByBox.PromptAppearance = Appearance4
        Me.grdData.DisplayLayout.MaxColScrollRegions = 1
        Me.grdData.DisplayLayout.MaxRowScrollRegions = 1
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Appearance5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grdData.DisplayLayout.Override.ActiveCellAppearance = Appearance5
        Appearance6.BackColor = System.Drawing.SystemColors.HighlightText
        Appearance6.ForeColor = System.Drawing.SystemColors.MenuText
        Me.grdData.DisplayLayout.Override.ActiveRowAppearance = Appearance6
        Me.grdData.DisplayLayout.Override.AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.NotAllowed
        Me.grdData.DisplayLayout.Override.AllowColSwapping = Infragistics.Win.UltraWinGrid.AllowColSwapping.NotAllowed
        Me.grdData.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.grdData.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Me.grdData.DisplayLayout.Override.CardAreaAppearance = Appearance7
        Appearance8.BorderColor = System.Drawing.Color.Silver
        Appearance8.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.grdData.DisplayLayout.Override.CellAppearance = Appearance8
        Me.grdData.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.grdData.DisplayLayout.Override.CellPadding = 0
        Appearance9.BackColor = System.Drawing.SystemColors.Control
        Appearance9.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance9.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance9.BorderColor = System.Drawing.SystemColors.Window
        Me.grdData.DisplayLayout.Override.GroupByRowAppearance = Appearance9
        Appearance10.TextHAlignAsString = "Left"
        Me.grdData.DisplayLayout.Override.HeaderAppearance = Appearance10
        Me.grdData.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance11.BackColor = System.Drawing.SystemColors.Window
        Appearance11.BorderColor = System.Drawing.Color.Silver
        Me.grdData.DisplayLayout.Override.RowAppearance = Appearance11
        Me.grdData.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[True]
        Appearance12.BackColor = System.Drawing.SystemColors.ControlLight
        Me.grdData.DisplayLayout.Override.TemplateAddRowAppearance = Appearance12
        Me.grdData.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.grdData.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.grdData.Location = New System.Drawing.Point(41, 50)
        Me.grdData.Name = "grdData"
        Me.grdData.Size = New System.Drawing.Size(468, 453)
        Me.grdData.TabIndex = 7
        Me.grdData.Text = "UltraGrid1"
        '
        'pnlGrid
        '
        Me.pnlGrid.Controls.Add(Me.grdData)
        Me.pnlGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlGrid.Location = New System.Drawing.Point(2, 2)
        Me.pnlGrid.Name = "pnlGrid"
        Me.pnlGrid.Size = New System.Drawing.Size(546, 590)
        Me.pnlGrid.TabIndex = 1
        Me.pnlGrid.Visible = False
        '
        'talvilixChildForm_Fill_Panel
        '
        Me.talvilixChildForm_Fill_Panel.Controls.Add(Me.pnlOuter)
        Me.talvilixChildForm_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default
        Me.talvilixChildForm_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.talvilixChildForm_Fill_Panel.Location = New System.Drawing.Point(0, 24)
        Me.talvilixChildForm_Fill_Panel.Name = "talvilixChildForm_Fill_Panel"
        Me.talvilixChildForm_Fill_Panel.Size = New System.Drawing.Size(824, 595)
        Me.talvilixChildForm_Fill_Panel.TabIndex = 0
        '
        'UltraLabel2
        '
        Appearance13.BackColor = System.Drawing.Color.White
        Appearance13.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer))
        Appearance13.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance13.FontData.BoldAsString = "True"
        Appearance13.ForeColor = System.Drawing.Color.SteelBlue
        Appearance13.TextVAlignAsString = "Middle"
        Me.UltraLabel2.Appearance = Appearance13
        Me.UltraLabel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.UltraLabel2.InnerBorderPadding = New System.Drawing.Size(5, 0)
        Me.UltraLabel2.Location = New System.Drawing.Point(2, 4)
        Me.UltraLabel2.Name = "UltraLabel2"
        Me.UltraLabel2.Size = New System.Drawing.Size(262, 23)
        Me.UltraLabel2.TabIndex = 29
        Me.UltraLabel2.Text = "View / Export Options"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ddlTaxRate)
        Me.GroupBox1.Controls.Add(Me.UltraLabel5)
        Me.GroupBox1.Controls.Add(Me.chkAllEmployees)
        Me.GroupBox1.Controls.Add(Me.btnOk)
        Me.GroupBox1.Controls.Add(Me.ddlEmployee)
        Me.GroupBox1.Controls.Add(Me.UltraLabel1)
        Me.GroupBox1.Controls.Add(Me.UltraLabel4)
        Me.GroupBox1.Controls.Add(Me.dtpTo)
        Me.GroupBox1.Controls.Add(Me.UltraLabel3)
        Me.GroupBox1.Controls.Add(Me.dtpFrom)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 42)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(231, 226)
        Me.GroupBox1.TabIndex = 30
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "View Options"
        '
        'chkAllEmployees
        '
        Me.chkAllEmployees.Location = New System.Drawing.Point(18, 30)
        Me.chkAllEmployees.Name = "chkAllEmployees"
        Me.chkAllEmployees.Size = New System.Drawing.Size(120, 20)
        Me.chkAllEmployees.TabIndex = 70
        Me.chkAllEmployees.Text = "Show all Employees"
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance14.BackColor = System.Drawing.Color.White
        Appearance14.BackColor2 = System.Drawing.Color.DarkGray
        Appearance14.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance14.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnOk.Appearance = Appearance14
        Me.btnOk.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance15.BackColor = System.Drawing.Color.Silver
        Appearance15.BackColor2 = System.Drawing.Color.White
        Appearance15.BackGradientStyle = Infragistics.Win.GradientStyle.ForwardDiagonal
        Me.btnOk.HotTrackAppearance = Appearance15
        Me.btnOk.Location = New System.Drawing.Point(141, 186)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 69
        Me.btnOk.Text = "{Accept}"
        Me.btnOk.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnOk.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnOk.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'ddlEmployee
        '
        Me.ddlEmployee.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.ddlEmployee.Location = New System.Drawing.Point(86, 64)
        Me.ddlEmployee.MaxDropDownItems = 15
        Me.ddlEmployee.Name = "ddlEmployee"
        Me.ddlEmployee.ShowOverflowIndicator = True
        Me.ddlEmployee.Size = New System.Drawing.Size(130, 22)
        Me.ddlEmployee.TabIndex = 68
        '
        'UltraLabel1
        '
        Appearance16.BackColor = System.Drawing.Color.Transparent
        Appearance16.TextVAlignAsString = "Middle"
        Me.UltraLabel1.Appearance = Appearance16
        Me.UltraLabel1.Location = New System.Drawing.Point(18, 66)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(62, 22)
        Me.UltraLabel1.TabIndex = 67
        Me.UltraLabel1.Text = "Employee"
        '
        'UltraLabel4
        '
        Appearance17.BackColor = System.Drawing.Color.Transparent
        Appearance17.TextVAlignAsString = "Middle"
        Me.UltraLabel4.Appearance = Appearance17
        Me.UltraLabel4.Location = New System.Drawing.Point(18, 120)
        Me.UltraLabel4.Name = "UltraLabel4"
        Me.UltraLabel4.Size = New System.Drawing.Size(62, 22)
        Me.UltraLabel4.TabIndex = 66
        Me.UltraLabel4.Text = "To Date"
        '
        'dtpTo
        '
        Me.dtpTo.DateTime = New Date(2006, 9, 2, 0, 0, 0, 0)
        Me.dtpTo.FormatString = "dd MMMM yyyy"
        Me.dtpTo.Location = New System.Drawing.Point(86, 120)
        Me.dtpTo.Name = "dtpTo"
        Me.dtpTo.Nullable = False
        Me.dtpTo.Size = New System.Drawing.Size(130, 22)
        Me.dtpTo.TabIndex = 65
        Me.dtpTo.Value = New Date(2006, 9, 2, 0, 0, 0, 0)
        '
        'UltraLabel3
        '
        Appearance18.BackColor = System.Drawing.Color.Transparent
        Appearance18.TextVAlignAsString = "Middle"
        Me.UltraLabel3.Appearance = Appearance18
        Me.UltraLabel3.Location = New System.Drawing.Point(18, 92)
        Me.UltraLabel3.Name = "UltraLabel3"
        Me.UltraLabel3.Size = New System.Drawing.Size(62, 22)
        Me.UltraLabel3.TabIndex = 64
        Me.UltraLabel3.Text = "From Date"
        '
        'dtpFrom
        '
        Me.dtpFrom.DateTime = New Date(2006, 9, 2, 0, 0, 0, 0)
        Me.dtpFrom.FormatString = "dd MMMM yyyy"
        Me.dtpFrom.Location = New System.Drawing.Point(86, 92)
        Me.dtpFrom.Name = "dtpFrom"
        Me.dtpFrom.Nullable = False
        Me.dtpFrom.Size = New System.Drawing.Size(130, 22)
        Me.dtpFrom.TabIndex = 63
        Me.dtpFrom.Value = New Date(2006, 9, 2, 0, 0, 0, 0)
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rblExport)
        Me.GroupBox2.Controls.Add(Me.btnExport)
        Me.GroupBox2.Enabled = False
        Me.GroupBox2.Location = New System.Drawing.Point(16, 274)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(231, 104)
        Me.GroupBox2.TabIndex = 31
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Export Options"
        '
        'rblExport
        '
        Me.rblExport.BackColor = System.Drawing.Color.Transparent
        Me.rblExport.BackColorInternal = System.Drawing.Color.Transparent
        Me.rblExport.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.rblExport.CheckedIndex = 0
        ValueListItem1.DataValue = "1"
        ValueListItem1.DisplayText = " Export To Sage"
        Me.rblExport.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem1})
        Me.rblExport.ItemSpacingVertical = 7
        Me.rblExport.Location = New System.Drawing.Point(18, 33)
        Me.rblExport.Name = "rblExport"
        Me.rblExport.Size = New System.Drawing.Size(170, 26)
        Me.rblExport.TabIndex = 70
        Me.rblExport.Text = " Export To Sage"
        '
        'btnExport
        '
        Me.btnExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance19.BackColor = System.Drawing.Color.White
        Appearance19.BackColor2 = System.Drawing.Color.DarkGray
        Appearance19.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance19.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnExport.Appearance = Appearance19
        Me.btnExport.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance20.BackColor = System.Drawing.Color.Silver
        Appearance20.BackColor2 = System.Drawing.Color.White
        Appearance20.BackGradientStyle = Infragistics.Win.GradientStyle.ForwardDiagonal
        Me.btnExport.HotTrackAppearance = Appearance20
        Me.btnExport.Location = New System.Drawing.Point(141, 65)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(75, 23)
        Me.btnExport.TabIndex = 69
        Me.btnExport.Text = "Export"
        Me.btnExport.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnExport.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnExport.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance21.BackColor = System.Drawing.Color.White
        Appearance21.BackColor2 = System.Drawing.Color.DarkGray
        Appearance21.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance21.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnCancel.Appearance = Appearance21
        Me.btnCancel.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance22.BackColor = System.Drawing.Color.Silver
        Appearance22.BackColor2 = System.Drawing.Color.White
        Appearance22.BackGradientStyle = Infragistics.Win.GradientStyle.ForwardDiagonal
        Me.btnCancel.HotTrackAppearance = Appearance22
        Me.btnCancel.Location = New System.Drawing.Point(157, 393)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 56
        Me.btnCancel.Text = "{Cancel}"
        Me.btnCancel.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnCancel.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnCancel.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'ugpDialog
        '
        Me.ugpDialog.Document = Me.ugpDoc
        Me.ugpDialog.Name = "ugpDialog"
        Me.ugpDialog.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2003
        '
        'ugpDoc
        '
        Me.ugpDoc.Grid = Me.grdData
        '
        'fleSaveExport
        '
        Me.fleSaveExport.Filter = "Microsoft Excel Documents (*.xls)|*.xls"
        '
        'fleSaveCSV
        '
        Me.fleSaveCSV.Filter = "CSV Files (*.csv)|*.csv"
        '
        'ddlTaxRate
        '
        Me.ddlTaxRate.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.ddlTaxRate.Location = New System.Drawing.Point(86, 148)
        Me.ddlTaxRate.MaxDropDownItems = 15
        Me.ddlTaxRate.Name = "ddlTaxRate"
        Me.ddlTaxRate.ShowOverflowIndicator = True
        Me.ddlTaxRate.Size = New System.Drawing.Size(130, 22)
        Me.ddlTaxRate.TabIndex = 72
        '
        'UltraLabel5
        '
        Appearance23.BackColor = System.Drawing.Color.Transparent
        Appearance23.TextVAlignAsString = "Middle"
        Me.UltraLabel5.Appearance = Appearance23
        Me.UltraLabel5.Location = New System.Drawing.Point(18, 148)
        Me.UltraLabel5.Name = "UltraLabel5"
        Me.UltraLabel5.Size = New System.Drawing.Size(62, 22)
        Me.UltraLabel5.TabIndex = 71
        Me.UltraLabel5.Text = "Tax Rate"
        '
        'APExpenseClaimExport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(824, 619)
        Me.Controls.Add(Me.talvilixChildForm_Fill_Panel)
        Me.Name = "ExpenseClaimExport"
        Me.Text = "TestCustomChild"
        Me.Controls.SetChildIndex(Me.talvilixChildForm_Fill_Panel, 0)
        CType(Me.grpMainContent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpMainContent.ResumeLayout(False)
        CType(Me.grpFormAssistant, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpFormAssistant.ResumeLayout(False)
        Me.spltMain.Panel1.ResumeLayout(False)
        Me.spltMain.Panel2.ResumeLayout(False)
        Me.spltMain.ResumeLayout(False)
        Me.pnlOuter.ResumeLayout(False)
        CType(Me.grdData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlGrid.ResumeLayout(False)
        Me.talvilixChildForm_Fill_Panel.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.ddlEmployee, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtpTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtpFrom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.rblExport, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ddlTaxRate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlGrid As System.Windows.Forms.Panel
    Friend WithEvents grdData As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents talvilixChildForm_Fill_Panel As System.Windows.Forms.Panel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel4 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents dtpTo As briteZo.talvilixUserControls.talvilixDatePicker
    Friend WithEvents UltraLabel3 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents dtpFrom As briteZo.talvilixUserControls.talvilixDatePicker
    Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents btnOk As briteZo.talvilixButton
    Friend WithEvents ddlEmployee As briteZo.talvilixUserControls.talvilixDropDownList
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnExport As briteZo.talvilixButton
    Friend WithEvents rblExport As Infragistics.Win.UltraWinEditors.UltraOptionSet
    Friend WithEvents btnCancel As briteZo.talvilixButton
    Friend WithEvents ugpDialog As Infragistics.Win.Printing.UltraPrintPreviewDialog
    Friend WithEvents ugpDoc As Infragistics.Win.UltraWinGrid.UltraGridPrintDocument
    Friend WithEvents expExcelExport As Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter
    Friend WithEvents fleSaveExport As System.Windows.Forms.SaveFileDialog
    Friend WithEvents fleSaveCSV As System.Windows.Forms.SaveFileDialog
    Friend WithEvents chkAllEmployees As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents ddlTaxRate As briteZo.talvilixUserControls.talvilixDropDownList
    Friend WithEvents UltraLabel5 As Infragistics.Win.Misc.UltraLabel
End Class
End Namespace
