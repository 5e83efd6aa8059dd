Namespace UserControls.GridPanels
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Batches
    Inherits briteZo.cslUserControls.cslGridPanels.cslGridPanel

    'UserControl overrides dispose to clean up the component list.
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
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.lblYear = New briteZo.cslUserControls.cslLabel()
        Me.btnGo = New System.Windows.Forms.PictureBox()
        Me.lblPeriod = New briteZo.cslUserControls.cslLabel()
        Me.chkShowAll = New briteZo.cslUserControls.cslCheckBox()
        Me.pnlDates = New System.Windows.Forms.Panel()
        Me.ddlPeriods = New briteZo.cslUserControls.cslDropDownList()
        Me.ddlYears = New briteZo.cslUserControls.cslDropDownList()
        Me.ddlSource = New briteZo.cslUserControls.cslDropDownList()
        Me.pnlDates.SuspendLayout()
        CType(Me.ddlPeriods, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ddlYears, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ddlSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblYear
        '
        Appearance3.FontData.BoldAsString = "True"
        Appearance3.ForeColor = System.Drawing.Color.RoyalBlue
        Appearance3.TextVAlignAsString = "Middle"
        Me.lblYear.Appearance = Appearance3
        Me.lblYear.Location = New System.Drawing.Point(3, 3)
        Me.lblYear.Name = "lblYear"
        Me.lblYear.Size = New System.Drawing.Size(67, 23)
        Me.lblYear.TabIndex = 2
        Me.lblYear.Text = "{Year}:"
        Me.lblYear.UseMnemonic = False
        '
        'btnGo
        '
        Me.btnGo.Location = New System.Drawing.Point(719, 10)
        Me.btnGo.Name = "btnGo"
        Me.btnGo.Size = New System.Drawing.Size(27, 23)
        Me.btnGo.TabIndex = 3
        '
        'lblPeriod
        '
        Appearance4.FontData.BoldAsString = "True"
        Appearance4.ForeColor = System.Drawing.Color.RoyalBlue
        Appearance4.TextVAlignAsString = "Middle"
        Me.lblPeriod.Appearance = Appearance4
        Me.lblPeriod.Location = New System.Drawing.Point(278, 3)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(60, 23)
        Me.lblPeriod.TabIndex = 6
        Me.lblPeriod.Text = "{Period}:"
        Me.lblPeriod.UseMnemonic = False
        '
        'chkShowAll
        '
        Me.chkShowAll.Location = New System.Drawing.Point(472, 12)
        Me.chkShowAll.Name = "chkShowAll"
        Me.chkShowAll.Size = New System.Drawing.Size(88, 20)
        Me.chkShowAll.TabIndex = 8
        Me.chkShowAll.Text = "{ShowAll}"
        '
        'pnlDates
        '
        Me.pnlDates.Controls.Add(Me.ddlPeriods)
        Me.pnlDates.Controls.Add(Me.ddlYears)
        Me.pnlDates.Controls.Add(Me.lblYear)
        Me.pnlDates.Controls.Add(Me.lblPeriod)
        Me.pnlDates.Location = New System.Drawing.Point(0, 7)
        Me.pnlDates.Name = "pnlDates"
        Me.pnlDates.Size = New System.Drawing.Size(466, 32)
        Me.pnlDates.TabIndex = 9
        '
        'ddlPeriods
        '
        Me.ddlPeriods.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.ddlPeriods.Location = New System.Drawing.Point(344, 4)
        Me.ddlPeriods.MaxDropDownItems = 15
        Me.ddlPeriods.Name = "ddlPeriods"
        Me.ddlPeriods.ShowOverflowIndicator = True
        Me.ddlPeriods.Size = New System.Drawing.Size(110, 22)
        Me.ddlPeriods.TabIndex = 12
        '
        'ddlYears
        '
        Me.ddlYears.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.ddlYears.Location = New System.Drawing.Point(55, 4)
        Me.ddlYears.MaxDropDownItems = 15
        Me.ddlYears.Name = "ddlYears"
        Me.ddlYears.ShowOverflowIndicator = True
        Me.ddlYears.Size = New System.Drawing.Size(217, 22)
        Me.ddlYears.TabIndex = 11
        '
        'ddlSource
        '
        Me.ddlSource.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.ddlSource.Location = New System.Drawing.Point(566, 11)
        Me.ddlSource.MaxDropDownItems = 15
        Me.ddlSource.Name = "ddlSource"
        Me.ddlSource.ShowOverflowIndicator = True
        Me.ddlSource.Size = New System.Drawing.Size(126, 22)
        Me.ddlSource.TabIndex = 10
        '
        'Batches
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ddlSource)
        Me.Controls.Add(Me.pnlDates)
        Me.Controls.Add(Me.chkShowAll)
        Me.Controls.Add(Me.btnGo)
        Me.Name = "Batches"
        Me.Size = New System.Drawing.Size(749, 44)
        Me.Controls.SetChildIndex(Me.btnGo, 0)
        Me.Controls.SetChildIndex(Me.chkShowAll, 0)
        Me.Controls.SetChildIndex(Me.pnlDates, 0)
        Me.Controls.SetChildIndex(Me.ddlSource, 0)
        Me.pnlDates.ResumeLayout(False)
        Me.pnlDates.PerformLayout()
        CType(Me.ddlPeriods, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ddlYears, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ddlSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblYear As briteZo.cslUserControls.cslLabel
    Friend WithEvents btnGo As System.Windows.Forms.PictureBox
    Friend WithEvents lblPeriod As briteZo.cslUserControls.cslLabel
    Friend WithEvents chkShowAll As briteZo.cslUserControls.cslCheckBox
    Friend WithEvents pnlDates As Panel
    Friend WithEvents ddlSource As briteZo.cslUserControls.cslDropDownList
    Friend WithEvents ddlYears As briteZo.cslUserControls.cslDropDownList
    Friend WithEvents ddlPeriods As briteZo.cslUserControls.cslDropDownList
End Class
End Namespace
