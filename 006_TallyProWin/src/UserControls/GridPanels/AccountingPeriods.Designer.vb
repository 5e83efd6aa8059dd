Namespace UserControls.GridPanels
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AccountingPeriods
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
    Me.lblFrom = New briteZo.cslUserControls.cslLabel()
    Me.btnGo = New System.Windows.Forms.PictureBox()
    Me.pnlDates = New System.Windows.Forms.Panel()
    Me.Label3 = New System.Windows.Forms.Label()
    Me.Label4 = New System.Windows.Forms.Label()
    Me.ddlPeriodTo = New briteZo.cslUserControls.cslComboBox()
    Me.ddlYearTo = New briteZo.cslUserControls.cslComboBox()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.CslLabel1 = New briteZo.cslUserControls.cslLabel()
    Me.ddlPeriodFrom = New briteZo.cslUserControls.cslComboBox()
    Me.ddlYearFrom = New briteZo.cslUserControls.cslComboBox()
    Me.ddlSource = New briteZo.cslUserControls.cslDropDownList()
    Me.pnlDates.SuspendLayout()
    CType(Me.ddlPeriodTo, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.ddlYearTo, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.ddlPeriodFrom, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.ddlYearFrom, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.ddlSource, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'lblFrom
    '
    Appearance3.FontData.BoldAsString = "True"
    Appearance3.ForeColor = System.Drawing.Color.RoyalBlue
    Appearance3.TextVAlignAsString = "Middle"
    Me.lblFrom.Appearance = Appearance3
    Me.lblFrom.Location = New System.Drawing.Point(3, 6)
    Me.lblFrom.Name = "lblFrom"
    Me.lblFrom.Size = New System.Drawing.Size(67, 23)
    Me.lblFrom.TabIndex = 2
    Me.lblFrom.Text = "{From}:"
    Me.lblFrom.UseMnemonic = False
    '
    'btnGo
    '
    Me.btnGo.Location = New System.Drawing.Point(774, 10)
    Me.btnGo.Name = "btnGo"
    Me.btnGo.Size = New System.Drawing.Size(27, 23)
    Me.btnGo.TabIndex = 3
    '
    'pnlDates
    '
    Me.pnlDates.Controls.Add(Me.Label3)
    Me.pnlDates.Controls.Add(Me.Label4)
    Me.pnlDates.Controls.Add(Me.ddlPeriodTo)
    Me.pnlDates.Controls.Add(Me.ddlYearTo)
    Me.pnlDates.Controls.Add(Me.Label2)
    Me.pnlDates.Controls.Add(Me.Label1)
    Me.pnlDates.Controls.Add(Me.CslLabel1)
    Me.pnlDates.Controls.Add(Me.ddlPeriodFrom)
    Me.pnlDates.Controls.Add(Me.ddlYearFrom)
    Me.pnlDates.Controls.Add(Me.lblFrom)
    Me.pnlDates.Location = New System.Drawing.Point(0, 5)
    Me.pnlDates.Name = "pnlDates"
    Me.pnlDates.Size = New System.Drawing.Size(578, 35)
    Me.pnlDates.TabIndex = 9
    '
    'Label3
    '
    Me.Label3.AutoSize = True
    Me.Label3.Location = New System.Drawing.Point(448, 10)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(37, 13)
    Me.Label3.TabIndex = 20
    Me.Label3.Text = "Period"
    '
    'Label4
    '
    Me.Label4.AutoSize = True
    Me.Label4.Location = New System.Drawing.Point(343, 11)
    Me.Label4.Name = "Label4"
    Me.Label4.Size = New System.Drawing.Size(29, 13)
    Me.Label4.TabIndex = 19
    Me.Label4.Text = "Year"
    '
    'ddlPeriodTo
    '
    Me.ddlPeriodTo.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
    Me.ddlPeriodTo.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
    Me.ddlPeriodTo.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns
    Me.ddlPeriodTo.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.[True]
    Me.ddlPeriodTo.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
    Me.ddlPeriodTo.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.[Default]
    Me.ddlPeriodTo.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
    Me.ddlPeriodTo.Location = New System.Drawing.Point(491, 6)
    Me.ddlPeriodTo.LookupId = Nothing
    Me.ddlPeriodTo.MaxDropDownItems = 15
    Me.ddlPeriodTo.Name = "ddlPeriodTo"
    Me.ddlPeriodTo.Size = New System.Drawing.Size(62, 23)
    Me.ddlPeriodTo.TabIndex = 18
    '
    'ddlYearTo
    '
    Me.ddlYearTo.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
    Me.ddlYearTo.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
    Me.ddlYearTo.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns
    Me.ddlYearTo.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.[True]
    Me.ddlYearTo.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
    Me.ddlYearTo.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.[Default]
    Me.ddlYearTo.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
    Me.ddlYearTo.Location = New System.Drawing.Point(378, 6)
    Me.ddlYearTo.LookupId = Nothing
    Me.ddlYearTo.MaxDropDownItems = 15
    Me.ddlYearTo.Name = "ddlYearTo"
    Me.ddlYearTo.Size = New System.Drawing.Size(64, 23)
    Me.ddlYearTo.TabIndex = 17
    '
    'Label2
    '
    Me.Label2.AutoSize = True
    Me.Label2.Location = New System.Drawing.Point(163, 11)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(37, 13)
    Me.Label2.TabIndex = 16
    Me.Label2.Text = "Period"
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Location = New System.Drawing.Point(58, 10)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(29, 13)
    Me.Label1.TabIndex = 15
    Me.Label1.Text = "Year"
    '
    'CslLabel1
    '
    Appearance4.FontData.BoldAsString = "True"
    Appearance4.ForeColor = System.Drawing.Color.RoyalBlue
    Appearance4.TextVAlignAsString = "Middle"
    Me.CslLabel1.Appearance = Appearance4
    Me.CslLabel1.Location = New System.Drawing.Point(303, 6)
    Me.CslLabel1.Name = "CslLabel1"
    Me.CslLabel1.Size = New System.Drawing.Size(46, 23)
    Me.CslLabel1.TabIndex = 13
    Me.CslLabel1.Text = "{To}:"
    Me.CslLabel1.UseMnemonic = False
    '
    'ddlPeriodFrom
    '
    Me.ddlPeriodFrom.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
    Me.ddlPeriodFrom.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
    Me.ddlPeriodFrom.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns
    Me.ddlPeriodFrom.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.[True]
    Me.ddlPeriodFrom.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
    Me.ddlPeriodFrom.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.[Default]
    Me.ddlPeriodFrom.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
    Me.ddlPeriodFrom.Location = New System.Drawing.Point(206, 6)
    Me.ddlPeriodFrom.LookupId = Nothing
    Me.ddlPeriodFrom.MaxDropDownItems = 15
    Me.ddlPeriodFrom.Name = "ddlPeriodFrom"
    Me.ddlPeriodFrom.Size = New System.Drawing.Size(62, 23)
    Me.ddlPeriodFrom.TabIndex = 12
    '
    'ddlYearFrom
    '
    Me.ddlYearFrom.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
    Me.ddlYearFrom.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
    Me.ddlYearFrom.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns
    Me.ddlYearFrom.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.[True]
    Me.ddlYearFrom.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
    Me.ddlYearFrom.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.[Default]
    Me.ddlYearFrom.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
    Me.ddlYearFrom.Location = New System.Drawing.Point(93, 6)
    Me.ddlYearFrom.LookupId = Nothing
    Me.ddlYearFrom.MaxDropDownItems = 15
    Me.ddlYearFrom.Name = "ddlYearFrom"
    Me.ddlYearFrom.Size = New System.Drawing.Size(64, 23)
    Me.ddlYearFrom.TabIndex = 11
    '
    'ddlSource
    '
    Me.ddlSource.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
    Me.ddlSource.Location = New System.Drawing.Point(621, 11)
    Me.ddlSource.MaxDropDownItems = 15
    Me.ddlSource.Name = "ddlSource"
    Me.ddlSource.ShowOverflowIndicator = True
    Me.ddlSource.Size = New System.Drawing.Size(147, 22)
    Me.ddlSource.TabIndex = 10
    '
    'AccountingPeriods
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.Controls.Add(Me.ddlSource)
    Me.Controls.Add(Me.pnlDates)
    Me.Controls.Add(Me.btnGo)
    Me.Name = "AccountingPeriods"
    Me.Size = New System.Drawing.Size(1296, 56)
    Me.Controls.SetChildIndex(Me.btnGo, 0)
    Me.Controls.SetChildIndex(Me.pnlDates, 0)
    Me.Controls.SetChildIndex(Me.ddlSource, 0)
    Me.pnlDates.ResumeLayout(False)
    Me.pnlDates.PerformLayout()
    CType(Me.ddlPeriodTo, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.ddlYearTo, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.ddlPeriodFrom, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.ddlYearFrom, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.ddlSource, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents lblFrom As briteZo.cslUserControls.cslLabel
  Friend WithEvents btnGo As System.Windows.Forms.PictureBox
  Friend WithEvents pnlDates As System.Windows.Forms.Panel
  Friend WithEvents ddlSource As briteZo.cslUserControls.cslDropDownList
  Friend WithEvents ddlPeriodFrom As briteZo.cslUserControls.cslComboBox
  Friend WithEvents ddlYearFrom As briteZo.cslUserControls.cslComboBox
  Friend WithEvents CslLabel1 As briteZo.cslUserControls.cslLabel
  Friend WithEvents Label3 As System.Windows.Forms.Label
  Friend WithEvents Label4 As System.Windows.Forms.Label
  Friend WithEvents ddlPeriodTo As briteZo.cslUserControls.cslComboBox
  Friend WithEvents ddlYearTo As briteZo.cslUserControls.cslComboBox
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
End Namespace
