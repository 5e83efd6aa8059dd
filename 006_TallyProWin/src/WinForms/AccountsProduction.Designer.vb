Namespace WinForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AccountsProduction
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
        Dim ValueListItem1 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem2 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem3 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem4 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem5 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AccountsProduction))
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab3 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim ValueListItem9 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem10 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.UltraTabPageControl2 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraLabel14 = New Infragistics.Win.Misc.UltraLabel()
        Me.chkVariance = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.lblVariance = New Infragistics.Win.Misc.UltraLabel()
        Me.chkBudget = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.UltraLabel12 = New Infragistics.Win.Misc.UltraLabel()
        Me.ddlPeriod2 = New briteZo.cslUserControls.cslDropDownList()
        Me.ddlYear1 = New briteZo.cslUserControls.cslDropDownList()
        Me.UltraLabel4 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel()
        Me.lblSelect = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraTabPageControl3 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.ddlActualsTo = New briteZo.cslUserControls.cslDropDownList()
        Me.lblActualsTo = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel13 = New Infragistics.Win.Misc.UltraLabel()
        Me.rblOption = New Infragistics.Win.UltraWinEditors.UltraOptionSet()
        Me.ddlYearAll = New briteZo.cslUserControls.cslDropDownList()
        Me.UltraLabel10 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel11 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraTabPageControl5 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.chkShowCodes = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.UltraLabel7 = New Infragistics.Win.Misc.UltraLabel()
        Me.ddlNumberFormat = New briteZo.cslUserControls.cslDropDownList()
        Me.chkNegativeRed = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.UltraLabel20 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel19 = New Infragistics.Win.Misc.UltraLabel()
        Me.chkNilValues = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.UltraLabel18 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel17 = New Infragistics.Win.Misc.UltraLabel()
        Me.rblLevel = New Infragistics.Win.UltraWinEditors.UltraOptionSet()
        Me.lblToNominal = New Infragistics.Win.Misc.UltraLabel()
        Me.lblFromNominal = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel16 = New Infragistics.Win.Misc.UltraLabel()
        Me.chkNominalRange = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.ddlToNominal = New briteZo.cslUserControls.cslDropDownList()
        Me.ddlFromNominal = New briteZo.cslUserControls.cslDropDownList()
        Me.UltraLabel15 = New Infragistics.Win.Misc.UltraLabel()
        Me.pnlGrid = New System.Windows.Forms.Panel()
        Me.flg = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel()
        Me.pnlContent = New System.Windows.Forms.Panel()
        Me.tabPeriods = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage3 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.rblSelect = New Infragistics.Win.UltraWinEditors.UltraOptionSet()
        Me.UltraLabel3 = New Infragistics.Win.Misc.UltraLabel()
        Me.btnOk = New briteZo.cslButton()
        Me.btnCancel = New briteZo.cslButton()
        Me.fleSaveExport = New System.Windows.Forms.SaveFileDialog()
        CType(Me.grpMainContent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpMainContent.SuspendLayout()
        CType(Me.grpFormAssistant, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpFormAssistant.SuspendLayout()
        Me.spltMain.Panel1.SuspendLayout()
        Me.spltMain.Panel2.SuspendLayout()
        Me.spltMain.SuspendLayout()
        Me.pnlOuter.SuspendLayout()
        Me.UltraTabPageControl2.SuspendLayout()
        CType(Me.ddlPeriod2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ddlYear1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl3.SuspendLayout()
        CType(Me.ddlActualsTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rblOption, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ddlYearAll, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl5.SuspendLayout()
        CType(Me.ddlNumberFormat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rblLevel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ddlToNominal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ddlFromNominal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlGrid.SuspendLayout()
        CType(Me.flg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlContent.SuspendLayout()
        CType(Me.tabPeriods, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPeriods.SuspendLayout()
        CType(Me.rblSelect, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'UltraTabPageControl2
        '
        Me.UltraTabPageControl2.Controls.Add(Me.UltraLabel14)
        Me.UltraTabPageControl2.Controls.Add(Me.chkVariance)
        Me.UltraTabPageControl2.Controls.Add(Me.lblVariance)
        Me.UltraTabPageControl2.Controls.Add(Me.chkBudget)
        Me.UltraTabPageControl2.Controls.Add(Me.UltraLabel12)
        Me.UltraTabPageControl2.Controls.Add(Me.ddlPeriod2)
        Me.UltraTabPageControl2.Controls.Add(Me.ddlYear1)
        Me.UltraTabPageControl2.Controls.Add(Me.UltraLabel4)
        Me.UltraTabPageControl2.Controls.Add(Me.UltraLabel1)
        Me.UltraTabPageControl2.Controls.Add(Me.lblSelect)
        Me.UltraTabPageControl2.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl2.Name = "UltraTabPageControl2"
        Me.UltraTabPageControl2.Size = New System.Drawing.Size(243, 293)
        '
        'UltraLabel14
        '
        Me.UltraLabel14.Location = New System.Drawing.Point(5, 120)
        Me.UltraLabel14.Name = "UltraLabel14"
        Me.UltraLabel14.Size = New System.Drawing.Size(48, 13)
        Me.UltraLabel14.TabIndex = 62
        Me.UltraLabel14.Text = "Options:"
        '
        'chkVariance
        '
        Me.chkVariance.Enabled = False
        Me.chkVariance.Location = New System.Drawing.Point(216, 160)
        Me.chkVariance.Name = "chkVariance"
        Me.chkVariance.Size = New System.Drawing.Size(20, 20)
        Me.chkVariance.TabIndex = 61
        Me.chkVariance.Tag = ""
        '
        'lblVariance
        '
        Me.lblVariance.Enabled = False
        Me.lblVariance.Location = New System.Drawing.Point(149, 162)
        Me.lblVariance.Name = "lblVariance"
        Me.lblVariance.Size = New System.Drawing.Size(61, 18)
        Me.lblVariance.TabIndex = 60
        Me.lblVariance.Text = "Variance:"
        '
        'chkBudget
        '
        Me.chkBudget.Location = New System.Drawing.Point(107, 160)
        Me.chkBudget.Name = "chkBudget"
        Me.chkBudget.Size = New System.Drawing.Size(26, 20)
        Me.chkBudget.TabIndex = 59
        Me.chkBudget.Tag = ""
        '
        'UltraLabel12
        '
        Me.UltraLabel12.Location = New System.Drawing.Point(25, 162)
        Me.UltraLabel12.Name = "UltraLabel12"
        Me.UltraLabel12.Size = New System.Drawing.Size(75, 15)
        Me.UltraLabel12.TabIndex = 58
        Me.UltraLabel12.Text = "Show Budget:"
        '
        'ddlPeriod2
        '
        Me.ddlPeriod2.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.ddlPeriod2.Location = New System.Drawing.Point(75, 75)
        Me.ddlPeriod2.MaxDropDownItems = 15
        Me.ddlPeriod2.Name = "ddlPeriod2"
        Me.ddlPeriod2.ShowOverflowIndicator = True
        Me.ddlPeriod2.Size = New System.Drawing.Size(163, 22)
        Me.ddlPeriod2.TabIndex = 55
        '
        'ddlYear1
        '
        Me.ddlYear1.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.ddlYear1.Location = New System.Drawing.Point(75, 37)
        Me.ddlYear1.MaxDropDownItems = 15
        Me.ddlYear1.Name = "ddlYear1"
        Me.ddlYear1.ShowOverflowIndicator = True
        Me.ddlYear1.Size = New System.Drawing.Size(163, 22)
        Me.ddlYear1.TabIndex = 50
        '
        'UltraLabel4
        '
        Me.UltraLabel4.Location = New System.Drawing.Point(27, 79)
        Me.UltraLabel4.Name = "UltraLabel4"
        Me.UltraLabel4.Size = New System.Drawing.Size(42, 13)
        Me.UltraLabel4.TabIndex = 46
        Me.UltraLabel4.Text = "Period:"
        '
        'UltraLabel1
        '
        Me.UltraLabel1.Location = New System.Drawing.Point(27, 41)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(42, 13)
        Me.UltraLabel1.TabIndex = 45
        Me.UltraLabel1.Text = "Year:"
        '
        'lblSelect
        '
        Me.lblSelect.Location = New System.Drawing.Point(3, 8)
        Me.lblSelect.Name = "lblSelect"
        Me.lblSelect.Size = New System.Drawing.Size(221, 16)
        Me.lblSelect.TabIndex = 44
        Me.lblSelect.Text = "Select Year and Period:"
        '
        'UltraTabPageControl3
        '
        Me.UltraTabPageControl3.Controls.Add(Me.ddlActualsTo)
        Me.UltraTabPageControl3.Controls.Add(Me.lblActualsTo)
        Me.UltraTabPageControl3.Controls.Add(Me.UltraLabel13)
        Me.UltraTabPageControl3.Controls.Add(Me.rblOption)
        Me.UltraTabPageControl3.Controls.Add(Me.ddlYearAll)
        Me.UltraTabPageControl3.Controls.Add(Me.UltraLabel10)
        Me.UltraTabPageControl3.Controls.Add(Me.UltraLabel11)
        Me.UltraTabPageControl3.Location = New System.Drawing.Point(1, 23)
        Me.UltraTabPageControl3.Name = "UltraTabPageControl3"
        Me.UltraTabPageControl3.Size = New System.Drawing.Size(243, 293)
        '
        'ddlActualsTo
        '
        Me.ddlActualsTo.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.ddlActualsTo.Enabled = False
        Me.ddlActualsTo.Location = New System.Drawing.Point(75, 155)
        Me.ddlActualsTo.MaxDropDownItems = 15
        Me.ddlActualsTo.Name = "ddlActualsTo"
        Me.ddlActualsTo.ShowOverflowIndicator = True
        Me.ddlActualsTo.Size = New System.Drawing.Size(163, 22)
        Me.ddlActualsTo.TabIndex = 57
        '
        'lblActualsTo
        '
        Me.lblActualsTo.Enabled = False
        Me.lblActualsTo.Location = New System.Drawing.Point(15, 155)
        Me.lblActualsTo.Name = "lblActualsTo"
        Me.lblActualsTo.Size = New System.Drawing.Size(63, 22)
        Me.lblActualsTo.TabIndex = 56
        Me.lblActualsTo.Text = "Actuals To:"
        '
        'UltraLabel13
        '
        Me.UltraLabel13.Location = New System.Drawing.Point(15, 77)
        Me.UltraLabel13.Name = "UltraLabel13"
        Me.UltraLabel13.Size = New System.Drawing.Size(42, 13)
        Me.UltraLabel13.TabIndex = 55
        Me.UltraLabel13.Text = "Option:"
        '
        'rblOption
        '
        Me.rblOption.BackColor = System.Drawing.Color.Transparent
        Me.rblOption.BackColorInternal = System.Drawing.Color.Transparent
        Me.rblOption.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.rblOption.CheckedIndex = 0
        ValueListItem1.DataValue = CType(0, Byte)
        ValueListItem1.DisplayText = "Actuals"
        ValueListItem2.DataValue = CType(1, Byte)
        ValueListItem2.DisplayText = "Budget"
        ValueListItem3.DataValue = CType(2, Byte)
        ValueListItem3.DisplayText = "Actuals and Budget"
        Me.rblOption.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem1, ValueListItem2, ValueListItem3})
        Me.rblOption.ItemSpacingVertical = 7
        Me.rblOption.Location = New System.Drawing.Point(75, 74)
        Me.rblOption.Name = "rblOption"
        Me.rblOption.Size = New System.Drawing.Size(128, 66)
        Me.rblOption.TabIndex = 54
        Me.rblOption.Text = "Actuals"
        '
        'ddlYearAll
        '
        Me.ddlYearAll.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.ddlYearAll.Location = New System.Drawing.Point(75, 37)
        Me.ddlYearAll.MaxDropDownItems = 15
        Me.ddlYearAll.Name = "ddlYearAll"
        Me.ddlYearAll.ShowOverflowIndicator = True
        Me.ddlYearAll.Size = New System.Drawing.Size(163, 22)
        Me.ddlYearAll.TabIndex = 53
        '
        'UltraLabel10
        '
        Me.UltraLabel10.Location = New System.Drawing.Point(15, 37)
        Me.UltraLabel10.Name = "UltraLabel10"
        Me.UltraLabel10.Size = New System.Drawing.Size(42, 13)
        Me.UltraLabel10.TabIndex = 52
        Me.UltraLabel10.Text = "Year:"
        '
        'UltraLabel11
        '
        Me.UltraLabel11.Location = New System.Drawing.Point(3, 8)
        Me.UltraLabel11.Name = "UltraLabel11"
        Me.UltraLabel11.Size = New System.Drawing.Size(221, 16)
        Me.UltraLabel11.TabIndex = 51
        Me.UltraLabel11.Text = "Periods:"
        '
        'UltraTabPageControl5
        '
        Me.UltraTabPageControl5.Controls.Add(Me.chkShowCodes)
        Me.UltraTabPageControl5.Controls.Add(Me.UltraLabel7)
        Me.UltraTabPageControl5.Controls.Add(Me.ddlNumberFormat)
        Me.UltraTabPageControl5.Controls.Add(Me.chkNegativeRed)
        Me.UltraTabPageControl5.Controls.Add(Me.UltraLabel20)
        Me.UltraTabPageControl5.Controls.Add(Me.UltraLabel19)
        Me.UltraTabPageControl5.Controls.Add(Me.chkNilValues)
        Me.UltraTabPageControl5.Controls.Add(Me.UltraLabel18)
        Me.UltraTabPageControl5.Controls.Add(Me.UltraLabel17)
        Me.UltraTabPageControl5.Controls.Add(Me.rblLevel)
        Me.UltraTabPageControl5.Controls.Add(Me.lblToNominal)
        Me.UltraTabPageControl5.Controls.Add(Me.lblFromNominal)
        Me.UltraTabPageControl5.Controls.Add(Me.UltraLabel16)
        Me.UltraTabPageControl5.Controls.Add(Me.chkNominalRange)
        Me.UltraTabPageControl5.Controls.Add(Me.ddlToNominal)
        Me.UltraTabPageControl5.Controls.Add(Me.ddlFromNominal)
        Me.UltraTabPageControl5.Controls.Add(Me.UltraLabel15)
        Me.UltraTabPageControl5.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl5.Name = "UltraTabPageControl5"
        Me.UltraTabPageControl5.Size = New System.Drawing.Size(243, 293)
        '
        'chkShowCodes
        '
        Me.chkShowCodes.Location = New System.Drawing.Point(112, 173)
        Me.chkShowCodes.Name = "chkShowCodes"
        Me.chkShowCodes.Size = New System.Drawing.Size(26, 20)
        Me.chkShowCodes.TabIndex = 71
        Me.chkShowCodes.Tag = ""
        Me.chkShowCodes.Checked = True
        '
        'UltraLabel7
        '
        Me.UltraLabel7.Location = New System.Drawing.Point(12, 173)
        Me.UltraLabel7.Name = "UltraLabel7"
        Me.UltraLabel7.Size = New System.Drawing.Size(94, 20)
        Me.UltraLabel7.TabIndex = 70
        Me.UltraLabel7.Text = "Show Codes:"
        '
        'ddlNumberFormat
        '
        Me.ddlNumberFormat.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.ddlNumberFormat.Location = New System.Drawing.Point(112, 223)
        Me.ddlNumberFormat.MaxDropDownItems = 15
        Me.ddlNumberFormat.Name = "ddlNumberFormat"
        Me.ddlNumberFormat.ShowOverflowIndicator = True
        Me.ddlNumberFormat.Size = New System.Drawing.Size(123, 22)
        Me.ddlNumberFormat.TabIndex = 69
        '
        'chkNegativeRed
        '
        Me.chkNegativeRed.Checked = True
        Me.chkNegativeRed.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkNegativeRed.Location = New System.Drawing.Point(112, 251)
        Me.chkNegativeRed.Name = "chkNegativeRed"
        Me.chkNegativeRed.Size = New System.Drawing.Size(26, 20)
        Me.chkNegativeRed.TabIndex = 68
        Me.chkNegativeRed.Tag = ""
        '
        'UltraLabel20
        '
        Me.UltraLabel20.Location = New System.Drawing.Point(12, 251)
        Me.UltraLabel20.Name = "UltraLabel20"
        Me.UltraLabel20.Size = New System.Drawing.Size(94, 20)
        Me.UltraLabel20.TabIndex = 67
        Me.UltraLabel20.Text = "Negative Red:"
        '
        'UltraLabel19
        '
        Me.UltraLabel19.Location = New System.Drawing.Point(12, 225)
        Me.UltraLabel19.Name = "UltraLabel19"
        Me.UltraLabel19.Size = New System.Drawing.Size(94, 20)
        Me.UltraLabel19.TabIndex = 66
        Me.UltraLabel19.Text = "Number Format:"
        '
        'chkNilValues
        '
        Me.chkNilValues.Location = New System.Drawing.Point(112, 199)
        Me.chkNilValues.Name = "chkNilValues"
        Me.chkNilValues.Size = New System.Drawing.Size(26, 20)
        Me.chkNilValues.TabIndex = 65
        Me.chkNilValues.Tag = ""
        '
        'UltraLabel18
        '
        Me.UltraLabel18.Location = New System.Drawing.Point(12, 199)
        Me.UltraLabel18.Name = "UltraLabel18"
        Me.UltraLabel18.Size = New System.Drawing.Size(94, 20)
        Me.UltraLabel18.TabIndex = 64
        Me.UltraLabel18.Text = "Show Nil Values:"
        '
        'UltraLabel17
        '
        Me.UltraLabel17.Location = New System.Drawing.Point(12, 123)
        Me.UltraLabel17.Name = "UltraLabel17"
        Me.UltraLabel17.Size = New System.Drawing.Size(42, 13)
        Me.UltraLabel17.TabIndex = 62
        Me.UltraLabel17.Text = "Level:"
        '
        'rblLevel
        '
        Me.rblLevel.BackColor = System.Drawing.Color.Transparent
        Me.rblLevel.BackColorInternal = System.Drawing.Color.Transparent
        Me.rblLevel.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.rblLevel.CheckedIndex = 0
        ValueListItem4.DataValue = CType(1, Byte)
        ValueListItem4.DisplayText = "Core Nominal"
        ValueListItem5.DataValue = CType(2, Byte)
        ValueListItem5.DisplayText = "All Nominals"
        Me.rblLevel.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem5, ValueListItem4})
        Me.rblLevel.ItemSpacingVertical = 7
        Me.rblLevel.Location = New System.Drawing.Point(82, 120)
        Me.rblLevel.Name = "rblLevel"
        Me.rblLevel.Size = New System.Drawing.Size(128, 47)
        Me.rblLevel.TabIndex = 61
        Me.rblLevel.Text = "All Nominals"
        '
        'lblToNominal
        '
        Me.lblToNominal.Enabled = False
        Me.lblToNominal.Location = New System.Drawing.Point(34, 86)
        Me.lblToNominal.Name = "lblToNominal"
        Me.lblToNominal.Size = New System.Drawing.Size(42, 13)
        Me.lblToNominal.TabIndex = 60
        Me.lblToNominal.Text = "To:"
        '
        'lblFromNominal
        '
        Me.lblFromNominal.Enabled = False
        Me.lblFromNominal.Location = New System.Drawing.Point(34, 59)
        Me.lblFromNominal.Name = "lblFromNominal"
        Me.lblFromNominal.Size = New System.Drawing.Size(42, 13)
        Me.lblFromNominal.TabIndex = 59
        Me.lblFromNominal.Text = "From:"
        '
        'UltraLabel16
        '
        Me.UltraLabel16.Location = New System.Drawing.Point(34, 32)
        Me.UltraLabel16.Name = "UltraLabel16"
        Me.UltraLabel16.Size = New System.Drawing.Size(42, 13)
        Me.UltraLabel16.TabIndex = 58
        Me.UltraLabel16.Text = "All:"
        '
        'chkNominalRange
        '
        Me.chkNominalRange.Checked = True
        Me.chkNominalRange.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkNominalRange.Location = New System.Drawing.Point(82, 29)
        Me.chkNominalRange.Name = "chkNominalRange"
        Me.chkNominalRange.Size = New System.Drawing.Size(36, 20)
        Me.chkNominalRange.TabIndex = 57
        Me.chkNominalRange.Tag = ""
        '
        'ddlToNominal
        '
        Me.ddlToNominal.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.ddlToNominal.Enabled = False
        Me.ddlToNominal.Location = New System.Drawing.Point(82, 83)
        Me.ddlToNominal.MaxDropDownItems = 15
        Me.ddlToNominal.Name = "ddlToNominal"
        Me.ddlToNominal.ShowOverflowIndicator = True
        Me.ddlToNominal.Size = New System.Drawing.Size(156, 22)
        Me.ddlToNominal.TabIndex = 56
        '
        'ddlFromNominal
        '
        Me.ddlFromNominal.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.ddlFromNominal.Enabled = False
        Me.ddlFromNominal.Location = New System.Drawing.Point(82, 55)
        Me.ddlFromNominal.MaxDropDownItems = 15
        Me.ddlFromNominal.Name = "ddlFromNominal"
        Me.ddlFromNominal.ShowOverflowIndicator = True
        Me.ddlFromNominal.Size = New System.Drawing.Size(156, 22)
        Me.ddlFromNominal.TabIndex = 55
        '
        'UltraLabel15
        '
        Me.UltraLabel15.Location = New System.Drawing.Point(12, 7)
        Me.UltraLabel15.Name = "UltraLabel15"
        Me.UltraLabel15.Size = New System.Drawing.Size(221, 16)
        Me.UltraLabel15.TabIndex = 54
        Me.UltraLabel15.Text = "Nominal Range:"
        '
        'pnlGrid
        '
        Me.pnlGrid.Controls.Add(Me.flg)
        Me.pnlGrid.Location = New System.Drawing.Point(10, 17)
        Me.pnlGrid.Name = "pnlGrid"
        Me.pnlGrid.Size = New System.Drawing.Size(537, 393)
        Me.pnlGrid.TabIndex = 0
        Me.pnlGrid.Visible = False
        '
        'flg
        '
        Me.flg.ColumnInfo = "1,0,0,0,0,100,Columns:"
        Me.flg.Location = New System.Drawing.Point(148, 88)
        Me.flg.Name = "flg"
        Me.flg.Rows.Count = 1
        Me.flg.Rows.DefaultSize = 20
        Me.flg.Size = New System.Drawing.Size(241, 217)
        Me.flg.StyleInfo = resources.GetString("flg.StyleInfo")
        Me.flg.TabIndex = 36
        '
        'UltraLabel2
        '
        Appearance1.BackColor = System.Drawing.Color.White
        Appearance1.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer))
        Appearance1.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance1.FontData.BoldAsString = "True"
        Appearance1.ForeColor = System.Drawing.Color.SteelBlue
        Appearance1.TextVAlignAsString = "Middle"
        Me.UltraLabel2.Appearance = Appearance1
        Me.UltraLabel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.UltraLabel2.InnerBorderPadding = New System.Drawing.Size(5, 0)
        Me.UltraLabel2.Location = New System.Drawing.Point(2, 4)
        Me.UltraLabel2.Name = "UltraLabel2"
        Me.UltraLabel2.Size = New System.Drawing.Size(262, 23)
        Me.UltraLabel2.TabIndex = 7
        Me.UltraLabel2.Text = "Accounts Production Options"
        '
        'pnlContent
        '
        Me.pnlContent.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlContent.Controls.Add(Me.tabPeriods)
        Me.pnlContent.Controls.Add(Me.rblSelect)
        Me.pnlContent.Controls.Add(Me.UltraLabel3)
        Me.pnlContent.Controls.Add(Me.btnOk)
        Me.pnlContent.Controls.Add(Me.btnCancel)
        Me.pnlContent.Location = New System.Drawing.Point(2, 27)
        Me.pnlContent.Name = "pnlContent"
        Me.pnlContent.Size = New System.Drawing.Size(262, 553)
        Me.pnlContent.TabIndex = 12
        '
        'tabPeriods
        '
        Me.tabPeriods.Controls.Add(Me.UltraTabSharedControlsPage3)
        Me.tabPeriods.Controls.Add(Me.UltraTabPageControl2)
        Me.tabPeriods.Controls.Add(Me.UltraTabPageControl3)
        Me.tabPeriods.Controls.Add(Me.UltraTabPageControl5)
        Me.tabPeriods.Location = New System.Drawing.Point(7, 84)
        Me.tabPeriods.Name = "tabPeriods"
        Me.tabPeriods.SharedControlsPage = Me.UltraTabSharedControlsPage3
        Me.tabPeriods.Size = New System.Drawing.Size(247, 319)
        Me.tabPeriods.TabIndex = 31
        UltraTab1.TabPage = Me.UltraTabPageControl2
        UltraTab1.Text = "Per/YTD"
        UltraTab2.TabPage = Me.UltraTabPageControl3
        UltraTab2.Text = "All Periods"
        UltraTab2.Visible = False
        UltraTab3.TabPage = Me.UltraTabPageControl5
        UltraTab3.Text = "Options"
        Me.tabPeriods.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2, UltraTab3})
        '
        'UltraTabSharedControlsPage3
        '
        Me.UltraTabSharedControlsPage3.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage3.Name = "UltraTabSharedControlsPage3"
        Me.UltraTabSharedControlsPage3.Size = New System.Drawing.Size(243, 293)
        '
        'rblSelect
        '
        Me.rblSelect.BackColor = System.Drawing.Color.Transparent
        Me.rblSelect.BackColorInternal = System.Drawing.Color.Transparent
        Me.rblSelect.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.rblSelect.CheckedIndex = 0
        ValueListItem9.DataValue = CType(0, Byte)
        ValueListItem9.DisplayText = "Period/Year to Date"
        ValueListItem10.DataValue = CType(1, Byte)
        ValueListItem10.DisplayText = "All Periods"
        Me.rblSelect.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem9, ValueListItem10})
        Me.rblSelect.ItemSpacingVertical = 7
        Me.rblSelect.Location = New System.Drawing.Point(33, 27)
        Me.rblSelect.Name = "rblSelect"
        Me.rblSelect.Size = New System.Drawing.Size(210, 48)
        Me.rblSelect.TabIndex = 30
        Me.rblSelect.Text = "Period/Year to Date"
        '
        'UltraLabel3
        '
        Me.UltraLabel3.Location = New System.Drawing.Point(7, 6)
        Me.UltraLabel3.Name = "UltraLabel3"
        Me.UltraLabel3.Size = New System.Drawing.Size(221, 15)
        Me.UltraLabel3.TabIndex = 28
        Me.UltraLabel3.Text = "Style:"
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance6.BackColor = System.Drawing.Color.White
        Appearance6.BackColor2 = System.Drawing.Color.DarkGray
        Appearance6.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance6.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnOk.Appearance = Appearance6
        Me.btnOk.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance2.BackColor = System.Drawing.Color.Silver
        Appearance2.BackColor2 = System.Drawing.Color.White
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.BackwardDiagonal
        Me.btnOk.HotTrackAppearance = Appearance2
        Me.btnOk.Location = New System.Drawing.Point(95, 418)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 26
        Me.btnOk.Text = "{Accept}"
        Me.btnOk.UseFlatMode = Infragistics.Win.DefaultableBoolean.True
        Me.btnOk.UseHotTracking = Infragistics.Win.DefaultableBoolean.True
        Me.btnOk.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance3.BackColor = System.Drawing.Color.White
        Appearance3.BackColor2 = System.Drawing.Color.DarkGray
        Appearance3.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance3.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnCancel.Appearance = Appearance3
        Me.btnCancel.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance4.BackColor = System.Drawing.Color.Silver
        Appearance4.BackColor2 = System.Drawing.Color.White
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.BackwardDiagonal
        Me.btnCancel.HotTrackAppearance = Appearance4
        Me.btnCancel.Location = New System.Drawing.Point(176, 418)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 27
        Me.btnCancel.Text = "{Cancel}"
        Me.btnCancel.UseFlatMode = Infragistics.Win.DefaultableBoolean.True
        Me.btnCancel.UseHotTracking = Infragistics.Win.DefaultableBoolean.True
        Me.btnCancel.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'fleSaveExport
        '
        Me.fleSaveExport.Filter = "Microsoft Excel Documents (*.xls)|*.xls"
        '
        'AccountsProduction
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(894, 618)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "AccountsProduction"
        Me.Text = "Reporter"
        CType(Me.grpMainContent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpMainContent.ResumeLayout(False)
        CType(Me.grpFormAssistant, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpFormAssistant.ResumeLayout(False)
        Me.spltMain.Panel1.ResumeLayout(False)
        Me.spltMain.Panel2.ResumeLayout(False)
        Me.spltMain.ResumeLayout(False)
        Me.pnlOuter.ResumeLayout(False)
        Me.UltraTabPageControl2.ResumeLayout(False)
        Me.UltraTabPageControl2.PerformLayout()
        CType(Me.ddlPeriod2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ddlYear1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl3.ResumeLayout(False)
        Me.UltraTabPageControl3.PerformLayout()
        CType(Me.ddlActualsTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rblOption, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ddlYearAll, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl5.ResumeLayout(False)
        Me.UltraTabPageControl5.PerformLayout()
        CType(Me.ddlNumberFormat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rblLevel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ddlToNominal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ddlFromNominal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlGrid.ResumeLayout(False)
        CType(Me.flg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlContent.ResumeLayout(False)
        CType(Me.tabPeriods, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPeriods.ResumeLayout(False)
        CType(Me.rblSelect, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlGrid As System.Windows.Forms.Panel
    Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents pnlContent As System.Windows.Forms.Panel
    Friend WithEvents fleSaveExport As System.Windows.Forms.SaveFileDialog
    Friend WithEvents rblSelect As Infragistics.Win.UltraWinEditors.UltraOptionSet
    Friend WithEvents UltraLabel3 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents btnOk As briteZo.cslButton
    Friend WithEvents btnCancel As briteZo.cslButton
    Friend WithEvents tabPeriods As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage3 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents UltraTabPageControl2 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents chkVariance As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents lblVariance As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents chkBudget As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents UltraLabel12 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents ddlPeriod2 As briteZo.cslUserControls.cslDropDownList
    Friend WithEvents ddlYear1 As briteZo.cslUserControls.cslDropDownList
    Friend WithEvents UltraLabel4 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblSelect As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraTabPageControl3 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents ddlActualsTo As briteZo.cslUserControls.cslDropDownList
    Friend WithEvents lblActualsTo As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel13 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents rblOption As Infragistics.Win.UltraWinEditors.UltraOptionSet
    Friend WithEvents ddlYearAll As briteZo.cslUserControls.cslDropDownList
    Friend WithEvents UltraLabel10 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel11 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraTabPageControl5 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents ddlNumberFormat As briteZo.cslUserControls.cslDropDownList
    Friend WithEvents chkNegativeRed As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents UltraLabel20 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel19 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents chkNilValues As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents UltraLabel18 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel17 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents rblLevel As Infragistics.Win.UltraWinEditors.UltraOptionSet
    Friend WithEvents lblToNominal As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblFromNominal As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel16 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents chkNominalRange As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents ddlToNominal As briteZo.cslUserControls.cslDropDownList
    Friend WithEvents ddlFromNominal As briteZo.cslUserControls.cslDropDownList
    Friend WithEvents UltraLabel15 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents flg As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents UltraLabel14 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents chkShowCodes As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents UltraLabel7 As Infragistics.Win.Misc.UltraLabel
End Class
End Namespace
