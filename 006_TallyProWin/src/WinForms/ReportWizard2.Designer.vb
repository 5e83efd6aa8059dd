Namespace WinForms
Partial Class ReportWizard2
    Inherits briteZo.briteZoForms.cslPopup

    Friend WithEvents tab1 As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents UltraTabPageControl1 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents btnNext As briteZo.cslButton
    Friend WithEvents UltraTabPageControl3 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CslLabel10 As briteZo.cslUserControls.cslLabel
    Friend WithEvents CslLabel11 As briteZo.cslUserControls.cslLabel
    Friend WithEvents btnBack As briteZo.cslButton
    Friend WithEvents UltraTabPageControl4 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents tlpProduction As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CslLabel7 As briteZo.cslUserControls.cslLabel
    Friend WithEvents UltraLabel5 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents dtpEffective As briteZo.cslUserControls.cslDatePicker
    Friend WithEvents dtpTo As briteZo.cslUserControls.cslDatePicker
    Friend WithEvents dtpFrom As briteZo.cslUserControls.cslDatePicker
    Friend WithEvents UltraLabel4 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblDataOutput As briteZo.cslUserControls.cslLabel
    Friend WithEvents lblFinalColumn As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents chkTotalColumn1 As briteZo.cslUserControls.cslCheckBox
    Friend WithEvents chkTotalColumn2 As briteZo.cslUserControls.cslCheckBox
    Friend WithEvents chkTotalColumn3 As briteZo.cslUserControls.cslCheckBox
    Friend WithEvents ckhTotalFinalColumn As briteZo.cslUserControls.cslCheckBox
    Friend WithEvents ddlDataOutput1 As briteZo.cslUserControls.cslDropDownList
    Friend WithEvents ddlDataOutput2 As briteZo.cslUserControls.cslDropDownList
    Friend WithEvents ddlDataOutput3 As briteZo.cslUserControls.cslDropDownList
    Friend WithEvents nipDataOutput1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents nipDataOutput3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents nipDataOutput2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents ddlDataOutput4 As briteZo.cslUserControls.cslDropDownList
    Friend WithEvents chkTotalColumn4 As briteZo.cslUserControls.cslCheckBox
    Friend WithEvents nipDataOutput4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkPositions As briteZo.cslUserControls.cslCheckBox
    Friend WithEvents tlpData As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CslLabel8 As briteZo.cslUserControls.cslLabel
    Friend WithEvents ddlDataViews As briteZo.cslUserControls.cslDropDownList
    Friend WithEvents tplColumns As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tplFilter As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents UltraLabel6 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents dtpEnd As briteZo.cslUserControls.cslDatePicker
    Friend WithEvents lblStart As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents dtpStart As briteZo.cslUserControls.cslDatePicker
    Friend WithEvents lblEnd As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblData As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraTabPageControl2 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents tplGroupings As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblReportingColumns As briteZo.cslUserControls.cslLabel
    Friend WithEvents lblGroupedColumns As briteZo.cslUserControls.cslLabel
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnRight As briteZo.cslButton
    Friend WithEvents btnLeft As briteZo.cslButton
    Friend WithEvents btnUp As briteZo.cslButton
    Friend WithEvents btnDown As briteZo.cslButton
    Friend WithEvents CslLabel5 As briteZo.cslUserControls.cslLabel
    Friend WithEvents rblDataType As Infragistics.Win.UltraWinEditors.UltraOptionSet
    Friend WithEvents tlpCosts1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpCosts2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblCosts11 As briteZo.cslUserControls.cslLabel
    Friend WithEvents lblCosts12 As briteZo.cslUserControls.cslLabel
    Friend WithEvents ddlCurrency As briteZo.cslUserControls.cslDropDownList
    Friend WithEvents ddlEscalationRate As briteZo.cslUserControls.cslDropDownList
    Friend WithEvents UltraTabPageControl5 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CslLabel16 As briteZo.cslUserControls.cslLabel
    Friend WithEvents CslLabel17 As briteZo.cslUserControls.cslLabel

    'Creates the declared controls and places them: five wizard pages (data, groupings, output,
    'production, save) above the Back/Next/OK/Clear buttons. Controls the code finds by name
    '(tlpProduction, tlpCosts1, tlpCosts2) are named and placed directly in those panels.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.tab1 = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.UltraTabPageControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraTabPageControl2 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraTabPageControl3 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraTabPageControl4 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraTabPageControl5 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.tlpData = New TableLayoutPanel() : Me.tplColumns = New TableLayoutPanel() : Me.tplFilter = New TableLayoutPanel()
        Me.tplGroupings = New TableLayoutPanel() : Me.TableLayoutPanel1 = New TableLayoutPanel() : Me.TableLayoutPanel4 = New TableLayoutPanel()
        Me.tlpProduction = New TableLayoutPanel() : Me.tlpCosts1 = New TableLayoutPanel() : Me.tlpCosts2 = New TableLayoutPanel()
        Me.TableLayoutPanel2 = New TableLayoutPanel() : Me.TableLayoutPanel3 = New TableLayoutPanel() : Me.Panel1 = New Panel()
        Me.btnNext = New briteZo.cslButton() : Me.btnBack = New briteZo.cslButton() : Me.btnOk = New briteZo.cslButton() : Me.btnClear = New briteZo.cslButton()
        Me.btnRight = New briteZo.cslButton() : Me.btnLeft = New briteZo.cslButton() : Me.btnUp = New briteZo.cslButton() : Me.btnDown = New briteZo.cslButton()
        Me.CslLabel2 = New briteZo.cslUserControls.cslLabel() : Me.CslLabel5 = New briteZo.cslUserControls.cslLabel() : Me.CslLabel6 = New briteZo.cslUserControls.cslLabel()
        Me.CslLabel7 = New briteZo.cslUserControls.cslLabel() : Me.CslLabel8 = New briteZo.cslUserControls.cslLabel() : Me.CslLabel9 = New briteZo.cslUserControls.cslLabel()
        Me.CslLabel10 = New briteZo.cslUserControls.cslLabel() : Me.CslLabel11 = New briteZo.cslUserControls.cslLabel() : Me.CslLabel16 = New briteZo.cslUserControls.cslLabel()
        Me.CslLabel17 = New briteZo.cslUserControls.cslLabel() : Me.CslLabel18 = New briteZo.cslUserControls.cslLabel() : Me.CslLabel20 = New briteZo.cslUserControls.cslLabel()
        Me.CslLabel22 = New briteZo.cslUserControls.cslLabel() : Me.lblDataOutput = New briteZo.cslUserControls.cslLabel() : Me.lblReportingColumns = New briteZo.cslUserControls.cslLabel()
        Me.lblGroupedColumns = New briteZo.cslUserControls.cslLabel() : Me.lblCosts11 = New briteZo.cslUserControls.cslLabel() : Me.lblCosts12 = New briteZo.cslUserControls.cslLabel()
        Me.lblReportName = New briteZo.cslUserControls.cslLabel() : Me.lblReportAccess = New briteZo.cslUserControls.cslLabel() : Me.lblReportData = New briteZo.cslUserControls.cslLabel()
        Me.chkRotateLabel = New briteZo.cslUserControls.cslLabel() : Me.lblPageSetup = New briteZo.cslUserControls.cslLabel() : Me.lblFileName = New briteZo.cslUserControls.cslLabel()
        Me.TalvilixLabel2 = New briteZo.talvilixUserControls.talvilixLabel() : Me.TalvilixLabel6 = New briteZo.talvilixUserControls.talvilixLabel() : Me.TalvilixLabel9 = New briteZo.talvilixUserControls.talvilixLabel()
        Me.TalvilixLabel18 = New briteZo.talvilixUserControls.talvilixLabel() : Me.TalvilixLabel20 = New briteZo.talvilixUserControls.talvilixLabel() : Me.TalvilixLabel22 = New briteZo.talvilixUserControls.talvilixLabel()
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel() : Me.UltraLabel4 = New Infragistics.Win.Misc.UltraLabel() : Me.UltraLabel5 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel6 = New Infragistics.Win.Misc.UltraLabel() : Me.lblFinalColumn = New Infragistics.Win.Misc.UltraLabel() : Me.lblStart = New Infragistics.Win.Misc.UltraLabel()
        Me.lblEnd = New Infragistics.Win.Misc.UltraLabel() : Me.lblData = New Infragistics.Win.Misc.UltraLabel()
        Me.dtpEffective = New briteZo.cslUserControls.cslDatePicker() : Me.dtpFrom = New briteZo.cslUserControls.cslDatePicker() : Me.dtpTo = New briteZo.cslUserControls.cslDatePicker()
        Me.dtpStart = New briteZo.cslUserControls.cslDatePicker() : Me.dtpEnd = New briteZo.cslUserControls.cslDatePicker()
        Me.chkTotalColumn1 = New briteZo.cslUserControls.cslCheckBox() : Me.chkTotalColumn2 = New briteZo.cslUserControls.cslCheckBox() : Me.chkTotalColumn3 = New briteZo.cslUserControls.cslCheckBox()
        Me.chkTotalColumn4 = New briteZo.cslUserControls.cslCheckBox() : Me.ckhTotalFinalColumn = New briteZo.cslUserControls.cslCheckBox() : Me.chkPositions = New briteZo.cslUserControls.cslCheckBox()
        Me.chkDR0 = New briteZo.cslUserControls.cslCheckBox() : Me.chkDR1 = New briteZo.cslUserControls.cslCheckBox() : Me.chkDR2 = New briteZo.cslUserControls.cslCheckBox()
        Me.chkMergeCells = New briteZo.cslUserControls.cslCheckBox() : Me.chkRotate = New briteZo.cslUserControls.cslCheckBox()
        Me.ddlDataOutput1 = New briteZo.cslUserControls.cslDropDownList() : Me.ddlDataOutput2 = New briteZo.cslUserControls.cslDropDownList() : Me.ddlDataOutput3 = New briteZo.cslUserControls.cslDropDownList()
        Me.ddlDataOutput4 = New briteZo.cslUserControls.cslDropDownList() : Me.ddlDataViews = New briteZo.cslUserControls.cslDropDownList() : Me.ddlCurrency = New briteZo.cslUserControls.cslDropDownList()
        Me.ddlEscalationRate = New briteZo.cslUserControls.cslDropDownList() : Me.ddlGraphTypes = New briteZo.cslUserControls.cslDropDownList() : Me.ddlSave = New briteZo.cslUserControls.cslDropDownList()
        Me.ddlBaseline1 = New briteZo.cslUserControls.cslDropDownList() : Me.ddlBaseline2 = New briteZo.cslUserControls.cslDropDownList() : Me.ddlFormat = New briteZo.cslUserControls.cslDropDownList()
        Me.ddlGraphics = New briteZo.cslUserControls.cslDropDownList() : Me.ddlAccessRoles = New briteZo.cslUserControls.cslDropDownList() : Me.ddlDataFilters = New briteZo.cslUserControls.cslDropDownList()
        Me.nipDataOutput1 = New NumericUpDown() : Me.nipDataOutput2 = New NumericUpDown() : Me.nipDataOutput3 = New NumericUpDown() : Me.nipDataOutput4 = New NumericUpDown()
        Me.txtReportName = New briteZo.cslUserControls.cslTextBox() : Me.txtHeader = New briteZo.cslUserControls.cslTextBox() : Me.txtFooter = New briteZo.cslUserControls.cslTextBox()
        Me.txtFileName = New briteZo.cslUserControls.cslTextBox()
        Me.rblDataType = New Infragistics.Win.UltraWinEditors.UltraOptionSet()
        Me.ulvAvailableColumns = New Infragistics.Win.UltraWinListView.UltraListView() : Me.ulvReportingColumns = New Infragistics.Win.UltraWinListView.UltraListView()
        Me.ulvGroupedColumns = New Infragistics.Win.UltraWinListView.UltraListView() : Me.ulvFields2 = New Infragistics.Win.UltraWinListView.UltraListView()
        Me.lnkPageSetup = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.SaveFileDialog1 = New SaveFileDialog()
        Me.ugde = New Infragistics.Win.UltraWinGrid.DocumentExport.UltraGridDocumentExporter()
        Me.ultraPrintPreviewDialog1 = New Infragistics.Win.Printing.UltraPrintPreviewDialog(Me.components)
        Me.ultraGridPrintDocument1 = New Infragistics.Win.UltraWinGrid.UltraGridPrintDocument(Me.components)
        Me.SuspendLayout()

        'Setup page: the data view
        Me.CslLabel8.Text = "Data View:" : Me.CslLabel5.Text = "Values:" : Me.lblData.Text = "Columns:"
        Me.rblDataType.Items.Add(0, "Hours") : Me.rblDataType.Items.Add(1, "Quantity") : Me.rblDataType.Items.Add(2, "Values 2")
        Me.rblDataType.Items.Add(3, "Values 3") : Me.rblDataType.Items.Add(4, "Values 4") : Me.rblDataType.Items.Add(5, "Values in currency")
        Me.chkDR0.Text = "Actual" : Me.chkDR1.Text = "Baseline 1" : Me.chkDR2.Text = "Baseline 2"
        Me.lblCosts11.Text = "Currency:" : Me.lblCosts12.Text = "Escalation:"
        Me.LayOut(Me.tlpCosts1, 5, Me.chkDR0, Me.chkDR1, Me.chkDR2, Me.lblCosts11, Me.ddlCurrency)
        Me.LayOut(Me.tlpCosts2, 5, Me.CslLabel18, Me.ddlBaseline1, Me.ddlBaseline2, Me.lblCosts12, Me.ddlEscalationRate)
        Me.tlpCosts1.Visible = False : Me.tlpCosts2.Visible = False
        Me.btnRight.Text = ">" : Me.btnLeft.Text = "<" : Me.btnUp.Text = "Up" : Me.btnDown.Text = "Down"
        Me.LayOut(Me.TableLayoutPanel1, 1, Me.btnRight, Me.btnLeft, Me.btnUp, Me.btnDown)
        Me.LayOut(Me.tplColumns, 1, Me.ulvAvailableColumns)
        Me.lblStart.Text = "Start:" : Me.lblEnd.Text = "End:" : Me.UltraLabel6.Text = "Filter:"
        Me.LayOut(Me.TableLayoutPanel4, 5, Me.UltraLabel6, Me.lblStart, Me.dtpStart, Me.lblEnd, Me.dtpEnd)
        Me.TableLayoutPanel4.Dock = DockStyle.Fill : Me.Panel1.Controls.Add(Me.TableLayoutPanel4)
        Me.LayOut(Me.tplFilter, 1, Me.Panel1, Me.ulvFields2)
        Me.tplFilter.RowStyles.Add(New RowStyle(SizeType.Absolute, 30)) : Me.tplFilter.RowStyles.Add(New RowStyle(SizeType.Absolute, 0))
        Me.LayOut(Me.tlpData, 2, Me.CslLabel8, Me.ddlDataViews)
        Me.tplColumns.Height = 220 : Me.ulvFields2.Height = 160
        Me.UltraTabPageControl1.Controls.Add(Me.tlpData)

        'Filters page: the columns reported and the filter of each
        Dim tlpFilters As New TableLayoutPanel()
        Me.LayOut(tlpFilters, 1, Me.lblData, Me.tplColumns, Me.CslLabel10, Me.tplFilter)
        Me.UltraTabPageControl2.Controls.Add(tlpFilters)

        'Grouping page: the reporting columns, the buttons that move them and the grouped ones
        Me.lblReportingColumns.Text = "Reporting Columns:" : Me.lblGroupedColumns.Text = "Grouped Column:"
        Me.LayOut(Me.tplGroupings, 3, Me.lblReportingColumns, Me.CslLabel11, Me.lblGroupedColumns, Me.ulvReportingColumns, Me.TableLayoutPanel1, Me.ulvGroupedColumns)
        Me.UltraTabPageControl3.Controls.Add(Me.tplGroupings)

        'Data page: the value type, cost rows, the periods the data is output in and the dates
        Me.lblDataOutput.Text = "Data Output:" : Me.lblFinalColumn.Text = "Final Column" : Me.chkPositions.Text = "Restrict Positions"
        Me.ddlDataOutput1.Name = "ddlDataOutput1" : Me.ddlDataOutput2.Name = "ddlDataOutput2" : Me.ddlDataOutput3.Name = "ddlDataOutput3" : Me.ddlDataOutput4.Name = "ddlDataOutput4"
        Me.nipDataOutput1.Name = "nipDataOutput1" : Me.nipDataOutput2.Name = "nipDataOutput2" : Me.nipDataOutput3.Name = "nipDataOutput3" : Me.nipDataOutput4.Name = "nipDataOutput4"
        Me.chkTotalColumn1.Name = "chkTotalColumn1" : Me.chkTotalColumn2.Name = "chkTotalColumn2" : Me.chkTotalColumn3.Name = "chkTotalColumn3" : Me.chkTotalColumn4.Name = "chkTotalColumn4"
        Me.chkDR0.Name = "chkDR0" : Me.chkDR1.Name = "chkDR1" : Me.chkDR2.Name = "chkDR2" : Me.ddlBaseline1.Name = "ddlBaseline1" : Me.ddlBaseline2.Name = "ddlBaseline2"
        Me.LayOut(Me.tlpProduction, 3, Me.lblDataOutput, Me.CslLabel7, Me.UltraLabel5, Me.ddlDataOutput1, Me.nipDataOutput1, Me.chkTotalColumn1,
                  Me.ddlDataOutput2, Me.nipDataOutput2, Me.chkTotalColumn2, Me.ddlDataOutput3, Me.nipDataOutput3, Me.chkTotalColumn3,
                  Me.ddlDataOutput4, Me.nipDataOutput4, Me.chkTotalColumn4, Me.lblFinalColumn, Me.ckhTotalFinalColumn, Me.chkPositions)
        Me.UltraLabel1.Text = "From:" : Me.UltraLabel4.Text = "To:" : Me.CslLabel16.Text = "Effective:"
        Me.LayOut(Me.TableLayoutPanel2, 2, Me.UltraLabel1, Me.dtpFrom, Me.UltraLabel4, Me.dtpTo, Me.CslLabel16, Me.dtpEffective)
        Dim tlpValues As New TableLayoutPanel()
        Me.LayOut(tlpValues, 2, Me.CslLabel5, Me.rblDataType, Me.tlpCosts1, Me.tlpCosts2, Me.tlpProduction, Me.TableLayoutPanel2)
        Me.UltraTabPageControl4.Controls.Add(tlpValues)

        'Output page: save, name, access, format, page set-up and output file
        Me.lblReportName.Text = "Report Name:" : Me.CslLabel22.Text = "Graph Type:" : Me.CslLabel17.Text = "Page Header:" : Me.CslLabel20.Text = "Page Footer:"
        Me.TalvilixLabel2.Text = "Save:" : Me.CslLabel2.Text = "Format:" : Me.CslLabel6.Text = "End Graphic:" : Me.CslLabel9.Text = "Merge Cells:"
        Me.lblReportAccess.Text = "Access:" : Me.lblReportData.Text = "Data Filter:" : Me.chkRotateLabel.Text = "Rotate:" : Me.lblPageSetup.Text = "Page:"
        Me.lnkPageSetup.Text = "Page Setup" : Me.lblFileName.Text = "File Name:"
        Dim tlpSave As New TableLayoutPanel()
        Me.LayOut(tlpSave, 2, Me.lblReportName, Me.txtReportName, Me.TalvilixLabel2, Me.ddlSave, Me.CslLabel22, Me.ddlGraphTypes, Me.CslLabel17, Me.txtHeader,
                  Me.CslLabel20, Me.txtFooter, Me.CslLabel2, Me.ddlFormat, Me.CslLabel6, Me.ddlGraphics, Me.CslLabel9, Me.chkMergeCells, Me.chkRotateLabel, Me.chkRotate,
                  Me.lblReportAccess, Me.ddlAccessRoles, Me.lblReportData, Me.ddlDataFilters, Me.lblPageSetup, Me.lnkPageSetup, Me.lblFileName, Me.txtFileName,
                  Me.TalvilixLabel6, Me.TalvilixLabel9, Me.TalvilixLabel18, Me.TalvilixLabel20, Me.TalvilixLabel22)
        Me.UltraTabPageControl5.Controls.Add(tlpSave)

        'The pages in wizard order
        Dim pages() As Infragistics.Win.UltraWinTabControl.UltraTabPageControl = {Me.UltraTabPageControl1, Me.UltraTabPageControl2, Me.UltraTabPageControl3, Me.UltraTabPageControl4, Me.UltraTabPageControl5}
        Dim titles() As String = {"Setup", "Filters", "Grouping", "Data", "Output"}
        Me.tab1.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.tab1.SharedControlsPage = Me.UltraTabSharedControlsPage1
        For i As Integer = 0 To 4
            Dim tab As New Infragistics.Win.UltraWinTabControl.UltraTab()
            tab.TabPage = pages(i)
            tab.Text = titles(i)
            Me.tab1.Controls.Add(pages(i))
            Me.tab1.Tabs.Add(tab)
        Next
        Me.tab1.Dock = DockStyle.Fill
        Me.tab1.Name = "tab1"

        'Buttons
        Me.btnBack.Text = "< Back" : Me.btnNext.Text = "Next >" : Me.btnOk.Text = "OK" : Me.btnClear.Text = "Clear"
        Me.LayOut(Me.TableLayoutPanel3, 4, Me.btnBack, Me.btnNext, Me.btnOk, Me.btnClear)
        Me.TableLayoutPanel3.Dock = DockStyle.Bottom : Me.TableLayoutPanel3.Height = 36

        'ReportWizard2
        Me.ClientSize = New System.Drawing.Size(760, 600)
        Me.Controls.Add(Me.tab1)
        Me.Controls.Add(Me.TableLayoutPanel3)
        Me.Controls.SetChildIndex(Me.tab1, 0)
        Me.Name = "ReportWizard2"
        Me.ResumeLayout(False)
    End Sub

    'Fills a panel row by row with the given controls, in the given number of columns.
    Private Sub LayOut(panel As TableLayoutPanel, columns As Integer, ParamArray controls() As Control)
        panel.ColumnCount = columns
        panel.AutoSize = True
        panel.Dock = DockStyle.Fill
        panel.GrowStyle = TableLayoutPanelGrowStyle.AddRows
        For Each c As Control In controls
            panel.Controls.Add(c)
        Next
    End Sub
End Class
End Namespace
