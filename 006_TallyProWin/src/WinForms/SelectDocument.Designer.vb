Namespace WinForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelectDocument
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
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance29 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.btnAccept = New briteZo.cslButton()
        Me.lblDocument = New Infragistics.Win.Misc.UltraLabel()
        Me.ddlDocument = New briteZo.cslUserControls.cslDropDownList()
        Me.lblAppObject = New Infragistics.Win.Misc.UltraLabel()
        Me.lblDocType = New Infragistics.Win.Misc.UltraLabel()
        Me.lblAppType = New Infragistics.Win.Misc.UltraLabel()
        Me.grbDateRange = New System.Windows.Forms.GroupBox()
        Me.dtpStatementDate = New briteZo.cslUserControls.cslDatePicker()
        Me.dtpToDate = New briteZo.cslUserControls.cslDatePicker()
        Me.dtpFromDate = New briteZo.cslUserControls.cslDatePicker()
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel()
        Me.lblDocPath = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel()
        CType(Me.ddlDocument, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grbDateRange.SuspendLayout()
        CType(Me.dtpStatementDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtpToDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtpFromDate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(354, 253)
        '
        'btnAccept
        '
        Me.btnAccept.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance3.BackColor = System.Drawing.Color.White
        Appearance3.BackColor2 = System.Drawing.Color.DarkGray
        Appearance3.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance3.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnAccept.Appearance = Appearance3
        Me.btnAccept.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance29.BackColor = System.Drawing.Color.Silver
        Appearance29.BackColor2 = System.Drawing.Color.White
        Appearance29.BackGradientStyle = Infragistics.Win.GradientStyle.BackwardDiagonal
        Me.btnAccept.HotTrackAppearance = Appearance29
        Me.btnAccept.Location = New System.Drawing.Point(273, 253)
        Me.btnAccept.Name = "btnAccept"
        Me.btnAccept.Size = New System.Drawing.Size(75, 23)
        Me.btnAccept.TabIndex = 12
        Me.btnAccept.Text = "{Accept}"
        Me.btnAccept.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAccept.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAccept.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'lblDocument
        '
        Me.lblDocument.Location = New System.Drawing.Point(22, 56)
        Me.lblDocument.Name = "lblDocument"
        Me.lblDocument.Size = New System.Drawing.Size(84, 22)
        Me.lblDocument.TabIndex = 14
        Me.lblDocument.Text = "Document"
        '
        'ddlDocument
        '
        Me.ddlDocument.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.ddlDocument.Location = New System.Drawing.Point(112, 56)
        Me.ddlDocument.MaxDropDownItems = 15
        Me.ddlDocument.Name = "ddlDocument"
        Me.ddlDocument.ShowOverflowIndicator = True
        Me.ddlDocument.Size = New System.Drawing.Size(287, 22)
        Me.ddlDocument.TabIndex = 13
        '
        'lblAppObject
        '
        Me.lblAppObject.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblAppObject.Location = New System.Drawing.Point(12, 252)
        Me.lblAppObject.Name = "lblAppObject"
        Me.lblAppObject.Size = New System.Drawing.Size(84, 22)
        Me.lblAppObject.TabIndex = 15
        Me.lblAppObject.Text = "AppObject"
        Me.lblAppObject.Visible = False
        '
        'lblDocType
        '
        Me.lblDocType.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblDocType.Location = New System.Drawing.Point(93, 252)
        Me.lblDocType.Name = "lblDocType"
        Me.lblDocType.Size = New System.Drawing.Size(84, 22)
        Me.lblDocType.TabIndex = 16
        Me.lblDocType.Text = "DocType"
        Me.lblDocType.Visible = False
        '
        'lblAppType
        '
        Me.lblAppType.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblAppType.Location = New System.Drawing.Point(183, 253)
        Me.lblAppType.Name = "lblAppType"
        Me.lblAppType.Size = New System.Drawing.Size(84, 22)
        Me.lblAppType.TabIndex = 17
        Me.lblAppType.Text = "AppType"
        Me.lblAppType.Visible = False
        '
        'grbDateRange
        '
        Me.grbDateRange.Controls.Add(Me.dtpStatementDate)
        Me.grbDateRange.Controls.Add(Me.dtpToDate)
        Me.grbDateRange.Controls.Add(Me.dtpFromDate)
        Me.grbDateRange.Controls.Add(Me.UltraLabel2)
        Me.grbDateRange.Controls.Add(Me.lblDocPath)
        Me.grbDateRange.Controls.Add(Me.UltraLabel1)
        Me.grbDateRange.Location = New System.Drawing.Point(22, 94)
        Me.grbDateRange.Name = "grbDateRange"
        Me.grbDateRange.Size = New System.Drawing.Size(377, 131)
        Me.grbDateRange.TabIndex = 18
        Me.grbDateRange.TabStop = False
        Me.grbDateRange.Text = "Date Range"
        '
        'dtpStatementDate
        '
        Me.dtpStatementDate.FormatString = "d/MM/yyyy"
        Me.dtpStatementDate.Location = New System.Drawing.Point(208, 85)
        Me.dtpStatementDate.MaskInput = "{LOC}dd/mm/yyyy"
        Me.dtpStatementDate.Name = "dtpStatementDate"
        Me.dtpStatementDate.Size = New System.Drawing.Size(142, 22)
        Me.dtpStatementDate.TabIndex = 21
        '
        'dtpToDate
        '
        Me.dtpToDate.FormatString = "d/MM/yyyy"
        Me.dtpToDate.Location = New System.Drawing.Point(208, 57)
        Me.dtpToDate.MaskInput = "{LOC}dd/mm/yyyy"
        Me.dtpToDate.Name = "dtpToDate"
        Me.dtpToDate.Size = New System.Drawing.Size(142, 22)
        Me.dtpToDate.TabIndex = 20
        '
        'dtpFromDate
        '
        Me.dtpFromDate.FormatString = "d/MM/yyyy"
        Me.dtpFromDate.Location = New System.Drawing.Point(208, 29)
        Me.dtpFromDate.MaskInput = "{LOC}dd/mm/yyyy"
        Me.dtpFromDate.Name = "dtpFromDate"
        Me.dtpFromDate.Size = New System.Drawing.Size(142, 22)
        Me.dtpFromDate.TabIndex = 19
        '
        'UltraLabel2
        '
        Me.UltraLabel2.Location = New System.Drawing.Point(90, 57)
        Me.UltraLabel2.Name = "UltraLabel2"
        Me.UltraLabel2.Size = New System.Drawing.Size(84, 22)
        Me.UltraLabel2.TabIndex = 8
        Me.UltraLabel2.Text = "To Date"
        '
        'lblDocPath
        '
        Me.lblDocPath.Location = New System.Drawing.Point(90, 85)
        Me.lblDocPath.Name = "lblDocPath"
        Me.lblDocPath.Size = New System.Drawing.Size(84, 22)
        Me.lblDocPath.TabIndex = 7
        Me.lblDocPath.Text = "StatementDate"
        '
        'UltraLabel1
        '
        Me.UltraLabel1.Location = New System.Drawing.Point(90, 29)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(84, 22)
        Me.UltraLabel1.TabIndex = 3
        Me.UltraLabel1.Text = "From Date"
        '
        'SelectDocument
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(435, 282)
        Me.Controls.Add(Me.grbDateRange)
        Me.Controls.Add(Me.lblAppType)
        Me.Controls.Add(Me.lblDocType)
        Me.Controls.Add(Me.lblAppObject)
        Me.Controls.Add(Me.lblDocument)
        Me.Controls.Add(Me.ddlDocument)
        Me.Controls.Add(Me.btnAccept)
        Me.Name = "SelectDocument"
        Me.Text = "Select Document"
        Me.Controls.SetChildIndex(Me.btnClose, 0)
        Me.Controls.SetChildIndex(Me.btnAccept, 0)
        Me.Controls.SetChildIndex(Me.ddlDocument, 0)
        Me.Controls.SetChildIndex(Me.lblDocument, 0)
        Me.Controls.SetChildIndex(Me.lblAppObject, 0)
        Me.Controls.SetChildIndex(Me.lblDocType, 0)
        Me.Controls.SetChildIndex(Me.lblAppType, 0)
        Me.Controls.SetChildIndex(Me.grbDateRange, 0)
        CType(Me.ddlDocument, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grbDateRange.ResumeLayout(False)
        Me.grbDateRange.PerformLayout()
        CType(Me.dtpStatementDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtpToDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtpFromDate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnAccept As briteZo.cslButton
    Friend WithEvents lblDocument As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents ddlDocument As briteZo.cslUserControls.cslDropDownList
    Friend WithEvents lblAppObject As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblDocType As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblAppType As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents grbDateRange As System.Windows.Forms.GroupBox
    Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblDocPath As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents dtpStatementDate As briteZo.cslUserControls.cslDatePicker
    Friend WithEvents dtpToDate As briteZo.cslUserControls.cslDatePicker
    Friend WithEvents dtpFromDate As briteZo.cslUserControls.cslDatePicker
End Class
End Namespace
