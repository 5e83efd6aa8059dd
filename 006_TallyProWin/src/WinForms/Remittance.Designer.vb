Namespace WinForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Remittance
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
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraLabel4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.btnAccept = New briteZo.cslButton()
        Me.grpAllocation = New System.Windows.Forms.GroupBox()
        Me.UltraLabel3 = New Infragistics.Win.Misc.UltraLabel()
        Me.chkProcess = New briteZo.cslUserControls.cslCheckBox()
        Me.dtpInvoiceDate = New briteZo.cslUserControls.cslDatePicker()
        Me.lblSite = New briteZo.cslUserControls.cslLabel()
        Me.ddlBankAccount = New briteZo.cslUserControls.cslDropDownList()
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel()
        Me.ddlPeriod = New briteZo.cslUserControls.cslDropDownList()
        Me.lblPeriod = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel()
        Me.ddlDocument = New briteZo.cslUserControls.cslDropDownList()
        Me.numCheque = New briteZo.cslNumericalInput()
        Me.lblWriteOff = New Infragistics.Win.Misc.UltraLabel()
        Me.lblAccount = New Infragistics.Win.Misc.UltraLabel()
        Me.pgbRemittance = New System.Windows.Forms.ProgressBar()
        Me.grpAllocation.SuspendLayout()
        CType(Me.dtpInvoiceDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ddlBankAccount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ddlPeriod, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ddlDocument, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numCheque, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(367, 252)
        Me.btnClose.TabIndex = 6
        '
        'btnAccept
        '
        Me.btnAccept.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance1.BackColor = System.Drawing.Color.White
        Appearance1.BackColor2 = System.Drawing.Color.DarkGray
        Appearance1.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance1.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnAccept.Appearance = Appearance1
        Me.btnAccept.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance2.BackColor = System.Drawing.Color.Silver
        Appearance2.BackColor2 = System.Drawing.Color.White
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.BackwardDiagonal
        Me.btnAccept.HotTrackAppearance = Appearance2
        Me.btnAccept.Location = New System.Drawing.Point(286, 252)
        Me.btnAccept.Name = "btnAccept"
        Me.btnAccept.Size = New System.Drawing.Size(75, 23)
        Me.btnAccept.TabIndex = 5
        Me.btnAccept.Text = "{Accept}"
        Me.btnAccept.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAccept.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAccept.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'grpAllocation
        '
        Me.grpAllocation.Controls.Add(Me.UltraLabel3)
        Me.grpAllocation.Controls.Add(Me.chkProcess)
        Me.grpAllocation.Controls.Add(Me.dtpInvoiceDate)
        Me.grpAllocation.Controls.Add(Me.lblSite)
        Me.grpAllocation.Controls.Add(Me.ddlBankAccount)
        Me.grpAllocation.Controls.Add(Me.UltraLabel2)
        Me.grpAllocation.Controls.Add(Me.ddlPeriod)
        Me.grpAllocation.Controls.Add(Me.lblPeriod)
        Me.grpAllocation.Controls.Add(Me.UltraLabel1)
        Me.grpAllocation.Controls.Add(Me.ddlDocument)
        Me.grpAllocation.Controls.Add(Me.numCheque)
        Me.grpAllocation.Controls.Add(Me.lblWriteOff)
        Me.grpAllocation.Controls.Add(Me.lblAccount)
        Me.grpAllocation.Location = New System.Drawing.Point(12, 37)
        Me.grpAllocation.Name = "grpAllocation"
        Me.grpAllocation.Size = New System.Drawing.Size(426, 201)
        Me.grpAllocation.TabIndex = 16
        Me.grpAllocation.TabStop = False
        Me.grpAllocation.Text = "Remittance"
        '
        'UltraLabel3
        '
        Me.UltraLabel3.Location = New System.Drawing.Point(20, 167)
        Me.UltraLabel3.Name = "UltraLabel3"
        Me.UltraLabel3.Size = New System.Drawing.Size(91, 22)
        Me.UltraLabel3.TabIndex = 133
        Me.UltraLabel3.Text = "Process:"
        '
        'chkProcess
        '
        Me.chkProcess.BackColor = System.Drawing.Color.Transparent
        Me.chkProcess.BackColorInternal = System.Drawing.Color.Transparent
        Me.chkProcess.Checked = True
        Me.chkProcess.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkProcess.Location = New System.Drawing.Point(119, 169)
        Me.chkProcess.Name = "chkProcess"
        Me.chkProcess.Size = New System.Drawing.Size(269, 20)
        Me.chkProcess.TabIndex = 132
        Me.chkProcess.Text = "(update bank, nominal and purchase ledgers)"
        '
        'dtpInvoiceDate
        '
        Me.dtpInvoiceDate.FormatString = "dd MMM yyyy"
        Me.dtpInvoiceDate.Location = New System.Drawing.Point(119, 85)
        Me.dtpInvoiceDate.Name = "dtpInvoiceDate"
        Me.dtpInvoiceDate.Size = New System.Drawing.Size(150, 22)
        Me.dtpInvoiceDate.TabIndex = 131
        '
        'lblSite
        '
        UltraLabel4.TextVAlignAsString = "Middle"
        Me.lblSite.Appearance = UltraLabel4
        Me.lblSite.Location = New System.Drawing.Point(20, 83)
        Me.lblSite.Name = "lblSite"
        Me.lblSite.Size = New System.Drawing.Size(88, 24)
        Me.lblSite.TabIndex = 130
        Me.lblSite.Text = "Date:"
        Me.lblSite.UseMnemonic = False
        '
        'ddlBankAccount
        '
        Me.ddlBankAccount.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.ddlBankAccount.Location = New System.Drawing.Point(119, 29)
        Me.ddlBankAccount.MaxDropDownItems = 15
        Me.ddlBankAccount.Name = "ddlBankAccount"
        Me.ddlBankAccount.ShowOverflowIndicator = True
        Me.ddlBankAccount.Size = New System.Drawing.Size(212, 22)
        Me.ddlBankAccount.TabIndex = 41
        '
        'UltraLabel2
        '
        Me.UltraLabel2.Location = New System.Drawing.Point(20, 29)
        Me.UltraLabel2.Name = "UltraLabel2"
        Me.UltraLabel2.Size = New System.Drawing.Size(84, 22)
        Me.UltraLabel2.TabIndex = 40
        Me.UltraLabel2.Text = "Bank Account:"
        '
        'ddlPeriod
        '
        Me.ddlPeriod.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.ddlPeriod.Location = New System.Drawing.Point(119, 57)
        Me.ddlPeriod.MaxDropDownItems = 15
        Me.ddlPeriod.Name = "ddlPeriod"
        Me.ddlPeriod.ShowOverflowIndicator = True
        Me.ddlPeriod.Size = New System.Drawing.Size(212, 22)
        Me.ddlPeriod.TabIndex = 39
        '
        'lblPeriod
        '
        Me.lblPeriod.Location = New System.Drawing.Point(20, 57)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(84, 22)
        Me.lblPeriod.TabIndex = 38
        Me.lblPeriod.Text = "Period:"
        '
        'UltraLabel1
        '
        Me.UltraLabel1.Location = New System.Drawing.Point(184, 116)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(145, 22)
        Me.UltraLabel1.TabIndex = 37
        Me.UltraLabel1.Text = "(0 = No Cheque Numbers)"
        '
        'ddlDocument
        '
        Me.ddlDocument.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.ddlDocument.Location = New System.Drawing.Point(119, 141)
        Me.ddlDocument.MaxDropDownItems = 15
        Me.ddlDocument.Name = "ddlDocument"
        Me.ddlDocument.ShowOverflowIndicator = True
        Me.ddlDocument.Size = New System.Drawing.Size(287, 22)
        Me.ddlDocument.TabIndex = 36
        '
        'numCheque
        '
        Me.numCheque.CalculatorDropDownStyle = Infragistics.Win.UltraWinEditors.UltraWinCalc.CalculatorDropDownStyle.Calculator
        Me.numCheque.Location = New System.Drawing.Point(119, 113)
        Me.numCheque.Name = "numCheque"
        Me.numCheque.ShowOverflowIndicator = True
        Me.numCheque.Size = New System.Drawing.Size(59, 22)
        Me.numCheque.TabIndex = 35
        Me.numCheque.Text = "0"
        '
        'lblWriteOff
        '
        Me.lblWriteOff.Location = New System.Drawing.Point(20, 116)
        Me.lblWriteOff.Name = "lblWriteOff"
        Me.lblWriteOff.Size = New System.Drawing.Size(93, 22)
        Me.lblWriteOff.TabIndex = 32
        Me.lblWriteOff.Text = "First Cheque No.:"
        '
        'lblAccount
        '
        Me.lblAccount.Location = New System.Drawing.Point(20, 141)
        Me.lblAccount.Name = "lblAccount"
        Me.lblAccount.Size = New System.Drawing.Size(91, 22)
        Me.lblAccount.TabIndex = 25
        Me.lblAccount.Text = "Document:"
        '
        'pgbRemittance
        '
        Me.pgbRemittance.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pgbRemittance.Location = New System.Drawing.Point(12, 251)
        Me.pgbRemittance.Name = "pgbRemittance"
        Me.pgbRemittance.Size = New System.Drawing.Size(268, 23)
        Me.pgbRemittance.TabIndex = 18
        Me.pgbRemittance.Visible = False
        '
        'Remittance
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(448, 281)
        Me.Controls.Add(Me.pgbRemittance)
        Me.Controls.Add(Me.grpAllocation)
        Me.Controls.Add(Me.btnAccept)
        Me.Name = "Remittance"
        Me.Text = "New Posting Batch"
        Me.Controls.SetChildIndex(Me.btnClose, 0)
        Me.Controls.SetChildIndex(Me.btnAccept, 0)
        Me.Controls.SetChildIndex(Me.grpAllocation, 0)
        Me.Controls.SetChildIndex(Me.pgbRemittance, 0)
        Me.grpAllocation.ResumeLayout(False)
        Me.grpAllocation.PerformLayout()
        CType(Me.dtpInvoiceDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ddlBankAccount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ddlPeriod, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ddlDocument, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numCheque, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnAccept As briteZo.cslButton
    Friend WithEvents grpAllocation As System.Windows.Forms.GroupBox
    Friend WithEvents lblWriteOff As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblAccount As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents numCheque As briteZo.cslNumericalInput
    Friend WithEvents ddlDocument As briteZo.cslUserControls.cslDropDownList
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents pgbRemittance As System.Windows.Forms.ProgressBar
    Friend WithEvents ddlBankAccount As briteZo.cslUserControls.cslDropDownList
    Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents ddlPeriod As briteZo.cslUserControls.cslDropDownList
    Friend WithEvents lblPeriod As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents dtpInvoiceDate As briteZo.cslUserControls.cslDatePicker
    Friend WithEvents lblSite As briteZo.cslUserControls.cslLabel
    Friend WithEvents UltraLabel3 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents chkProcess As briteZo.cslUserControls.cslCheckBox
End Class
End Namespace
