Namespace WinForms
Partial Class Invoice
    Inherits briteZo.briteZoForms.cslPopup

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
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
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance27 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance28 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance29 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance30 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance31 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance32 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance33 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance34 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance35 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance36 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance37 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance38 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance39 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance40 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance41 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance42 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance43 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance44 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance45 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance46 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance47 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance48 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance49 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance50 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance51 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance52 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance53 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance54 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance55 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance56 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance57 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance58 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance59 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance60 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance61 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance62 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance63 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance64 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance65 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance66 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance67 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance68 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance69 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance70 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance71 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance72 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance73 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance74 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance75 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ValueListItem1 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem2 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem3 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim Appearance76 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance77 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance78 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance79 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance80 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance81 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance82 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance83 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance84 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance85 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance86 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance87 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance88 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance89 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance90 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance91 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance92 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance93 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance94 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance95 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance96 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance97 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance98 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance99 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance100 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance101 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance102 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance103 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance104 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance105 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance106 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance107 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance108 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance109 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance110 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab3 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab4 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim Appearance111 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance112 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance113 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance114 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance115 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance116 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance117 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance118 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance119 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance120 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance121 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance122 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance123 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance124 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance125 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.UltraTabPageControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.tlpData = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel10 = New System.Windows.Forms.TableLayoutPanel()
        Me.CslLabel22 = New briteZo.cslUserControls.cslLabel()
        Me.CslLabel23 = New briteZo.cslUserControls.cslLabel()
        Me.ddlInvoiceTypes = New briteZo.cslUserControls.cslDropDownList()
        Me.chkLinkCostLedger = New briteZo.cslUserControls.cslCheckBox()
        Me.TableLayoutPanel9 = New System.Windows.Forms.TableLayoutPanel()
        Me.CslLabel2 = New briteZo.cslUserControls.cslLabel()
        Me.CslLabel21 = New briteZo.cslUserControls.cslLabel()
        Me.gcbVAT = New briteZo.cslUserControls.cslGridComboBox()
        Me.gcbNominal = New briteZo.cslUserControls.cslGridComboBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.CslLabel6 = New briteZo.cslUserControls.cslLabel()
        Me.CslLabel9 = New briteZo.cslUserControls.cslLabel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.ddlJobs = New briteZo.cslUserControls.cslDropDownList()
        Me.lblJob = New briteZo.cslUserControls.cslLabel()
        Me.CslLabel1 = New briteZo.cslUserControls.cslLabel()
        Me.txtName = New briteZo.cslUserControls.cslTextBox()
        Me.cboClients = New briteZo.cslUserControls.cslComboBox()
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel()
        Me.CslLabel13 = New briteZo.cslUserControls.cslLabel()
        Me.CslLabel12 = New briteZo.cslUserControls.cslLabel()
        Me.tlpInvoice = New System.Windows.Forms.TableLayoutPanel()
        Me.txtOrderRef = New briteZo.cslUserControls.cslTextBox()
        Me.CslLabel4 = New briteZo.cslUserControls.cslLabel()
        Me.CslLabel15 = New briteZo.cslUserControls.cslLabel()
        Me.lblPaymentTerms = New briteZo.cslUserControls.cslLabel()
        Me.CslLabel17 = New briteZo.cslUserControls.cslLabel()
        Me.ddlPaymentTerms = New briteZo.cslUserControls.cslDropDownList()
        Me.txtAddress = New briteZo.cslUserControls.cslTextBox()
        Me.txtMemo = New briteZo.cslUserControls.cslTextBox()
        Me.lblVATCode = New briteZo.cslUserControls.cslLabel()
        Me.ddlVAT = New briteZo.cslUserControls.cslDropDownList()
        Me.lblNominalCode = New briteZo.cslUserControls.cslLabel()
        Me.ddlNominal = New briteZo.cslUserControls.cslDropDownList()
        Me.CslLabel14 = New briteZo.cslUserControls.cslLabel()
        Me.ddlContactName = New briteZo.cslUserControls.cslDropDownList()
        Me.lblDate = New briteZo.cslUserControls.cslLabel()
        Me.dtpInvDate = New briteZo.cslUserControls.cslDatePicker()
        Me.lblPeriod = New briteZo.cslUserControls.cslLabel()
        Me.ddlPeriods = New briteZo.cslUserControls.cslDropDownList()
        Me.lblDocument = New briteZo.cslUserControls.cslLabel()
        Me.ddlDocument = New briteZo.cslUserControls.cslDropDownList()
        Me.UltraTabPageControl3 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.tplAllocation = New System.Windows.Forms.TableLayoutPanel()
        Me.grdCosts = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblItems = New briteZo.cslUserControls.cslLabel()
        Me.CslLabel7 = New briteZo.cslUserControls.cslLabel()
        Me.CslLabel5 = New briteZo.cslUserControls.cslLabel()
        Me.lblTotal = New briteZo.cslUserControls.cslLabel()
        Me.lblHours = New briteZo.cslUserControls.cslLabel()
        Me.btnGo = New System.Windows.Forms.PictureBox()
        Me.ddlSource = New briteZo.cslUserControls.cslDropDownList()
        Me.chkShowAll = New briteZo.cslUserControls.cslCheckBox()
        Me.dteTo = New briteZo.cslUserControls.cslDatePicker()
        Me.lblTo = New briteZo.cslUserControls.cslLabel()
        Me.dteFrom = New briteZo.cslUserControls.cslDatePicker()
        Me.chkToggleSelectAll = New briteZo.cslUserControls.cslCheckBox()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.CslLabel8 = New briteZo.cslUserControls.cslLabel()
        Me.opsOptions = New briteZo.cslOptionSet()
        Me.ckhDates = New briteZo.cslUserControls.cslCheckBox()
        Me.UltraTabPageControl2 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.TableLayoutPanel6 = New System.Windows.Forms.TableLayoutPanel()
        Me.grdInvoiceLines = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.ctmInvoiceLines = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.btnUseDraftAllocation = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnUseNewAllocation = New System.Windows.Forms.ToolStripMenuItem()
        Me.TableLayoutPanel7 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblCharge = New briteZo.cslUserControls.cslLabel()
        Me.lblAllocated = New briteZo.cslUserControls.cslLabel()
        Me.lblWriteOff = New briteZo.cslUserControls.cslLabel()
        Me.CslLabel3 = New briteZo.cslUserControls.cslLabel()
        Me.CslLabel19 = New briteZo.cslUserControls.cslLabel()
        Me.CslLabel20 = New briteZo.cslUserControls.cslLabel()
        Me.lblTax = New briteZo.cslUserControls.cslLabel()
        Me.lblPhase = New briteZo.cslUserControls.cslLabel()
        Me.UltraTabPageControl4 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.TableLayoutPanel8 = New System.Windows.Forms.TableLayoutPanel()
        Me.CslLabel18 = New briteZo.cslUserControls.cslLabel()
        Me.grdInvoiceSummary = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.CslLabel16 = New briteZo.cslUserControls.cslLabel()
        Me.CslLabel24 = New briteZo.cslUserControls.cslLabel()
        Me.chkProforma = New briteZo.cslUserControls.cslCheckBox()
        Me.CslLabel25 = New briteZo.cslUserControls.cslLabel()
        Me.chkVATOnly = New briteZo.cslUserControls.cslCheckBox()
        Me.tab1 = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.btnNext = New briteZo.cslButton()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.CslLabel10 = New briteZo.cslUserControls.cslLabel()
        Me.CslLabel11 = New briteZo.cslUserControls.cslLabel()
        Me.btnBack = New briteZo.cslButton()
        Me.btnAddLine = New briteZo.cslButton()
        Me.btnDeleteLine = New briteZo.cslButton()
        Me.lblStatus = New briteZo.cslUserControls.cslLabel()
        Me.btnNewPhase = New briteZo.cslButton()
        Me.btnAddress = New briteZo.cslButton()
        Me.btnPreview = New briteZo.cslButton()
        Me.lblDraftIndicator = New System.Windows.Forms.Label()
        Me.UltraTabPageControl1.SuspendLayout()
        Me.tlpData.SuspendLayout()
        Me.TableLayoutPanel10.SuspendLayout()
        CType(Me.ddlInvoiceTypes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkLinkCostLedger, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel9.SuspendLayout()
        CType(Me.gcbVAT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcbNominal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.ddlJobs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboClients, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel5.SuspendLayout()
        Me.tlpInvoice.SuspendLayout()
        CType(Me.txtOrderRef, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ddlPaymentTerms, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAddress, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMemo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ddlVAT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ddlNominal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ddlContactName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtpInvDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ddlPeriods, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ddlDocument, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl3.SuspendLayout()
        Me.tplAllocation.SuspendLayout()
        CType(Me.grdCosts, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.btnGo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ddlSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkShowAll, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dteTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dteFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkToggleSelectAll, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel3.SuspendLayout()
        CType(Me.opsOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckhDates, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl2.SuspendLayout()
        Me.TableLayoutPanel6.SuspendLayout()
        CType(Me.grdInvoiceLines, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ctmInvoiceLines.SuspendLayout()
        Me.TableLayoutPanel7.SuspendLayout()
        Me.UltraTabPageControl4.SuspendLayout()
        Me.TableLayoutPanel8.SuspendLayout()
        CType(Me.grdInvoiceSummary, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkProforma, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkVATOnly, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tab1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tab1.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(901, 635)
        Me.btnClose.Text = "Close"
        '
        'UltraTabPageControl1
        '
        Me.UltraTabPageControl1.Controls.Add(Me.tlpData)
        Me.UltraTabPageControl1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl1.Name = "UltraTabPageControl1"
        Me.UltraTabPageControl1.Size = New System.Drawing.Size(978, 570)
        '
        'tlpData
        '
        Me.tlpData.BackColor = System.Drawing.Color.Transparent
        Me.tlpData.ColumnCount = 1
        Me.tlpData.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpData.Controls.Add(Me.TableLayoutPanel10, 0, 2)
        Me.tlpData.Controls.Add(Me.TableLayoutPanel9, 0, 1)
        Me.tlpData.Controls.Add(Me.gcbVAT, 0, 8)
        Me.tlpData.Controls.Add(Me.gcbNominal, 0, 8)
        Me.tlpData.Controls.Add(Me.TableLayoutPanel1, 0, 3)
        Me.tlpData.Controls.Add(Me.TableLayoutPanel2, 0, 4)
        Me.tlpData.Controls.Add(Me.TableLayoutPanel5, 0, 5)
        Me.tlpData.Controls.Add(Me.tlpInvoice, 0, 6)
        Me.tlpData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpData.Location = New System.Drawing.Point(0, 0)
        Me.tlpData.Name = "tlpData"
        Me.tlpData.RowCount = 10
        Me.tlpData.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpData.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpData.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.tlpData.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpData.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.tlpData.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 21.0!))
        Me.tlpData.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 211.0!))
        Me.tlpData.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 143.0!))
        Me.tlpData.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpData.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpData.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpData.Size = New System.Drawing.Size(978, 570)
        Me.tlpData.TabIndex = 0
        '
        'TableLayoutPanel10
        '
        Me.TableLayoutPanel10.ColumnCount = 6
        Me.TableLayoutPanel10.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 2.0!))
        Me.TableLayoutPanel10.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 15.0!))
        Me.TableLayoutPanel10.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.0!))
        Me.TableLayoutPanel10.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 2.0!))
        Me.TableLayoutPanel10.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 15.0!))
        Me.TableLayoutPanel10.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.0!))
        Me.TableLayoutPanel10.Controls.Add(Me.CslLabel22, 4, 0)
        Me.TableLayoutPanel10.Controls.Add(Me.CslLabel23, 1, 0)
        Me.TableLayoutPanel10.Controls.Add(Me.ddlInvoiceTypes, 2, 0)
        Me.TableLayoutPanel10.Controls.Add(Me.chkLinkCostLedger, 5, 0)
        Me.TableLayoutPanel10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel10.Location = New System.Drawing.Point(3, 43)
        Me.TableLayoutPanel10.Name = "TableLayoutPanel10"
        Me.TableLayoutPanel10.RowCount = 1
        Me.TableLayoutPanel10.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel10.Size = New System.Drawing.Size(972, 30)
        Me.TableLayoutPanel10.TabIndex = 37
        '
        'CslLabel22
        '
        Appearance1.TextVAlignAsString = "Middle"
        Me.CslLabel22.Appearance = Appearance1
        Me.CslLabel22.Location = New System.Drawing.Point(506, 3)
        Me.CslLabel22.Name = "CslLabel22"
        Me.CslLabel22.Size = New System.Drawing.Size(123, 22)
        Me.CslLabel22.TabIndex = 18
        Me.CslLabel22.Text = "Link to Cost Ledger :"
        Me.CslLabel22.UseMnemonic = False
        '
        'CslLabel23
        '
        Appearance2.TextVAlignAsString = "Middle"
        Me.CslLabel23.Appearance = Appearance2
        Me.CslLabel23.Location = New System.Drawing.Point(22, 3)
        Me.CslLabel23.Name = "CslLabel23"
        Me.CslLabel23.Size = New System.Drawing.Size(123, 22)
        Me.CslLabel23.TabIndex = 17
        Me.CslLabel23.Text = "Type :"
        Me.CslLabel23.UseMnemonic = False
        '
        'ddlInvoiceTypes
        '
        Me.ddlInvoiceTypes.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.ddlInvoiceTypes.Location = New System.Drawing.Point(167, 3)
        Me.ddlInvoiceTypes.MaxDropDownItems = 15
        Me.ddlInvoiceTypes.Name = "ddlInvoiceTypes"
        Me.ddlInvoiceTypes.ShowOverflowIndicator = True
        Me.ddlInvoiceTypes.Size = New System.Drawing.Size(144, 22)
        Me.ddlInvoiceTypes.TabIndex = 57
        '
        'chkLinkCostLedger
        '
        Me.chkLinkCostLedger.BackColor = System.Drawing.Color.Transparent
        Me.chkLinkCostLedger.BackColorInternal = System.Drawing.Color.Transparent
        Me.chkLinkCostLedger.Checked = True
        Me.chkLinkCostLedger.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkLinkCostLedger.Dock = System.Windows.Forms.DockStyle.Left
        Me.chkLinkCostLedger.Location = New System.Drawing.Point(651, 3)
        Me.chkLinkCostLedger.Name = "chkLinkCostLedger"
        Me.chkLinkCostLedger.Size = New System.Drawing.Size(236, 24)
        Me.chkLinkCostLedger.TabIndex = 59
        '
        'TableLayoutPanel9
        '
        Me.TableLayoutPanel9.ColumnCount = 2
        Me.TableLayoutPanel9.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 7.068366!))
        Me.TableLayoutPanel9.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 92.93163!))
        Me.TableLayoutPanel9.Controls.Add(Me.CslLabel2, 1, 0)
        Me.TableLayoutPanel9.Controls.Add(Me.CslLabel21, 0, 0)
        Me.TableLayoutPanel9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel9.Location = New System.Drawing.Point(3, 23)
        Me.TableLayoutPanel9.Name = "TableLayoutPanel9"
        Me.TableLayoutPanel9.RowCount = 1
        Me.TableLayoutPanel9.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel9.Size = New System.Drawing.Size(972, 14)
        Me.TableLayoutPanel9.TabIndex = 36
        '
        'CslLabel2
        '
        Me.CslLabel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance3.BackColor = System.Drawing.Color.CornflowerBlue
        Appearance3.BackColor2 = System.Drawing.Color.White
        Appearance3.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Me.CslLabel2.Appearance = Appearance3
        Me.CslLabel2.Location = New System.Drawing.Point(71, 6)
        Me.CslLabel2.Name = "CslLabel2"
        Me.CslLabel2.Size = New System.Drawing.Size(898, 1)
        Me.CslLabel2.TabIndex = 14
        Me.CslLabel2.UseMnemonic = False
        '
        'CslLabel21
        '
        Appearance4.TextVAlignAsString = "Middle"
        Me.CslLabel21.Appearance = Appearance4
        Me.CslLabel21.Location = New System.Drawing.Point(3, 3)
        Me.CslLabel21.Name = "CslLabel21"
        Me.CslLabel21.Size = New System.Drawing.Size(54, 8)
        Me.CslLabel21.TabIndex = 13
        Me.CslLabel21.Text = "General"
        Me.CslLabel21.UseMnemonic = False
        '
        'gcbVAT
        '
        Me.gcbVAT.AllowNull = False
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Appearance5.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.gcbVAT.DisplayLayout.Appearance = Appearance5
        Me.gcbVAT.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
        Me.gcbVAT.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.gcbVAT.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance6.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance6.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance6.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance6.BorderColor = System.Drawing.SystemColors.Window
        Me.gcbVAT.DisplayLayout.GroupByBox.Appearance = Appearance6
        Appearance7.ForeColor = System.Drawing.SystemColors.GrayText
        Me.gcbVAT.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance7
        Me.gcbVAT.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance8.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance8.BackColor2 = System.Drawing.SystemColors.Control
        Appearance8.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance8.ForeColor = System.Drawing.SystemColors.GrayText
        Me.gcbVAT.DisplayLayout.GroupByBox.PromptAppearance = Appearance8
        Me.gcbVAT.DisplayLayout.MaxColScrollRegions = 1
        Me.gcbVAT.DisplayLayout.MaxRowScrollRegions = 1
        Appearance9.BackColor = System.Drawing.SystemColors.Window
        Appearance9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.gcbVAT.DisplayLayout.Override.ActiveCellAppearance = Appearance9
        Appearance10.BackColor = System.Drawing.SystemColors.Highlight
        Appearance10.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.gcbVAT.DisplayLayout.Override.ActiveRowAppearance = Appearance10
        Me.gcbVAT.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.gcbVAT.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance11.BackColor = System.Drawing.SystemColors.Window
        Me.gcbVAT.DisplayLayout.Override.CardAreaAppearance = Appearance11
        Appearance12.BorderColor = System.Drawing.Color.Silver
        Appearance12.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.gcbVAT.DisplayLayout.Override.CellAppearance = Appearance12
        Me.gcbVAT.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.gcbVAT.DisplayLayout.Override.CellPadding = 0
        Appearance13.BackColor = System.Drawing.SystemColors.Control
        Appearance13.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance13.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance13.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance13.BorderColor = System.Drawing.SystemColors.Window
        Me.gcbVAT.DisplayLayout.Override.GroupByRowAppearance = Appearance13
        Appearance14.TextHAlignAsString = "Left"
        Me.gcbVAT.DisplayLayout.Override.HeaderAppearance = Appearance14
        Me.gcbVAT.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.gcbVAT.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance15.BackColor = System.Drawing.SystemColors.Window
        Appearance15.BorderColor = System.Drawing.Color.Silver
        Me.gcbVAT.DisplayLayout.Override.RowAppearance = Appearance15
        Me.gcbVAT.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance16.BackColor = System.Drawing.SystemColors.ControlLight
        Me.gcbVAT.DisplayLayout.Override.TemplateAddRowAppearance = Appearance16
        Me.gcbVAT.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.gcbVAT.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.gcbVAT.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.gcbVAT.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.gcbVAT.Location = New System.Drawing.Point(3, 530)
        Me.gcbVAT.LookupId = Nothing
        Me.gcbVAT.Name = "gcbVAT"
        Me.gcbVAT.Size = New System.Drawing.Size(103, 14)
        Me.gcbVAT.TabIndex = 35
        Me.gcbVAT.Text = "CslGridComboBox1"
        Me.gcbVAT.Visible = False
        '
        'gcbNominal
        '
        Me.gcbNominal.AllowNull = False
        Appearance17.BackColor = System.Drawing.SystemColors.Window
        Appearance17.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.gcbNominal.DisplayLayout.Appearance = Appearance17
        Me.gcbNominal.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
        Me.gcbNominal.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.gcbNominal.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance18.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance18.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance18.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance18.BorderColor = System.Drawing.SystemColors.Window
        Me.gcbNominal.DisplayLayout.GroupByBox.Appearance = Appearance18
        Appearance19.ForeColor = System.Drawing.SystemColors.GrayText
        Me.gcbNominal.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance19
        Me.gcbNominal.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance20.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance20.BackColor2 = System.Drawing.SystemColors.Control
        Appearance20.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance20.ForeColor = System.Drawing.SystemColors.GrayText
        Me.gcbNominal.DisplayLayout.GroupByBox.PromptAppearance = Appearance20
        Me.gcbNominal.DisplayLayout.MaxColScrollRegions = 1
        Me.gcbNominal.DisplayLayout.MaxRowScrollRegions = 1
        Appearance21.BackColor = System.Drawing.SystemColors.Window
        Appearance21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.gcbNominal.DisplayLayout.Override.ActiveCellAppearance = Appearance21
        Appearance22.BackColor = System.Drawing.SystemColors.Highlight
        Appearance22.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.gcbNominal.DisplayLayout.Override.ActiveRowAppearance = Appearance22
        Me.gcbNominal.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.gcbNominal.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance23.BackColor = System.Drawing.SystemColors.Window
        Me.gcbNominal.DisplayLayout.Override.CardAreaAppearance = Appearance23
        Appearance24.BorderColor = System.Drawing.Color.Silver
        Appearance24.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.gcbNominal.DisplayLayout.Override.CellAppearance = Appearance24
        Me.gcbNominal.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.gcbNominal.DisplayLayout.Override.CellPadding = 0
        Appearance25.BackColor = System.Drawing.SystemColors.Control
        Appearance25.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance25.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance25.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance25.BorderColor = System.Drawing.SystemColors.Window
        Me.gcbNominal.DisplayLayout.Override.GroupByRowAppearance = Appearance25
        Appearance26.TextHAlignAsString = "Left"
        Me.gcbNominal.DisplayLayout.Override.HeaderAppearance = Appearance26
        Me.gcbNominal.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.gcbNominal.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance27.BackColor = System.Drawing.SystemColors.Window
        Appearance27.BorderColor = System.Drawing.Color.Silver
        Me.gcbNominal.DisplayLayout.Override.RowAppearance = Appearance27
        Me.gcbNominal.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance28.BackColor = System.Drawing.SystemColors.ControlLight
        Me.gcbNominal.DisplayLayout.Override.TemplateAddRowAppearance = Appearance28
        Me.gcbNominal.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.gcbNominal.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.gcbNominal.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.gcbNominal.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.gcbNominal.Location = New System.Drawing.Point(3, 510)
        Me.gcbNominal.LookupId = Nothing
        Me.gcbNominal.Name = "gcbNominal"
        Me.gcbNominal.Size = New System.Drawing.Size(103, 14)
        Me.gcbNominal.TabIndex = 34
        Me.gcbNominal.Text = "CslGridComboBox1"
        Me.gcbNominal.Visible = False
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 7.068366!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 92.93163!))
        Me.TableLayoutPanel1.Controls.Add(Me.CslLabel6, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.CslLabel9, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 79)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(972, 14)
        Me.TableLayoutPanel1.TabIndex = 15
        '
        'CslLabel6
        '
        Me.CslLabel6.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance29.BackColor = System.Drawing.Color.CornflowerBlue
        Appearance29.BackColor2 = System.Drawing.Color.White
        Appearance29.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Me.CslLabel6.Appearance = Appearance29
        Me.CslLabel6.Location = New System.Drawing.Point(71, 6)
        Me.CslLabel6.Name = "CslLabel6"
        Me.CslLabel6.Size = New System.Drawing.Size(898, 1)
        Me.CslLabel6.TabIndex = 14
        Me.CslLabel6.UseMnemonic = False
        '
        'CslLabel9
        '
        Appearance30.TextVAlignAsString = "Middle"
        Me.CslLabel9.Appearance = Appearance30
        Me.CslLabel9.Location = New System.Drawing.Point(3, 3)
        Me.CslLabel9.Name = "CslLabel9"
        Me.CslLabel9.Size = New System.Drawing.Size(54, 8)
        Me.CslLabel9.TabIndex = 13
        Me.CslLabel9.Text = "Client"
        Me.CslLabel9.UseMnemonic = False
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 7
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 2.197802!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.48352!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 75.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 26.37363!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 2.197802!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.48352!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 36.26374!))
        Me.TableLayoutPanel2.Controls.Add(Me.ddlJobs, 6, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.lblJob, 5, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.CslLabel1, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.txtName, 3, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.cboClients, 2, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 99)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(972, 30)
        Me.TableLayoutPanel2.TabIndex = 16
        '
        'ddlJobs
        '
        Me.ddlJobs.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.ddlJobs.Enabled = False
        Me.ddlJobs.Location = New System.Drawing.Point(646, 3)
        Me.ddlJobs.MaxDropDownItems = 15
        Me.ddlJobs.Name = "ddlJobs"
        Me.ddlJobs.ShowOverflowIndicator = True
        Me.ddlJobs.Size = New System.Drawing.Size(271, 22)
        Me.ddlJobs.TabIndex = 1
        '
        'lblJob
        '
        Appearance31.TextVAlignAsString = "Middle"
        Me.lblJob.Appearance = Appearance31
        Me.lblJob.Location = New System.Drawing.Point(499, 3)
        Me.lblJob.Name = "lblJob"
        Me.lblJob.Size = New System.Drawing.Size(123, 22)
        Me.lblJob.TabIndex = 18
        Me.lblJob.Text = "Job :"
        Me.lblJob.UseMnemonic = False
        '
        'CslLabel1
        '
        Appearance32.TextVAlignAsString = "Middle"
        Me.CslLabel1.Appearance = Appearance32
        Me.CslLabel1.Location = New System.Drawing.Point(22, 3)
        Me.CslLabel1.Name = "CslLabel1"
        Me.CslLabel1.Size = New System.Drawing.Size(123, 22)
        Me.CslLabel1.TabIndex = 17
        Me.CslLabel1.Text = "Client :"
        Me.CslLabel1.UseMnemonic = False
        '
        'txtName
        '
        Me.txtName.AcceptsReturn = True
        Me.txtName.ButtonText = Nothing
        Me.txtName.Enabled = False
        Me.txtName.ForceUpperCase = False
        Me.txtName.HasButton = False
        Me.txtName.IsHyperlink = False
        Me.txtName.Location = New System.Drawing.Point(244, 3)
        Me.txtName.MaxLength = 70
        Me.txtName.MultiLineDropDown = False
        Me.txtName.MultiLineDropDownRowSpan = CType(0, Byte)
        Me.txtName.MultiLineNormal = False
        Me.txtName.Name = "txtName"
        Me.txtName.ShowOverflowIndicator = True
        Me.txtName.Size = New System.Drawing.Size(205, 22)
        Me.txtName.TabIndex = 37
        '
        'cboClients
        '
        Me.cboClients.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Append
        Appearance33.BackColor = System.Drawing.SystemColors.Window
        Appearance33.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.cboClients.DisplayLayout.Appearance = Appearance33
        Me.cboClients.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
        Me.cboClients.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cboClients.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance34.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance34.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance34.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance34.BorderColor = System.Drawing.SystemColors.Window
        Me.cboClients.DisplayLayout.GroupByBox.Appearance = Appearance34
        Appearance35.ForeColor = System.Drawing.SystemColors.GrayText
        Me.cboClients.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance35
        Me.cboClients.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance36.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance36.BackColor2 = System.Drawing.SystemColors.Control
        Appearance36.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance36.ForeColor = System.Drawing.SystemColors.GrayText
        Me.cboClients.DisplayLayout.GroupByBox.PromptAppearance = Appearance36
        Me.cboClients.DisplayLayout.MaxColScrollRegions = 1
        Me.cboClients.DisplayLayout.MaxRowScrollRegions = 1
        Appearance37.BackColor = System.Drawing.SystemColors.Window
        Appearance37.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cboClients.DisplayLayout.Override.ActiveCellAppearance = Appearance37
        Appearance38.BackColor = System.Drawing.SystemColors.Highlight
        Appearance38.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.cboClients.DisplayLayout.Override.ActiveRowAppearance = Appearance38
        Me.cboClients.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.[True]
        Me.cboClients.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.cboClients.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance39.BackColor = System.Drawing.SystemColors.Window
        Me.cboClients.DisplayLayout.Override.CardAreaAppearance = Appearance39
        Appearance40.BorderColor = System.Drawing.Color.Silver
        Appearance40.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.cboClients.DisplayLayout.Override.CellAppearance = Appearance40
        Me.cboClients.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.cboClients.DisplayLayout.Override.CellPadding = 0
        Appearance41.BackColor = System.Drawing.SystemColors.Control
        Appearance41.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance41.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance41.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance41.BorderColor = System.Drawing.SystemColors.Window
        Me.cboClients.DisplayLayout.Override.GroupByRowAppearance = Appearance41
        Appearance42.TextHAlignAsString = "Left"
        Me.cboClients.DisplayLayout.Override.HeaderAppearance = Appearance42
        Me.cboClients.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.cboClients.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance43.BackColor = System.Drawing.SystemColors.Window
        Appearance43.BorderColor = System.Drawing.Color.Silver
        Me.cboClients.DisplayLayout.Override.RowAppearance = Appearance43
        Me.cboClients.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance44.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cboClients.DisplayLayout.Override.TemplateAddRowAppearance = Appearance44
        Me.cboClients.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cboClients.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cboClients.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cboClients.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cboClients.IncludeBlankRow = False
        Me.cboClients.Location = New System.Drawing.Point(169, 3)
        Me.cboClients.LookupId = Nothing
        Me.cboClients.MaxDropDownItems = 15
        Me.cboClients.Name = "cboClients"
        Me.cboClients.Size = New System.Drawing.Size(69, 23)
        Me.cboClients.TabIndex = 57
        '
        'TableLayoutPanel5
        '
        Me.TableLayoutPanel5.ColumnCount = 2
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 7.184241!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 92.81576!))
        Me.TableLayoutPanel5.Controls.Add(Me.CslLabel13, 0, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.CslLabel12, 0, 0)
        Me.TableLayoutPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel5.Location = New System.Drawing.Point(3, 135)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        Me.TableLayoutPanel5.RowCount = 1
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel5.Size = New System.Drawing.Size(972, 15)
        Me.TableLayoutPanel5.TabIndex = 17
        '
        'CslLabel13
        '
        Me.CslLabel13.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance45.BackColor = System.Drawing.Color.CornflowerBlue
        Appearance45.BackColor2 = System.Drawing.Color.White
        Appearance45.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Me.CslLabel13.Appearance = Appearance45
        Me.CslLabel13.Location = New System.Drawing.Point(72, 7)
        Me.CslLabel13.Name = "CslLabel13"
        Me.CslLabel13.Size = New System.Drawing.Size(897, 1)
        Me.CslLabel13.TabIndex = 15
        Me.CslLabel13.UseMnemonic = False
        '
        'CslLabel12
        '
        Appearance46.TextVAlignAsString = "Middle"
        Me.CslLabel12.Appearance = Appearance46
        Me.CslLabel12.Location = New System.Drawing.Point(3, 3)
        Me.CslLabel12.Name = "CslLabel12"
        Me.CslLabel12.Size = New System.Drawing.Size(54, 8)
        Me.CslLabel12.TabIndex = 14
        Me.CslLabel12.Text = "Invoice"
        Me.CslLabel12.UseMnemonic = False
        '
        'tlpInvoice
        '
        Me.tlpInvoice.ColumnCount = 6
        Me.tlpInvoice.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 2.0!))
        Me.tlpInvoice.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 15.0!))
        Me.tlpInvoice.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.0!))
        Me.tlpInvoice.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 2.0!))
        Me.tlpInvoice.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 15.0!))
        Me.tlpInvoice.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.0!))
        Me.tlpInvoice.Controls.Add(Me.txtOrderRef, 5, 0)
        Me.tlpInvoice.Controls.Add(Me.CslLabel4, 4, 0)
        Me.tlpInvoice.Controls.Add(Me.CslLabel15, 1, 4)
        Me.tlpInvoice.Controls.Add(Me.lblPaymentTerms, 4, 2)
        Me.tlpInvoice.Controls.Add(Me.CslLabel17, 4, 4)
        Me.tlpInvoice.Controls.Add(Me.ddlPaymentTerms, 5, 2)
        Me.tlpInvoice.Controls.Add(Me.txtAddress, 2, 4)
        Me.tlpInvoice.Controls.Add(Me.txtMemo, 5, 4)
        Me.tlpInvoice.Controls.Add(Me.lblVATCode, 4, 3)
        Me.tlpInvoice.Controls.Add(Me.ddlVAT, 5, 3)
        Me.tlpInvoice.Controls.Add(Me.lblNominalCode, 4, 1)
        Me.tlpInvoice.Controls.Add(Me.ddlNominal, 5, 1)
        Me.tlpInvoice.Controls.Add(Me.CslLabel14, 1, 3)
        Me.tlpInvoice.Controls.Add(Me.ddlContactName, 2, 3)
        Me.tlpInvoice.Controls.Add(Me.lblDate, 1, 2)
        Me.tlpInvoice.Controls.Add(Me.dtpInvDate, 2, 2)
        Me.tlpInvoice.Controls.Add(Me.lblPeriod, 1, 1)
        Me.tlpInvoice.Controls.Add(Me.ddlPeriods, 2, 1)
        Me.tlpInvoice.Controls.Add(Me.lblDocument, 1, 0)
        Me.tlpInvoice.Controls.Add(Me.ddlDocument, 2, 0)
        Me.tlpInvoice.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpInvoice.Enabled = False
        Me.tlpInvoice.Location = New System.Drawing.Point(3, 156)
        Me.tlpInvoice.Name = "tlpInvoice"
        Me.tlpInvoice.RowCount = 5
        Me.tlpInvoice.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tlpInvoice.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tlpInvoice.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tlpInvoice.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tlpInvoice.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpInvoice.Size = New System.Drawing.Size(972, 205)
        Me.tlpInvoice.TabIndex = 18
        '
        'txtOrderRef
        '
        Me.txtOrderRef.AcceptsReturn = True
        Me.txtOrderRef.ButtonText = Nothing
        Me.txtOrderRef.ForceUpperCase = False
        Me.txtOrderRef.HasButton = False
        Me.txtOrderRef.IsHyperlink = False
        Me.txtOrderRef.Location = New System.Drawing.Point(651, 3)
        Me.txtOrderRef.MaxLength = 40
        Me.txtOrderRef.MultiLineDropDown = False
        Me.txtOrderRef.MultiLineDropDownRowSpan = CType(0, Byte)
        Me.txtOrderRef.MultiLineNormal = False
        Me.txtOrderRef.Name = "txtOrderRef"
        Me.txtOrderRef.ShowOverflowIndicator = True
        Me.txtOrderRef.Size = New System.Drawing.Size(269, 22)
        Me.txtOrderRef.TabIndex = 6
        '
        'CslLabel4
        '
        Appearance47.TextVAlignAsString = "Middle"
        Me.CslLabel4.Appearance = Appearance47
        Me.CslLabel4.Location = New System.Drawing.Point(506, 3)
        Me.CslLabel4.Name = "CslLabel4"
        Me.CslLabel4.Size = New System.Drawing.Size(123, 22)
        Me.CslLabel4.TabIndex = 18
        Me.CslLabel4.Text = "Order Ref. :"
        Me.CslLabel4.UseMnemonic = False
        '
        'CslLabel15
        '
        Appearance48.TextVAlignAsString = "Middle"
        Me.CslLabel15.Appearance = Appearance48
        Me.CslLabel15.Location = New System.Drawing.Point(22, 123)
        Me.CslLabel15.Name = "CslLabel15"
        Me.CslLabel15.Size = New System.Drawing.Size(123, 22)
        Me.CslLabel15.TabIndex = 29
        Me.CslLabel15.Text = "Address :"
        Me.CslLabel15.UseMnemonic = False
        '
        'lblPaymentTerms
        '
        Appearance49.TextVAlignAsString = "Middle"
        Me.lblPaymentTerms.Appearance = Appearance49
        Me.lblPaymentTerms.Location = New System.Drawing.Point(506, 63)
        Me.lblPaymentTerms.Name = "lblPaymentTerms"
        Me.lblPaymentTerms.Size = New System.Drawing.Size(123, 22)
        Me.lblPaymentTerms.TabIndex = 30
        Me.lblPaymentTerms.Text = "Payment Terms :"
        Me.lblPaymentTerms.UseMnemonic = False
        '
        'CslLabel17
        '
        Appearance50.TextVAlignAsString = "Middle"
        Me.CslLabel17.Appearance = Appearance50
        Me.CslLabel17.Location = New System.Drawing.Point(506, 123)
        Me.CslLabel17.Name = "CslLabel17"
        Me.CslLabel17.Size = New System.Drawing.Size(123, 22)
        Me.CslLabel17.TabIndex = 31
        Me.CslLabel17.Text = "Memo :"
        Me.CslLabel17.UseMnemonic = False
        '
        'ddlPaymentTerms
        '
        Me.ddlPaymentTerms.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.ddlPaymentTerms.Location = New System.Drawing.Point(651, 63)
        Me.ddlPaymentTerms.MaxDropDownItems = 15
        Me.ddlPaymentTerms.Name = "ddlPaymentTerms"
        Me.ddlPaymentTerms.ShowOverflowIndicator = True
        Me.ddlPaymentTerms.Size = New System.Drawing.Size(269, 22)
        Me.ddlPaymentTerms.TabIndex = 8
        '
        'txtAddress
        '
        Me.txtAddress.AcceptsReturn = True
        Me.txtAddress.AlwaysInEditMode = True
        Me.txtAddress.ButtonText = Nothing
        Me.txtAddress.ForceUpperCase = False
        Me.txtAddress.HasButton = False
        Me.txtAddress.IsHyperlink = False
        Me.txtAddress.Location = New System.Drawing.Point(167, 123)
        Me.txtAddress.MaxLength = 1000
        Me.txtAddress.Multiline = True
        Me.txtAddress.MultiLineDropDown = False
        Me.txtAddress.MultiLineDropDownRowSpan = CType(0, Byte)
        Me.txtAddress.MultiLineNormal = True
        Me.txtAddress.Name = "txtAddress"
        Me.txtAddress.ReadOnly = True
        Me.txtAddress.Scrollbars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtAddress.ShowOverflowIndicator = True
        Me.txtAddress.Size = New System.Drawing.Size(269, 59)
        Me.txtAddress.TabIndex = 36
        '
        'txtMemo
        '
        Me.txtMemo.AcceptsReturn = True
        Me.txtMemo.AlwaysInEditMode = True
        Me.txtMemo.ButtonText = Nothing
        Me.txtMemo.ForceUpperCase = False
        Me.txtMemo.HasButton = False
        Me.txtMemo.IsHyperlink = False
        Me.txtMemo.Location = New System.Drawing.Point(651, 123)
        Me.txtMemo.MaxLength = 1000
        Me.txtMemo.Multiline = True
        Me.txtMemo.MultiLineDropDown = False
        Me.txtMemo.MultiLineDropDownRowSpan = CType(0, Byte)
        Me.txtMemo.MultiLineNormal = True
        Me.txtMemo.Name = "txtMemo"
        Me.txtMemo.Scrollbars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtMemo.ShowOverflowIndicator = True
        Me.txtMemo.Size = New System.Drawing.Size(269, 59)
        Me.txtMemo.TabIndex = 10
        '
        'lblVATCode
        '
        Appearance51.TextVAlignAsString = "Middle"
        Me.lblVATCode.Appearance = Appearance51
        Me.lblVATCode.Location = New System.Drawing.Point(506, 93)
        Me.lblVATCode.Name = "lblVATCode"
        Me.lblVATCode.Size = New System.Drawing.Size(123, 22)
        Me.lblVATCode.TabIndex = 38
        Me.lblVATCode.Text = "Default VAT Code :"
        Me.lblVATCode.UseMnemonic = False
        '
        'ddlVAT
        '
        Me.ddlVAT.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.ddlVAT.Location = New System.Drawing.Point(651, 93)
        Me.ddlVAT.MaxDropDownItems = 15
        Me.ddlVAT.Name = "ddlVAT"
        Me.ddlVAT.ShowOverflowIndicator = True
        Me.ddlVAT.Size = New System.Drawing.Size(269, 22)
        Me.ddlVAT.TabIndex = 9
        '
        'lblNominalCode
        '
        Appearance52.TextVAlignAsString = "Middle"
        Me.lblNominalCode.Appearance = Appearance52
        Me.lblNominalCode.Location = New System.Drawing.Point(506, 33)
        Me.lblNominalCode.Name = "lblNominalCode"
        Me.lblNominalCode.Size = New System.Drawing.Size(123, 22)
        Me.lblNominalCode.TabIndex = 34
        Me.lblNominalCode.Text = "Default Nominal :"
        Me.lblNominalCode.UseMnemonic = False
        '
        'ddlNominal
        '
        Me.ddlNominal.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.ddlNominal.Location = New System.Drawing.Point(651, 33)
        Me.ddlNominal.MaxDropDownItems = 15
        Me.ddlNominal.Name = "ddlNominal"
        Me.ddlNominal.ShowOverflowIndicator = True
        Me.ddlNominal.Size = New System.Drawing.Size(269, 22)
        Me.ddlNominal.TabIndex = 7
        '
        'CslLabel14
        '
        Appearance53.TextVAlignAsString = "Middle"
        Me.CslLabel14.Appearance = Appearance53
        Me.CslLabel14.Location = New System.Drawing.Point(22, 93)
        Me.CslLabel14.Name = "CslLabel14"
        Me.CslLabel14.Size = New System.Drawing.Size(123, 24)
        Me.CslLabel14.TabIndex = 28
        Me.CslLabel14.Text = "Contact Name :"
        Me.CslLabel14.UseMnemonic = False
        '
        'ddlContactName
        '
        Me.ddlContactName.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.ddlContactName.Location = New System.Drawing.Point(167, 93)
        Me.ddlContactName.MaxDropDownItems = 15
        Me.ddlContactName.MaxLength = 75
        Me.ddlContactName.Name = "ddlContactName"
        Me.ddlContactName.ShowOverflowIndicator = True
        Me.ddlContactName.Size = New System.Drawing.Size(269, 22)
        Me.ddlContactName.TabIndex = 5
        '
        'lblDate
        '
        Appearance54.TextVAlignAsString = "Middle"
        Me.lblDate.Appearance = Appearance54
        Me.lblDate.Location = New System.Drawing.Point(22, 63)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(123, 24)
        Me.lblDate.TabIndex = 18
        Me.lblDate.Text = "Date :"
        Me.lblDate.UseMnemonic = False
        '
        'dtpInvDate
        '
        Me.dtpInvDate.DateTime = New Date(1753, 1, 1, 0, 0, 0, 0)
        Me.dtpInvDate.FormatString = "dd MMMM yyyy"
        Me.dtpInvDate.Location = New System.Drawing.Point(167, 63)
        Me.dtpInvDate.Name = "dtpInvDate"
        Me.dtpInvDate.Size = New System.Drawing.Size(147, 22)
        Me.dtpInvDate.TabIndex = 4
        Me.dtpInvDate.Value = Nothing
        '
        'lblPeriod
        '
        Appearance55.TextVAlignAsString = "Middle"
        Me.lblPeriod.Appearance = Appearance55
        Me.lblPeriod.Enabled = False
        Me.lblPeriod.Location = New System.Drawing.Point(22, 33)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(126, 24)
        Me.lblPeriod.TabIndex = 53
        Me.lblPeriod.Text = "Period :"
        Me.lblPeriod.UseMnemonic = False
        '
        'ddlPeriods
        '
        Me.ddlPeriods.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.ddlPeriods.Enabled = False
        Me.ddlPeriods.Location = New System.Drawing.Point(167, 33)
        Me.ddlPeriods.MaxDropDownItems = 15
        Me.ddlPeriods.Name = "ddlPeriods"
        Me.ddlPeriods.ShowOverflowIndicator = True
        Me.ddlPeriods.Size = New System.Drawing.Size(147, 22)
        Me.ddlPeriods.TabIndex = 3
        '
        'lblDocument
        '
        Appearance56.TextVAlignAsString = "Middle"
        Me.lblDocument.Appearance = Appearance56
        Me.lblDocument.Location = New System.Drawing.Point(22, 3)
        Me.lblDocument.Name = "lblDocument"
        Me.lblDocument.Size = New System.Drawing.Size(126, 24)
        Me.lblDocument.TabIndex = 55
        Me.lblDocument.Text = "Standard Document :"
        Me.lblDocument.UseMnemonic = False
        '
        'ddlDocument
        '
        Me.ddlDocument.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.ddlDocument.Location = New System.Drawing.Point(167, 3)
        Me.ddlDocument.MaxDropDownItems = 15
        Me.ddlDocument.Name = "ddlDocument"
        Me.ddlDocument.ShowOverflowIndicator = True
        Me.ddlDocument.Size = New System.Drawing.Size(269, 22)
        Me.ddlDocument.TabIndex = 2
        '
        'UltraTabPageControl3
        '
        Me.UltraTabPageControl3.Controls.Add(Me.tplAllocation)
        Me.UltraTabPageControl3.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl3.Name = "UltraTabPageControl3"
        Me.UltraTabPageControl3.Size = New System.Drawing.Size(978, 570)
        '
        'tplAllocation
        '
        Me.tplAllocation.BackColor = System.Drawing.Color.Transparent
        Me.tplAllocation.ColumnCount = 1
        Me.tplAllocation.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tplAllocation.Controls.Add(Me.grdCosts, 0, 1)
        Me.tplAllocation.Controls.Add(Me.Panel1, 0, 0)
        Me.tplAllocation.Controls.Add(Me.TableLayoutPanel3, 0, 2)
        Me.tplAllocation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tplAllocation.Location = New System.Drawing.Point(0, 0)
        Me.tplAllocation.Name = "tplAllocation"
        Me.tplAllocation.RowCount = 3
        Me.tplAllocation.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 9.072978!))
        Me.tplAllocation.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 73.37278!))
        Me.tplAllocation.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 17.357!))
        Me.tplAllocation.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tplAllocation.Size = New System.Drawing.Size(978, 570)
        Me.tplAllocation.TabIndex = 0
        '
        'grdCosts
        '
        Appearance57.BackColor = System.Drawing.SystemColors.Window
        Appearance57.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.grdCosts.DisplayLayout.Appearance = Appearance57
        Me.grdCosts.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.grdCosts.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance58.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance58.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance58.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance58.BorderColor = System.Drawing.SystemColors.Window
        Me.grdCosts.DisplayLayout.GroupByBox.Appearance = Appearance58
        Appearance59.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdCosts.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance59
        Me.grdCosts.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance60.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance60.BackColor2 = System.Drawing.SystemColors.Control
        Appearance60.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance60.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdCosts.DisplayLayout.GroupByBox.PromptAppearance = Appearance60
        Me.grdCosts.DisplayLayout.MaxColScrollRegions = 1
        Me.grdCosts.DisplayLayout.MaxRowScrollRegions = 1
        Appearance61.BackColor = System.Drawing.SystemColors.Window
        Appearance61.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grdCosts.DisplayLayout.Override.ActiveCellAppearance = Appearance61
        Appearance62.BackColor = System.Drawing.SystemColors.HighlightText
        Appearance62.ForeColor = System.Drawing.SystemColors.MenuText
        Me.grdCosts.DisplayLayout.Override.ActiveRowAppearance = Appearance62
        Me.grdCosts.DisplayLayout.Override.AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.NotAllowed
        Me.grdCosts.DisplayLayout.Override.AllowColSwapping = Infragistics.Win.UltraWinGrid.AllowColSwapping.NotAllowed
        Me.grdCosts.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.grdCosts.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance63.BackColor = System.Drawing.SystemColors.Window
        Me.grdCosts.DisplayLayout.Override.CardAreaAppearance = Appearance63
        Appearance64.BorderColor = System.Drawing.Color.Silver
        Appearance64.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.grdCosts.DisplayLayout.Override.CellAppearance = Appearance64
        Me.grdCosts.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.grdCosts.DisplayLayout.Override.CellPadding = 0
        Appearance65.BackColor = System.Drawing.SystemColors.Control
        Appearance65.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance65.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance65.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance65.BorderColor = System.Drawing.SystemColors.Window
        Me.grdCosts.DisplayLayout.Override.GroupByRowAppearance = Appearance65
        Appearance66.TextHAlignAsString = "Left"
        Me.grdCosts.DisplayLayout.Override.HeaderAppearance = Appearance66
        Me.grdCosts.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance67.BackColor = System.Drawing.SystemColors.Window
        Appearance67.BorderColor = System.Drawing.Color.Silver
        Me.grdCosts.DisplayLayout.Override.RowAppearance = Appearance67
        Me.grdCosts.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance68.BackColor = System.Drawing.SystemColors.ControlLight
        Me.grdCosts.DisplayLayout.Override.TemplateAddRowAppearance = Appearance68
        Me.grdCosts.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.grdCosts.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.grdCosts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdCosts.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdCosts.Location = New System.Drawing.Point(3, 54)
        Me.grdCosts.Name = "grdCosts"
        Me.grdCosts.Size = New System.Drawing.Size(972, 413)
        Me.grdCosts.TabIndex = 19
        Me.grdCosts.Text = "UltraGrid1"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Panel1.Controls.Add(Me.lblItems)
        Me.Panel1.Controls.Add(Me.CslLabel7)
        Me.Panel1.Controls.Add(Me.CslLabel5)
        Me.Panel1.Controls.Add(Me.lblTotal)
        Me.Panel1.Controls.Add(Me.lblHours)
        Me.Panel1.Controls.Add(Me.btnGo)
        Me.Panel1.Controls.Add(Me.ddlSource)
        Me.Panel1.Controls.Add(Me.chkShowAll)
        Me.Panel1.Controls.Add(Me.dteTo)
        Me.Panel1.Controls.Add(Me.lblTo)
        Me.Panel1.Controls.Add(Me.dteFrom)
        Me.Panel1.Controls.Add(Me.chkToggleSelectAll)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(3, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(972, 45)
        Me.Panel1.TabIndex = 16
        '
        'lblItems
        '
        Me.lblItems.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance69.BackColor = System.Drawing.Color.White
        Appearance69.BorderColor = System.Drawing.Color.DarkGray
        Appearance69.TextHAlignAsString = "Right"
        Appearance69.TextVAlignAsString = "Middle"
        Me.lblItems.Appearance = Appearance69
        Me.lblItems.BorderStyleOuter = Infragistics.Win.UIElementBorderStyle.Solid
        Me.lblItems.Location = New System.Drawing.Point(677, 10)
        Me.lblItems.Name = "lblItems"
        Me.lblItems.Padding = New System.Drawing.Size(2, 0)
        Me.lblItems.Size = New System.Drawing.Size(26, 23)
        Me.lblItems.TabIndex = 25
        Me.lblItems.UseMnemonic = False
        Me.lblItems.Visible = False
        '
        'CslLabel7
        '
        Me.CslLabel7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance70.TextVAlignAsString = "Middle"
        Me.CslLabel7.Appearance = Appearance70
        Me.CslLabel7.Location = New System.Drawing.Point(824, 9)
        Me.CslLabel7.Name = "CslLabel7"
        Me.CslLabel7.Size = New System.Drawing.Size(54, 22)
        Me.CslLabel7.TabIndex = 24
        Me.CslLabel7.Text = "Charge :"
        Me.CslLabel7.UseMnemonic = False
        '
        'CslLabel5
        '
        Me.CslLabel5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance71.TextVAlignAsString = "Middle"
        Me.CslLabel5.Appearance = Appearance71
        Me.CslLabel5.Location = New System.Drawing.Point(709, 10)
        Me.CslLabel5.Name = "CslLabel5"
        Me.CslLabel5.Size = New System.Drawing.Size(45, 22)
        Me.CslLabel5.TabIndex = 23
        Me.CslLabel5.Text = "Hours :"
        Me.CslLabel5.UseMnemonic = False
        '
        'lblTotal
        '
        Me.lblTotal.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance72.BackColor = System.Drawing.Color.White
        Appearance72.BorderColor = System.Drawing.Color.DarkGray
        Appearance72.TextHAlignAsString = "Right"
        Appearance72.TextVAlignAsString = "Middle"
        Me.lblTotal.Appearance = Appearance72
        Me.lblTotal.BorderStyleOuter = Infragistics.Win.UIElementBorderStyle.Solid
        Me.lblTotal.Location = New System.Drawing.Point(882, 9)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Padding = New System.Drawing.Size(2, 0)
        Me.lblTotal.Size = New System.Drawing.Size(78, 23)
        Me.lblTotal.TabIndex = 22
        Me.lblTotal.Text = "0"
        Me.lblTotal.UseMnemonic = False
        '
        'lblHours
        '
        Me.lblHours.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance73.BackColor = System.Drawing.Color.White
        Appearance73.BorderColor = System.Drawing.Color.DarkGray
        Appearance73.TextHAlignAsString = "Right"
        Appearance73.TextVAlignAsString = "Middle"
        Me.lblHours.Appearance = Appearance73
        Me.lblHours.BorderStyleOuter = Infragistics.Win.UIElementBorderStyle.Solid
        Me.lblHours.Location = New System.Drawing.Point(760, 10)
        Me.lblHours.Name = "lblHours"
        Me.lblHours.Padding = New System.Drawing.Size(2, 0)
        Me.lblHours.Size = New System.Drawing.Size(58, 23)
        Me.lblHours.TabIndex = 21
        Me.lblHours.Text = "0"
        Me.lblHours.UseMnemonic = False
        '
        'btnGo
        '
        Me.btnGo.Location = New System.Drawing.Point(553, 10)
        Me.btnGo.Name = "btnGo"
        Me.btnGo.Size = New System.Drawing.Size(27, 23)
        Me.btnGo.TabIndex = 20
        Me.btnGo.TabStop = False
        '
        'ddlSource
        '
        Me.ddlSource.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.ddlSource.Location = New System.Drawing.Point(421, 11)
        Me.ddlSource.MaxDropDownItems = 15
        Me.ddlSource.Name = "ddlSource"
        Me.ddlSource.ShowOverflowIndicator = True
        Me.ddlSource.Size = New System.Drawing.Size(126, 22)
        Me.ddlSource.TabIndex = 19
        '
        'chkShowAll
        '
        Me.chkShowAll.Location = New System.Drawing.Point(349, 13)
        Me.chkShowAll.Name = "chkShowAll"
        Me.chkShowAll.Size = New System.Drawing.Size(77, 20)
        Me.chkShowAll.TabIndex = 18
        Me.chkShowAll.Text = "Show All"
        '
        'dteTo
        '
        Me.dteTo.DateTime = New Date(2006, 9, 2, 0, 0, 0, 0)
        Me.dteTo.FormatString = "dd MMMM yyyy"
        Me.dteTo.Location = New System.Drawing.Point(202, 10)
        Me.dteTo.Name = "dteTo"
        Me.dteTo.Nullable = False
        Me.dteTo.Size = New System.Drawing.Size(130, 22)
        Me.dteTo.TabIndex = 17
        Me.dteTo.Value = New Date(2006, 9, 2, 0, 0, 0, 0)
        '
        'lblTo
        '
        Appearance74.FontData.BoldAsString = "True"
        Appearance74.ForeColor = System.Drawing.Color.RoyalBlue
        Appearance74.TextVAlignAsString = "Middle"
        Me.lblTo.Appearance = Appearance74
        Me.lblTo.Location = New System.Drawing.Point(186, 9)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Size = New System.Drawing.Size(10, 23)
        Me.lblTo.TabIndex = 17
        Me.lblTo.Text = "-"
        Me.lblTo.UseMnemonic = False
        '
        'dteFrom
        '
        Me.dteFrom.DateTime = New Date(2006, 9, 2, 0, 0, 0, 0)
        Me.dteFrom.FormatString = "dd MMMM yyyy"
        Me.dteFrom.Location = New System.Drawing.Point(50, 9)
        Me.dteFrom.Name = "dteFrom"
        Me.dteFrom.Nullable = False
        Me.dteFrom.Size = New System.Drawing.Size(130, 22)
        Me.dteFrom.TabIndex = 15
        Me.dteFrom.Value = New Date(2006, 9, 2, 0, 0, 0, 0)
        '
        'chkToggleSelectAll
        '
        Me.chkToggleSelectAll.Location = New System.Drawing.Point(16, 13)
        Me.chkToggleSelectAll.Name = "chkToggleSelectAll"
        Me.chkToggleSelectAll.Size = New System.Drawing.Size(28, 14)
        Me.chkToggleSelectAll.TabIndex = 14
        Me.chkToggleSelectAll.Text = "|"
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 2
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 7.184241!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 92.81576!))
        Me.TableLayoutPanel3.Controls.Add(Me.CslLabel8, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.opsOptions, 1, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.ckhDates, 1, 0)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(3, 473)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 2
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 24.70588!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 75.29412!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(972, 94)
        Me.TableLayoutPanel3.TabIndex = 17
        '
        'CslLabel8
        '
        Appearance75.TextVAlignAsString = "Middle"
        Me.CslLabel8.Appearance = Appearance75
        Me.CslLabel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CslLabel8.Location = New System.Drawing.Point(3, 3)
        Me.CslLabel8.Name = "CslLabel8"
        Me.CslLabel8.Size = New System.Drawing.Size(63, 17)
        Me.CslLabel8.TabIndex = 24
        Me.CslLabel8.Text = "Options :"
        Me.CslLabel8.UseMnemonic = False
        '
        'opsOptions
        '
        Me.opsOptions.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.opsOptions.Dock = System.Windows.Forms.DockStyle.Fill
        ValueListItem1.DataValue = "1"
        ValueListItem1.DisplayText = "No Cost Allocation - just produce an invoice"
        ValueListItem2.DataValue = "2"
        ValueListItem2.DisplayText = "Allocate Costs To A Manual Invoice - invoice lines will be manually created or s" & _
            "elected from standards"
        ValueListItem3.DataValue = "3"
        ValueListItem3.DisplayText = "Populate Invoice With Allocated Costs - selected cost rows will be added as sepa" & _
            "rate lines in the invoice"
        Me.opsOptions.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem1, ValueListItem2, ValueListItem3})
        Me.opsOptions.ItemSpacingVertical = 4
        Me.opsOptions.Location = New System.Drawing.Point(72, 26)
        Me.opsOptions.Name = "opsOptions"
        Me.opsOptions.Size = New System.Drawing.Size(897, 65)
        Me.opsOptions.TabIndex = 25
        Me.opsOptions.TextIndentation = 3
        '
        'ckhDates
        '
        Me.ckhDates.Dock = System.Windows.Forms.DockStyle.Right
        Me.ckhDates.Location = New System.Drawing.Point(848, 3)
        Me.ckhDates.Name = "ckhDates"
        Me.ckhDates.Size = New System.Drawing.Size(121, 17)
        Me.ckhDates.TabIndex = 26
        Me.ckhDates.Text = "Add Dates to Memo"
        Me.ckhDates.Visible = False
        '
        'UltraTabPageControl2
        '
        Me.UltraTabPageControl2.Controls.Add(Me.TableLayoutPanel6)
        Me.UltraTabPageControl2.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl2.Name = "UltraTabPageControl2"
        Me.UltraTabPageControl2.Size = New System.Drawing.Size(978, 570)
        '
        'TableLayoutPanel6
        '
        Me.TableLayoutPanel6.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel6.ColumnCount = 1
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel6.Controls.Add(Me.grdInvoiceLines, 0, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.TableLayoutPanel7, 0, 1)
        Me.TableLayoutPanel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel6.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel6.Name = "TableLayoutPanel6"
        Me.TableLayoutPanel6.RowCount = 2
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 84.02367!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 15.97633!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel6.Size = New System.Drawing.Size(978, 570)
        Me.TableLayoutPanel6.TabIndex = 0
        '
        'grdInvoiceLines
        '
        Me.grdInvoiceLines.ContextMenuStrip = Me.ctmInvoiceLines
        Appearance76.BackColor = System.Drawing.SystemColors.Window
        Appearance76.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.grdInvoiceLines.DisplayLayout.Appearance = Appearance76
        Me.grdInvoiceLines.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.grdInvoiceLines.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance77.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance77.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance77.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance77.BorderColor = System.Drawing.SystemColors.Window
        Me.grdInvoiceLines.DisplayLayout.GroupByBox.Appearance = Appearance77
        Appearance78.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdInvoiceLines.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance78
        Me.grdInvoiceLines.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance79.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance79.BackColor2 = System.Drawing.SystemColors.Control
        Appearance79.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance79.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdInvoiceLines.DisplayLayout.GroupByBox.PromptAppearance = Appearance79
        Me.grdInvoiceLines.DisplayLayout.MaxColScrollRegions = 1
        Me.grdInvoiceLines.DisplayLayout.MaxRowScrollRegions = 1
        Appearance80.BackColor = System.Drawing.SystemColors.Window
        Appearance80.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grdInvoiceLines.DisplayLayout.Override.ActiveCellAppearance = Appearance80
        Appearance81.BackColor = System.Drawing.SystemColors.HighlightText
        Appearance81.ForeColor = System.Drawing.SystemColors.MenuText
        Me.grdInvoiceLines.DisplayLayout.Override.ActiveRowAppearance = Appearance81
        Me.grdInvoiceLines.DisplayLayout.Override.AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.NotAllowed
        Me.grdInvoiceLines.DisplayLayout.Override.AllowColSwapping = Infragistics.Win.UltraWinGrid.AllowColSwapping.NotAllowed
        Me.grdInvoiceLines.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.grdInvoiceLines.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance82.BackColor = System.Drawing.SystemColors.Window
        Me.grdInvoiceLines.DisplayLayout.Override.CardAreaAppearance = Appearance82
        Appearance83.BorderColor = System.Drawing.Color.Silver
        Appearance83.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.grdInvoiceLines.DisplayLayout.Override.CellAppearance = Appearance83
        Me.grdInvoiceLines.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.grdInvoiceLines.DisplayLayout.Override.CellPadding = 0
        Appearance84.BackColor = System.Drawing.SystemColors.Control
        Appearance84.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance84.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance84.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance84.BorderColor = System.Drawing.SystemColors.Window
        Me.grdInvoiceLines.DisplayLayout.Override.GroupByRowAppearance = Appearance84
        Appearance85.TextHAlignAsString = "Left"
        Me.grdInvoiceLines.DisplayLayout.Override.HeaderAppearance = Appearance85
        Me.grdInvoiceLines.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance86.BackColor = System.Drawing.SystemColors.Window
        Appearance86.BorderColor = System.Drawing.Color.Silver
        Me.grdInvoiceLines.DisplayLayout.Override.RowAppearance = Appearance86
        Me.grdInvoiceLines.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance87.BackColor = System.Drawing.SystemColors.ControlLight
        Me.grdInvoiceLines.DisplayLayout.Override.TemplateAddRowAppearance = Appearance87
        Me.grdInvoiceLines.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.grdInvoiceLines.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.grdInvoiceLines.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdInvoiceLines.Location = New System.Drawing.Point(3, 3)
        Me.grdInvoiceLines.Name = "grdInvoiceLines"
        Me.grdInvoiceLines.Size = New System.Drawing.Size(972, 472)
        Me.grdInvoiceLines.TabIndex = 5
        Me.grdInvoiceLines.Text = "UltraGrid1"
        '
        'ctmInvoiceLines
        '
        Me.ctmInvoiceLines.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnUseDraftAllocation, Me.btnUseNewAllocation})
        Me.ctmInvoiceLines.Name = "ctmInvoiceLines"
        Me.ctmInvoiceLines.Size = New System.Drawing.Size(177, 48)
        '
        'btnUseDraftAllocation
        '
        Me.btnUseDraftAllocation.Name = "btnUseDraftAllocation"
        Me.btnUseDraftAllocation.Size = New System.Drawing.Size(176, 22)
        Me.btnUseDraftAllocation.Text = "Use draft allocation"
        '
        'btnUseNewAllocation
        '
        Me.btnUseNewAllocation.Name = "btnUseNewAllocation"
        Me.btnUseNewAllocation.Size = New System.Drawing.Size(176, 22)
        Me.btnUseNewAllocation.Text = "Use new allocation"
        '
        'TableLayoutPanel7
        '
        Me.TableLayoutPanel7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel7.ColumnCount = 5
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 406.0!))
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 97.0!))
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.TableLayoutPanel7.Controls.Add(Me.lblCharge, 4, 0)
        Me.TableLayoutPanel7.Controls.Add(Me.lblAllocated, 4, 1)
        Me.TableLayoutPanel7.Controls.Add(Me.lblWriteOff, 4, 2)
        Me.TableLayoutPanel7.Controls.Add(Me.CslLabel3, 3, 0)
        Me.TableLayoutPanel7.Controls.Add(Me.CslLabel19, 3, 1)
        Me.TableLayoutPanel7.Controls.Add(Me.CslLabel20, 3, 2)
        Me.TableLayoutPanel7.Controls.Add(Me.lblTax, 2, 1)
        Me.TableLayoutPanel7.Controls.Add(Me.lblPhase, 2, 0)
        Me.TableLayoutPanel7.Location = New System.Drawing.Point(3, 491)
        Me.TableLayoutPanel7.Name = "TableLayoutPanel7"
        Me.TableLayoutPanel7.RowCount = 3
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33334!))
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33334!))
        Me.TableLayoutPanel7.Size = New System.Drawing.Size(972, 76)
        Me.TableLayoutPanel7.TabIndex = 6
        '
        'lblCharge
        '
        Me.lblCharge.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance88.BackColor = System.Drawing.Color.White
        Appearance88.BorderColor = System.Drawing.Color.DarkGray
        Appearance88.TextHAlignAsString = "Right"
        Appearance88.TextVAlignAsString = "Middle"
        Me.lblCharge.Appearance = Appearance88
        Me.lblCharge.BorderStyleOuter = Infragistics.Win.UIElementBorderStyle.Solid
        Me.lblCharge.Location = New System.Drawing.Point(891, 3)
        Me.lblCharge.Name = "lblCharge"
        Me.lblCharge.Padding = New System.Drawing.Size(2, 0)
        Me.lblCharge.Size = New System.Drawing.Size(78, 19)
        Me.lblCharge.TabIndex = 23
        Me.lblCharge.Text = "0"
        Me.lblCharge.UseMnemonic = False
        '
        'lblAllocated
        '
        Me.lblAllocated.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance89.BackColor = System.Drawing.Color.White
        Appearance89.BorderColor = System.Drawing.Color.DarkGray
        Appearance89.TextHAlignAsString = "Right"
        Appearance89.TextVAlignAsString = "Middle"
        Me.lblAllocated.Appearance = Appearance89
        Me.lblAllocated.BorderStyleOuter = Infragistics.Win.UIElementBorderStyle.Solid
        Me.lblAllocated.Location = New System.Drawing.Point(891, 28)
        Me.lblAllocated.Name = "lblAllocated"
        Me.lblAllocated.Padding = New System.Drawing.Size(2, 0)
        Me.lblAllocated.Size = New System.Drawing.Size(78, 19)
        Me.lblAllocated.TabIndex = 24
        Me.lblAllocated.Text = "0"
        Me.lblAllocated.UseMnemonic = False
        '
        'lblWriteOff
        '
        Me.lblWriteOff.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance90.BackColor = System.Drawing.Color.White
        Appearance90.BorderColor = System.Drawing.Color.DarkGray
        Appearance90.TextHAlignAsString = "Right"
        Appearance90.TextVAlignAsString = "Middle"
        Me.lblWriteOff.Appearance = Appearance90
        Me.lblWriteOff.BorderStyleOuter = Infragistics.Win.UIElementBorderStyle.Solid
        Me.lblWriteOff.Location = New System.Drawing.Point(891, 53)
        Me.lblWriteOff.Name = "lblWriteOff"
        Me.lblWriteOff.Padding = New System.Drawing.Size(2, 0)
        Me.lblWriteOff.Size = New System.Drawing.Size(78, 19)
        Me.lblWriteOff.TabIndex = 25
        Me.lblWriteOff.Text = "0"
        Me.lblWriteOff.UseMnemonic = False
        '
        'CslLabel3
        '
        Appearance91.TextVAlignAsString = "Middle"
        Me.CslLabel3.Appearance = Appearance91
        Me.CslLabel3.Location = New System.Drawing.Point(785, 3)
        Me.CslLabel3.Name = "CslLabel3"
        Me.CslLabel3.Size = New System.Drawing.Size(54, 19)
        Me.CslLabel3.TabIndex = 26
        Me.CslLabel3.Text = "Charge :"
        Me.CslLabel3.UseMnemonic = False
        '
        'CslLabel19
        '
        Appearance92.TextVAlignAsString = "Middle"
        Me.CslLabel19.Appearance = Appearance92
        Me.CslLabel19.Location = New System.Drawing.Point(785, 28)
        Me.CslLabel19.Name = "CslLabel19"
        Me.CslLabel19.Size = New System.Drawing.Size(65, 19)
        Me.CslLabel19.TabIndex = 27
        Me.CslLabel19.Text = "Allocated :"
        Me.CslLabel19.UseMnemonic = False
        '
        'CslLabel20
        '
        Appearance93.TextVAlignAsString = "Middle"
        Me.CslLabel20.Appearance = Appearance93
        Me.CslLabel20.Location = New System.Drawing.Point(785, 53)
        Me.CslLabel20.Name = "CslLabel20"
        Me.CslLabel20.Size = New System.Drawing.Size(78, 19)
        Me.CslLabel20.TabIndex = 28
        Me.CslLabel20.Text = "Write Off :"
        Me.CslLabel20.UseMnemonic = False
        '
        'lblTax
        '
        Me.lblTax.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance94.BackColor = System.Drawing.Color.White
        Appearance94.BorderColor = System.Drawing.Color.DarkGray
        Appearance94.TextHAlignAsString = "Right"
        Appearance94.TextVAlignAsString = "Middle"
        Me.lblTax.Appearance = Appearance94
        Me.lblTax.BorderStyleOuter = Infragistics.Win.UIElementBorderStyle.Solid
        Me.lblTax.Location = New System.Drawing.Point(701, 28)
        Me.lblTax.Name = "lblTax"
        Me.lblTax.Padding = New System.Drawing.Size(2, 0)
        Me.lblTax.Size = New System.Drawing.Size(78, 19)
        Me.lblTax.TabIndex = 29
        Me.lblTax.Text = "0"
        Me.lblTax.UseMnemonic = False
        Me.lblTax.Visible = False
        '
        'lblPhase
        '
        Appearance95.TextVAlignAsString = "Middle"
        Me.lblPhase.Appearance = Appearance95
        Me.lblPhase.Location = New System.Drawing.Point(688, 3)
        Me.lblPhase.Name = "lblPhase"
        Me.lblPhase.Size = New System.Drawing.Size(91, 19)
        Me.lblPhase.TabIndex = 30
        Me.lblPhase.Text = "Phase x Totals:"
        Me.lblPhase.UseMnemonic = False
        '
        'UltraTabPageControl4
        '
        Me.UltraTabPageControl4.Controls.Add(Me.TableLayoutPanel8)
        Me.UltraTabPageControl4.Location = New System.Drawing.Point(1, 23)
        Me.UltraTabPageControl4.Name = "UltraTabPageControl4"
        Me.UltraTabPageControl4.Size = New System.Drawing.Size(978, 570)
        '
        'TableLayoutPanel8
        '
        Me.TableLayoutPanel8.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel8.ColumnCount = 4
        Me.TableLayoutPanel8.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel8.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 69.0!))
        Me.TableLayoutPanel8.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 772.0!))
        Me.TableLayoutPanel8.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel8.Controls.Add(Me.CslLabel18, 2, 1)
        Me.TableLayoutPanel8.Controls.Add(Me.grdInvoiceSummary, 2, 2)
        Me.TableLayoutPanel8.Controls.Add(Me.CslLabel16, 1, 1)
        Me.TableLayoutPanel8.Controls.Add(Me.CslLabel24, 1, 4)
        Me.TableLayoutPanel8.Controls.Add(Me.chkProforma, 2, 4)
        Me.TableLayoutPanel8.Controls.Add(Me.CslLabel25, 1, 5)
        Me.TableLayoutPanel8.Controls.Add(Me.chkVATOnly, 2, 5)
        Me.TableLayoutPanel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel8.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel8.Name = "TableLayoutPanel8"
        Me.TableLayoutPanel8.RowCount = 8
        Me.TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 15.0!))
        Me.TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 205.0!))
        Me.TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 13.0!))
        Me.TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.TableLayoutPanel8.Size = New System.Drawing.Size(978, 570)
        Me.TableLayoutPanel8.TabIndex = 0
        '
        'CslLabel18
        '
        Me.CslLabel18.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance96.BackColor = System.Drawing.Color.CornflowerBlue
        Appearance96.BackColor2 = System.Drawing.Color.White
        Appearance96.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Me.CslLabel18.Appearance = Appearance96
        Me.CslLabel18.Location = New System.Drawing.Point(92, 32)
        Me.CslLabel18.Name = "CslLabel18"
        Me.CslLabel18.Size = New System.Drawing.Size(766, 1)
        Me.CslLabel18.TabIndex = 56
        Me.CslLabel18.UseMnemonic = False
        '
        'grdInvoiceSummary
        '
        Appearance97.BackColor = System.Drawing.SystemColors.Window
        Appearance97.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.grdInvoiceSummary.DisplayLayout.Appearance = Appearance97
        Me.grdInvoiceSummary.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.grdInvoiceSummary.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance98.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance98.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance98.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance98.BorderColor = System.Drawing.SystemColors.Window
        Me.grdInvoiceSummary.DisplayLayout.GroupByBox.Appearance = Appearance98
        Appearance99.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdInvoiceSummary.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance99
        Me.grdInvoiceSummary.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance100.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance100.BackColor2 = System.Drawing.SystemColors.Control
        Appearance100.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance100.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdInvoiceSummary.DisplayLayout.GroupByBox.PromptAppearance = Appearance100
        Me.grdInvoiceSummary.DisplayLayout.MaxColScrollRegions = 1
        Me.grdInvoiceSummary.DisplayLayout.MaxRowScrollRegions = 1
        Appearance101.BackColor = System.Drawing.SystemColors.Window
        Appearance101.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grdInvoiceSummary.DisplayLayout.Override.ActiveCellAppearance = Appearance101
        Appearance102.BackColor = System.Drawing.SystemColors.HighlightText
        Appearance102.ForeColor = System.Drawing.SystemColors.MenuText
        Me.grdInvoiceSummary.DisplayLayout.Override.ActiveRowAppearance = Appearance102
        Me.grdInvoiceSummary.DisplayLayout.Override.AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.NotAllowed
        Me.grdInvoiceSummary.DisplayLayout.Override.AllowColSwapping = Infragistics.Win.UltraWinGrid.AllowColSwapping.NotAllowed
        Me.grdInvoiceSummary.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.grdInvoiceSummary.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance103.BackColor = System.Drawing.SystemColors.Window
        Me.grdInvoiceSummary.DisplayLayout.Override.CardAreaAppearance = Appearance103
        Appearance104.BorderColor = System.Drawing.Color.Silver
        Appearance104.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.grdInvoiceSummary.DisplayLayout.Override.CellAppearance = Appearance104
        Me.grdInvoiceSummary.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.grdInvoiceSummary.DisplayLayout.Override.CellPadding = 0
        Appearance105.BackColor = System.Drawing.SystemColors.Control
        Appearance105.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance105.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance105.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance105.BorderColor = System.Drawing.SystemColors.Window
        Me.grdInvoiceSummary.DisplayLayout.Override.GroupByRowAppearance = Appearance105
        Appearance106.TextHAlignAsString = "Left"
        Me.grdInvoiceSummary.DisplayLayout.Override.HeaderAppearance = Appearance106
        Me.grdInvoiceSummary.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance107.BackColor = System.Drawing.SystemColors.Window
        Appearance107.BorderColor = System.Drawing.Color.Silver
        Me.grdInvoiceSummary.DisplayLayout.Override.RowAppearance = Appearance107
        Me.grdInvoiceSummary.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance108.BackColor = System.Drawing.SystemColors.ControlLight
        Me.grdInvoiceSummary.DisplayLayout.Override.TemplateAddRowAppearance = Appearance108
        Me.grdInvoiceSummary.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.grdInvoiceSummary.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.grdInvoiceSummary.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdInvoiceSummary.Location = New System.Drawing.Point(92, 43)
        Me.grdInvoiceSummary.Name = "grdInvoiceSummary"
        Me.grdInvoiceSummary.Size = New System.Drawing.Size(766, 199)
        Me.grdInvoiceSummary.TabIndex = 54
        Me.grdInvoiceSummary.Text = "UltraGrid1"
        '
        'CslLabel16
        '
        Appearance109.TextVAlignAsString = "Middle"
        Me.CslLabel16.Appearance = Appearance109
        Me.CslLabel16.Location = New System.Drawing.Point(23, 28)
        Me.CslLabel16.Name = "CslLabel16"
        Me.CslLabel16.Size = New System.Drawing.Size(54, 9)
        Me.CslLabel16.TabIndex = 55
        Me.CslLabel16.Text = "Summary"
        Me.CslLabel16.UseMnemonic = False
        '
        'CslLabel24
        '
        Appearance110.TextVAlignAsString = "Middle"
        Me.CslLabel24.Appearance = Appearance110
        Me.CslLabel24.Location = New System.Drawing.Point(23, 261)
        Me.CslLabel24.Name = "CslLabel24"
        Me.CslLabel24.Size = New System.Drawing.Size(54, 19)
        Me.CslLabel24.TabIndex = 58
        Me.CslLabel24.Text = "Proforma:"
        Me.CslLabel24.UseMnemonic = False
        '
        'chkProforma
        '
        Me.chkProforma.BackColor = System.Drawing.Color.Transparent
        Me.chkProforma.BackColorInternal = System.Drawing.Color.Transparent
        Me.chkProforma.Location = New System.Drawing.Point(92, 261)
        Me.chkProforma.Name = "chkProforma"
        Me.chkProforma.Size = New System.Drawing.Size(236, 19)
        Me.chkProforma.TabIndex = 59
        Me.chkProforma.Text = "Create Invoice but do not update ledgers"
        '
        'CslLabel25
        '
        Me.CslLabel25.Appearance = Appearance110
        Me.CslLabel25.Location = New System.Drawing.Point(23, 286)
        Me.CslLabel25.Name = "CslLabel25"
        Me.CslLabel25.Size = New System.Drawing.Size(54, 19)
        Me.CslLabel25.TabIndex = 60
        Me.CslLabel25.Text = "VAT Only:"
        Me.CslLabel25.UseMnemonic = False
        '
        'chkVATOnly
        '
        Me.chkVATOnly.BackColor = System.Drawing.Color.Transparent
        Me.chkVATOnly.BackColorInternal = System.Drawing.Color.Transparent
        Me.chkVATOnly.Location = New System.Drawing.Point(92, 286)
        Me.chkVATOnly.Name = "chkVATOnly"
        Me.chkVATOnly.Size = New System.Drawing.Size(300, 19)
        Me.chkVATOnly.TabIndex = 61
        Me.chkVATOnly.Text = "Create Invoice with no Net Value, VAT Values only"
        '
        'tab1
        '
        Me.tab1.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.tab1.Controls.Add(Me.UltraTabPageControl1)
        Me.tab1.Controls.Add(Me.UltraTabPageControl2)
        Me.tab1.Controls.Add(Me.UltraTabPageControl3)
        Me.tab1.Controls.Add(Me.UltraTabPageControl4)
        Me.tab1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tab1.Location = New System.Drawing.Point(0, 31)
        Me.tab1.Name = "tab1"
        Me.tab1.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.tab1.Size = New System.Drawing.Size(982, 596)
        Me.tab1.TabIndex = 11
        UltraTab1.TabPage = Me.UltraTabPageControl1
        UltraTab1.Text = "Invoice Data"
        UltraTab3.TabPage = Me.UltraTabPageControl3
        UltraTab3.Text = "Cost Allocation"
        UltraTab2.TabPage = Me.UltraTabPageControl2
        UltraTab2.Text = "Invoice Lines"
        UltraTab4.TabPage = Me.UltraTabPageControl4
        UltraTab4.Text = "Invoice Production"
        Me.tab1.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab3, UltraTab2, UltraTab4})
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(978, 570)
        '
        'btnNext
        '
        Me.btnNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance111.BackColor = System.Drawing.Color.White
        Appearance111.BackColor2 = System.Drawing.Color.DarkGray
        Appearance111.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance111.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnNext.Appearance = Appearance111
        Me.btnNext.Enabled = False
        Me.btnNext.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance112.BackColor = System.Drawing.Color.Silver
        Appearance112.BackColor2 = System.Drawing.Color.White
        Appearance112.BackGradientStyle = Infragistics.Win.GradientStyle.ForwardDiagonal
        Me.btnNext.HotTrackAppearance = Appearance112
        Me.btnNext.Location = New System.Drawing.Point(807, 635)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(88, 23)
        Me.btnNext.TabIndex = 9
        Me.btnNext.Text = "Next >>>"
        Me.btnNext.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnNext.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnNext.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.ColumnCount = 2
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 7.068366!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 92.93163!))
        Me.TableLayoutPanel4.Controls.Add(Me.CslLabel10, 1, 0)
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 1
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(200, 100)
        Me.TableLayoutPanel4.TabIndex = 0
        '
        'CslLabel10
        '
        Me.CslLabel10.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance113.BackColor = System.Drawing.Color.CornflowerBlue
        Appearance113.BackColor2 = System.Drawing.Color.White
        Appearance113.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Me.CslLabel10.Appearance = Appearance113
        Me.CslLabel10.Location = New System.Drawing.Point(17, 49)
        Me.CslLabel10.Name = "CslLabel10"
        Me.CslLabel10.Size = New System.Drawing.Size(180, 1)
        Me.CslLabel10.TabIndex = 14
        Me.CslLabel10.UseMnemonic = False
        '
        'CslLabel11
        '
        Appearance114.TextVAlignAsString = "Middle"
        Me.CslLabel11.Appearance = Appearance114
        Me.CslLabel11.Location = New System.Drawing.Point(3, 3)
        Me.CslLabel11.Name = "CslLabel11"
        Me.CslLabel11.Size = New System.Drawing.Size(54, 8)
        Me.CslLabel11.TabIndex = 13
        Me.CslLabel11.Text = "Client"
        Me.CslLabel11.UseMnemonic = False
        '
        'btnBack
        '
        Me.btnBack.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance115.BackColor = System.Drawing.Color.White
        Appearance115.BackColor2 = System.Drawing.Color.DarkGray
        Appearance115.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance115.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnBack.Appearance = Appearance115
        Me.btnBack.Enabled = False
        Me.btnBack.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance116.BackColor = System.Drawing.Color.Silver
        Appearance116.BackColor2 = System.Drawing.Color.White
        Appearance116.BackGradientStyle = Infragistics.Win.GradientStyle.ForwardDiagonal
        Me.btnBack.HotTrackAppearance = Appearance116
        Me.btnBack.Location = New System.Drawing.Point(713, 635)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(88, 23)
        Me.btnBack.TabIndex = 14
        Me.btnBack.Text = "<<< Back"
        Me.btnBack.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnBack.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnBack.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'btnAddLine
        '
        Me.btnAddLine.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Appearance117.BackColor = System.Drawing.Color.White
        Appearance117.BackColor2 = System.Drawing.Color.DarkGray
        Appearance117.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance117.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnAddLine.Appearance = Appearance117
        Me.btnAddLine.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance118.BackColor = System.Drawing.Color.Silver
        Appearance118.BackColor2 = System.Drawing.Color.White
        Appearance118.BackGradientStyle = Infragistics.Win.GradientStyle.ForwardDiagonal
        Me.btnAddLine.HotTrackAppearance = Appearance118
        Me.btnAddLine.Location = New System.Drawing.Point(12, 634)
        Me.btnAddLine.Name = "btnAddLine"
        Me.btnAddLine.Size = New System.Drawing.Size(131, 23)
        Me.btnAddLine.TabIndex = 25
        Me.btnAddLine.Text = "Add Invoice Line"
        Me.btnAddLine.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAddLine.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAddLine.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.btnAddLine.Visible = False
        '
        'btnDeleteLine
        '
        Me.btnDeleteLine.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Appearance119.BackColor = System.Drawing.Color.White
        Appearance119.BackColor2 = System.Drawing.Color.DarkGray
        Appearance119.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance119.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnDeleteLine.Appearance = Appearance119
        Me.btnDeleteLine.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance120.BackColor = System.Drawing.Color.Silver
        Appearance120.BackColor2 = System.Drawing.Color.White
        Appearance120.BackGradientStyle = Infragistics.Win.GradientStyle.ForwardDiagonal
        Me.btnDeleteLine.HotTrackAppearance = Appearance120
        Me.btnDeleteLine.Location = New System.Drawing.Point(149, 634)
        Me.btnDeleteLine.Name = "btnDeleteLine"
        Me.btnDeleteLine.Size = New System.Drawing.Size(131, 23)
        Me.btnDeleteLine.TabIndex = 26
        Me.btnDeleteLine.Text = "Delete Invoice Line"
        Me.btnDeleteLine.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnDeleteLine.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnDeleteLine.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.btnDeleteLine.Visible = False
        '
        'lblStatus
        '
        Appearance121.BackColor = System.Drawing.Color.White
        Appearance121.TextHAlignAsString = "Center"
        Appearance121.TextVAlignAsString = "Middle"
        Me.lblStatus.Appearance = Appearance121
        Me.lblStatus.BorderStyleOuter = Infragistics.Win.UIElementBorderStyle.Solid
        Me.lblStatus.Location = New System.Drawing.Point(12, 635)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(330, 23)
        Me.lblStatus.TabIndex = 27
        Me.lblStatus.UseMnemonic = False
        Me.lblStatus.Visible = False
        '
        'btnNewPhase
        '
        Me.btnNewPhase.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance122.BackColor = System.Drawing.Color.White
        Appearance122.BackColor2 = System.Drawing.Color.DarkGray
        Appearance122.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance122.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnNewPhase.Appearance = Appearance122
        Me.btnNewPhase.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance123.BackColor = System.Drawing.Color.Silver
        Appearance123.BackColor2 = System.Drawing.Color.White
        Appearance123.BackGradientStyle = Infragistics.Win.GradientStyle.ForwardDiagonal
        Me.btnNewPhase.HotTrackAppearance = Appearance123
        Me.btnNewPhase.Location = New System.Drawing.Point(587, 635)
        Me.btnNewPhase.Name = "btnNewPhase"
        Me.btnNewPhase.Size = New System.Drawing.Size(120, 23)
        Me.btnNewPhase.TabIndex = 28
        Me.btnNewPhase.Text = "<<< New Phase"
        Me.btnNewPhase.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnNewPhase.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnNewPhase.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.btnNewPhase.Visible = False
        '
        'btnAddress
        '
        Me.btnAddress.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Appearance124.BackColor = System.Drawing.Color.White
        Appearance124.BackColor2 = System.Drawing.Color.DarkGray
        Appearance124.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance124.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnAddress.Appearance = Appearance124
        Me.btnAddress.Enabled = False
        Me.btnAddress.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance125.BackColor = System.Drawing.Color.Silver
        Appearance125.BackColor2 = System.Drawing.Color.White
        Appearance125.BackGradientStyle = Infragistics.Win.GradientStyle.ForwardDiagonal
        Me.btnAddress.HotTrackAppearance = Appearance125
        Me.btnAddress.Location = New System.Drawing.Point(12, 634)
        Me.btnAddress.Name = "btnAddress"
        Me.btnAddress.Size = New System.Drawing.Size(117, 23)
        Me.btnAddress.TabIndex = 30
        Me.btnAddress.Text = "Change Address"
        Me.btnAddress.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAddress.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAddress.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'btnPreview
        '
        Me.btnPreview.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnPreview.Appearance = Appearance124
        Me.btnPreview.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.btnPreview.HotTrackAppearance = Appearance125
        Me.btnPreview.Location = New System.Drawing.Point(12, 634)
        Me.btnPreview.Name = "btnPreview"
        Me.btnPreview.Size = New System.Drawing.Size(117, 23)
        Me.btnPreview.TabIndex = 31
        Me.btnPreview.Text = "Preview Invoice"
        Me.btnPreview.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnPreview.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnPreview.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.btnPreview.Visible = False
        '
        'lblDraftIndicator
        '
        Me.lblDraftIndicator.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDraftIndicator.BackColor = System.Drawing.Color.LightPink
        Me.lblDraftIndicator.ForeColor = System.Drawing.Color.Red
        Me.lblDraftIndicator.Location = New System.Drawing.Point(349, 635)
        Me.lblDraftIndicator.Name = "lblDraftIndicator"
        Me.lblDraftIndicator.Size = New System.Drawing.Size(231, 23)
        Me.lblDraftIndicator.TabIndex = 32
        Me.lblDraftIndicator.Text = "DRAFT INVOICE"
        Me.lblDraftIndicator.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Invoice
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(982, 664)
        Me.Controls.Add(Me.lblDraftIndicator)
        Me.Controls.Add(Me.btnPreview)
        Me.Controls.Add(Me.btnAddress)
        Me.Controls.Add(Me.btnNewPhase)
        Me.Controls.Add(Me.btnDeleteLine)
        Me.Controls.Add(Me.btnAddLine)
        Me.Controls.Add(Me.btnBack)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.tab1)
        Me.Controls.Add(Me.lblStatus)
        Me.Name = "Invoice"
        Me.Text = "Invoice"
        Me.Controls.SetChildIndex(Me.lblStatus, 0)
        Me.Controls.SetChildIndex(Me.tab1, 0)
        Me.Controls.SetChildIndex(Me.btnNext, 0)
        Me.Controls.SetChildIndex(Me.btnBack, 0)
        Me.Controls.SetChildIndex(Me.btnClose, 0)
        Me.Controls.SetChildIndex(Me.btnAddLine, 0)
        Me.Controls.SetChildIndex(Me.btnDeleteLine, 0)
        Me.Controls.SetChildIndex(Me.btnNewPhase, 0)
        Me.Controls.SetChildIndex(Me.btnAddress, 0)
        Me.Controls.SetChildIndex(Me.btnPreview, 0)
        Me.Controls.SetChildIndex(Me.lblDraftIndicator, 0)
        Me.UltraTabPageControl1.ResumeLayout(False)
        Me.tlpData.ResumeLayout(False)
        Me.TableLayoutPanel10.ResumeLayout(False)
        Me.TableLayoutPanel10.PerformLayout()
        CType(Me.ddlInvoiceTypes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkLinkCostLedger, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel9.ResumeLayout(False)
        CType(Me.gcbVAT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcbNominal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        CType(Me.ddlJobs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboClients, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel5.ResumeLayout(False)
        Me.tlpInvoice.ResumeLayout(False)
        Me.tlpInvoice.PerformLayout()
        CType(Me.txtOrderRef, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ddlPaymentTerms, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAddress, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMemo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ddlVAT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ddlNominal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ddlContactName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtpInvDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ddlPeriods, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ddlDocument, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl3.ResumeLayout(False)
        Me.tplAllocation.ResumeLayout(False)
        CType(Me.grdCosts, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.btnGo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ddlSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkShowAll, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dteTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dteFrom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkToggleSelectAll, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel3.ResumeLayout(False)
        CType(Me.opsOptions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckhDates, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl2.ResumeLayout(False)
        Me.TableLayoutPanel6.ResumeLayout(False)
        CType(Me.grdInvoiceLines, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ctmInvoiceLines.ResumeLayout(False)
        Me.TableLayoutPanel7.ResumeLayout(False)
        Me.UltraTabPageControl4.ResumeLayout(False)
        Me.TableLayoutPanel8.ResumeLayout(False)
        CType(Me.grdInvoiceSummary, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkProforma, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkVATOnly, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tab1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tab1.ResumeLayout(False)
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
