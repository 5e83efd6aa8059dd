Namespace WinForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Validation
    Inherits briteZo.briteZoForms.cslPopup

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
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Validation))
        Dim ValueListItem1 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem2 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem3 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem4 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem5 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.btnValidate = New briteZo.cslButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chkCurrentYear = New briteZo.cslUserControls.cslCheckBox()
        Me.flgResults = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.chkAll = New briteZo.cslUserControls.cslCheckBox()
        Me.chkCost = New briteZo.cslUserControls.cslCheckBox()
        Me.chkCash = New briteZo.cslUserControls.cslCheckBox()
        Me.chkPurchase = New briteZo.cslUserControls.cslCheckBox()
        Me.chkSales = New briteZo.cslUserControls.cslCheckBox()
        Me.chkNominal = New briteZo.cslUserControls.cslCheckBox()
        Me.opsValidations = New briteZo.cslOptionSet()
        Me.UltraLabel4 = New Infragistics.Win.Misc.UltraLabel()
        Me.lblPeriod = New Infragistics.Win.Misc.UltraLabel()
        Me.btnPrint = New briteZo.cslButton()
        Me.btnForce = New briteZo.cslButton()
        Me.GroupBox2.SuspendLayout()
        CType(Me.flgResults, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.opsValidations, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(433, 418)
        Me.btnClose.TabIndex = 6
        '
        'btnValidate
        '
        Me.btnValidate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance1.BackColor = System.Drawing.Color.White
        Appearance1.BackColor2 = System.Drawing.Color.DarkGray
        Appearance1.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance1.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnValidate.Appearance = Appearance1
        Me.btnValidate.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance4.BackColor = System.Drawing.Color.Silver
        Appearance4.BackColor2 = System.Drawing.Color.White
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.BackwardDiagonal
        Me.btnValidate.HotTrackAppearance = Appearance4
        Me.btnValidate.Location = New System.Drawing.Point(352, 418)
        Me.btnValidate.Name = "btnValidate"
        Me.btnValidate.Size = New System.Drawing.Size(75, 23)
        Me.btnValidate.TabIndex = 5
        Me.btnValidate.Text = "Validate"
        Me.btnValidate.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnValidate.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnValidate.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.chkCurrentYear)
        Me.GroupBox2.Controls.Add(Me.flgResults)
        Me.GroupBox2.Controls.Add(Me.chkAll)
        Me.GroupBox2.Controls.Add(Me.chkCost)
        Me.GroupBox2.Controls.Add(Me.chkCash)
        Me.GroupBox2.Controls.Add(Me.chkPurchase)
        Me.GroupBox2.Controls.Add(Me.chkSales)
        Me.GroupBox2.Controls.Add(Me.chkNominal)
        Me.GroupBox2.Controls.Add(Me.opsValidations)
        Me.GroupBox2.Controls.Add(Me.UltraLabel4)
        Me.GroupBox2.Controls.Add(Me.lblPeriod)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 37)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(496, 367)
        Me.GroupBox2.TabIndex = 16
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Batch"
        '
        'chkCurrentYear
        '
        Me.chkCurrentYear.BackColor = System.Drawing.Color.Transparent
        Me.chkCurrentYear.BackColorInternal = System.Drawing.Color.Transparent
        Me.chkCurrentYear.Checked = True
        Me.chkCurrentYear.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCurrentYear.Location = New System.Drawing.Point(109, 126)
        Me.chkCurrentYear.Name = "chkCurrentYear"
        Me.chkCurrentYear.Size = New System.Drawing.Size(123, 20)
        Me.chkCurrentYear.TabIndex = 42
        Me.chkCurrentYear.Text = "Current Year Only"
        Me.chkCurrentYear.Visible = False
        '
        'flgResults
        '
        Me.flgResults.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.flgResults.ColumnInfo = "0,0,0,0,0,100,Columns:"
        Me.flgResults.Enabled = False
        Me.flgResults.Location = New System.Drawing.Point(109, 152)
        Me.flgResults.Name = "flgResults"
        Me.flgResults.Rows.Count = 0
        Me.flgResults.Rows.DefaultSize = 20
        Me.flgResults.Rows.Fixed = 0
        Me.flgResults.Size = New System.Drawing.Size(378, 209)
        Me.flgResults.StyleInfo = resources.GetString("flgResults.StyleInfo")
        Me.flgResults.TabIndex = 41
        Me.flgResults.Tree.LineColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.flgResults.Tree.NodeImageCollapsed = CType(resources.GetObject("flgResults.Tree.NodeImageCollapsed"), System.Drawing.Image)
        Me.flgResults.Tree.NodeImageExpanded = CType(resources.GetObject("flgResults.Tree.NodeImageExpanded"), System.Drawing.Image)
        '
        'chkAll
        '
        Me.chkAll.BackColor = System.Drawing.Color.Transparent
        Me.chkAll.BackColorInternal = System.Drawing.Color.Transparent
        Me.chkAll.Location = New System.Drawing.Point(402, 27)
        Me.chkAll.Name = "chkAll"
        Me.chkAll.Size = New System.Drawing.Size(67, 20)
        Me.chkAll.TabIndex = 40
        Me.chkAll.Text = "All"
        Me.chkAll.Visible = False
        '
        'chkCost
        '
        Me.chkCost.BackColor = System.Drawing.Color.Transparent
        Me.chkCost.BackColorInternal = System.Drawing.Color.Transparent
        Me.chkCost.Location = New System.Drawing.Point(273, 115)
        Me.chkCost.Name = "chkCost"
        Me.chkCost.Size = New System.Drawing.Size(123, 20)
        Me.chkCost.TabIndex = 39
        Me.chkCost.Text = "Cost Ledger"
        Me.chkCost.Visible = False
        '
        'chkCash
        '
        Me.chkCash.BackColor = System.Drawing.Color.Transparent
        Me.chkCash.BackColorInternal = System.Drawing.Color.Transparent
        Me.chkCash.Location = New System.Drawing.Point(273, 93)
        Me.chkCash.Name = "chkCash"
        Me.chkCash.Size = New System.Drawing.Size(123, 20)
        Me.chkCash.TabIndex = 38
        Me.chkCash.Text = "Cash Ledger"
        Me.chkCash.Visible = False
        '
        'chkPurchase
        '
        Me.chkPurchase.BackColor = System.Drawing.Color.Transparent
        Me.chkPurchase.BackColorInternal = System.Drawing.Color.Transparent
        Me.chkPurchase.Location = New System.Drawing.Point(273, 71)
        Me.chkPurchase.Name = "chkPurchase"
        Me.chkPurchase.Size = New System.Drawing.Size(123, 20)
        Me.chkPurchase.TabIndex = 37
        Me.chkPurchase.Text = "Purchase Ledger"
        Me.chkPurchase.Visible = False
        '
        'chkSales
        '
        Me.chkSales.BackColor = System.Drawing.Color.Transparent
        Me.chkSales.BackColorInternal = System.Drawing.Color.Transparent
        Me.chkSales.Location = New System.Drawing.Point(273, 49)
        Me.chkSales.Name = "chkSales"
        Me.chkSales.Size = New System.Drawing.Size(123, 20)
        Me.chkSales.TabIndex = 36
        Me.chkSales.Text = "Sales Ledger"
        Me.chkSales.Visible = False
        '
        'chkNominal
        '
        Me.chkNominal.BackColor = System.Drawing.Color.Transparent
        Me.chkNominal.BackColorInternal = System.Drawing.Color.Transparent
        Me.chkNominal.Location = New System.Drawing.Point(273, 27)
        Me.chkNominal.Name = "chkNominal"
        Me.chkNominal.Size = New System.Drawing.Size(123, 20)
        Me.chkNominal.TabIndex = 35
        Me.chkNominal.Text = "Nominal Ledger"
        Me.chkNominal.Visible = False
        '
        'opsValidations
        '
        Me.opsValidations.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        ValueListItem1.DataValue = "PQT"
        ValueListItem1.DisplayText = "Postings - Quick Test"
        ValueListItem2.DataValue = "PFT"
        ValueListItem2.DisplayText = "Postings - Full Test"
        ValueListItem3.DataValue = "LB"
        ValueListItem3.DisplayText = "Ledger Balances"
        ValueListItem4.DataValue = "PV"
        ValueListItem4.DisplayText = "Period Values"
        ValueListItem5.DataValue = "CA"
        ValueListItem5.DisplayText = "Control Accounts"
        Me.opsValidations.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem1, ValueListItem2, ValueListItem3, ValueListItem4, ValueListItem5})
        Me.opsValidations.ItemSpacingVertical = 4
        Me.opsValidations.Location = New System.Drawing.Point(109, 29)
        Me.opsValidations.Name = "opsValidations"
        Me.opsValidations.Size = New System.Drawing.Size(158, 106)
        Me.opsValidations.TabIndex = 33
        Me.opsValidations.TextIndentation = 3
        '
        'UltraLabel4
        '
        Me.UltraLabel4.Location = New System.Drawing.Point(19, 29)
        Me.UltraLabel4.Name = "UltraLabel4"
        Me.UltraLabel4.Size = New System.Drawing.Size(84, 22)
        Me.UltraLabel4.TabIndex = 32
        Me.UltraLabel4.Text = "Validations:"
        '
        'lblPeriod
        '
        Me.lblPeriod.Enabled = False
        Me.lblPeriod.Location = New System.Drawing.Point(19, 152)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(84, 22)
        Me.lblPeriod.TabIndex = 25
        Me.lblPeriod.Text = "Results:"
        '
        'btnPrint
        '
        Me.btnPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Appearance5.BackColor = System.Drawing.Color.White
        Appearance5.BackColor2 = System.Drawing.Color.DarkGray
        Appearance5.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance5.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnPrint.Appearance = Appearance5
        Me.btnPrint.Enabled = False
        Me.btnPrint.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance2.BackColor = System.Drawing.Color.Silver
        Appearance2.BackColor2 = System.Drawing.Color.White
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.BackwardDiagonal
        Me.btnPrint.HotTrackAppearance = Appearance2
        Me.btnPrint.Location = New System.Drawing.Point(12, 417)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(96, 23)
        Me.btnPrint.TabIndex = 17
        Me.btnPrint.Text = "Print Results"
        Me.btnPrint.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnPrint.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnPrint.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'btnForce
        '
        Me.btnForce.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Appearance7.BackColor = System.Drawing.Color.White
        Appearance7.BackColor2 = System.Drawing.Color.DarkGray
        Appearance7.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance7.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnForce.Appearance = Appearance7
        Me.btnForce.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance3.BackColor = System.Drawing.Color.Silver
        Appearance3.BackColor2 = System.Drawing.Color.White
        Appearance3.BackGradientStyle = Infragistics.Win.GradientStyle.BackwardDiagonal
        Me.btnForce.HotTrackAppearance = Appearance3
        Me.btnForce.Location = New System.Drawing.Point(114, 417)
        Me.btnForce.Name = "btnForce"
        Me.btnForce.Size = New System.Drawing.Size(96, 23)
        Me.btnForce.TabIndex = 18
        Me.btnForce.Text = "Force Balances"
        Me.btnForce.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnForce.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnForce.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.btnForce.Visible = False
        '
        'Validation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(514, 447)
        Me.Controls.Add(Me.btnForce)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.btnValidate)
        Me.Name = "Validation"
        Me.Text = "Posting Validation"
        Me.Controls.SetChildIndex(Me.btnClose, 0)
        Me.Controls.SetChildIndex(Me.btnValidate, 0)
        Me.Controls.SetChildIndex(Me.GroupBox2, 0)
        Me.Controls.SetChildIndex(Me.btnPrint, 0)
        Me.Controls.SetChildIndex(Me.btnForce, 0)
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.flgResults, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.opsValidations, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnValidate As briteZo.cslButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents opsValidations As briteZo.cslOptionSet
    Friend WithEvents UltraLabel4 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblPeriod As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents btnPrint As briteZo.cslButton
    Friend WithEvents chkCost As briteZo.cslUserControls.cslCheckBox
    Friend WithEvents chkCash As briteZo.cslUserControls.cslCheckBox
    Friend WithEvents chkPurchase As briteZo.cslUserControls.cslCheckBox
    Friend WithEvents chkSales As briteZo.cslUserControls.cslCheckBox
    Friend WithEvents chkNominal As briteZo.cslUserControls.cslCheckBox
    Friend WithEvents btnForce As briteZo.cslButton
    Friend WithEvents chkAll As briteZo.cslUserControls.cslCheckBox
    Friend WithEvents flgResults As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents chkCurrentYear As briteZo.cslUserControls.cslCheckBox
End Class
End Namespace
