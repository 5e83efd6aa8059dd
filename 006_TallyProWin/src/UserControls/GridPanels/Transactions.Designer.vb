Namespace UserControls.GridPanels
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Transactions
    Inherits briteZo.cslUserControls.cslGridPanels.cslGridPanel

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim appearance As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.dteFrom = New briteZo.cslUserControls.cslDatePicker
        Me.lblFrom = New briteZo.cslUserControls.cslLabel
        Me.btnGo = New System.Windows.Forms.PictureBox
        Me.lblTo = New briteZo.cslUserControls.cslLabel
        Me.dteTo = New briteZo.cslUserControls.cslDatePicker
        Me.chkShowAll = New briteZo.cslUserControls.cslCheckBox
        Me.pnlDates = New System.Windows.Forms.Panel
        Me.ddlSource = New briteZo.cslUserControls.cslDropDownList
        CType(Me.dteFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dteTo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlDates.SuspendLayout()
        CType(Me.ddlSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dteFrom
        '
        Me.dteFrom.DateTime = New Date(2006, 9, 2, 0, 0, 0, 0)
        Me.dteFrom.FormatString = "dd MMMM yyyy"
        Me.dteFrom.Location = New System.Drawing.Point(78, 3)
        Me.dteFrom.Name = "dteFrom"
        Me.dteFrom.Nullable = False
        Me.dteFrom.Size = New System.Drawing.Size(130, 22)
        Me.dteFrom.TabIndex = 1
        Me.dteFrom.Value = New Date(2006, 9, 2, 0, 0, 0, 0)
        '
        'lblFrom
        '
        appearance.FontData.BoldAsString = "True"
        appearance.ForeColor = System.Drawing.Color.RoyalBlue
        appearance.TextVAlignAsString = "Middle"
        Me.lblFrom.Appearance = appearance
        Me.lblFrom.Location = New System.Drawing.Point(3, 3)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Size = New System.Drawing.Size(67, 23)
        Me.lblFrom.TabIndex = 2
        Me.lblFrom.Text = "{From}:"
        '
        'btnGo
        '
        Me.btnGo.Location = New System.Drawing.Point(665, 9)
        Me.btnGo.Name = "btnGo"
        Me.btnGo.Size = New System.Drawing.Size(27, 23)
        Me.btnGo.TabIndex = 3
        '
        'lblTo
        '
        appearance2.FontData.BoldAsString = "True"
        appearance2.ForeColor = System.Drawing.Color.RoyalBlue
        appearance2.TextVAlignAsString = "Middle"
        Me.lblTo.Appearance = appearance2
        Me.lblTo.Location = New System.Drawing.Point(216, 3)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Size = New System.Drawing.Size(60, 23)
        Me.lblTo.TabIndex = 6
        Me.lblTo.Text = "{To}:"
        '
        'dteTo
        '
        Me.dteTo.DateTime = New Date(2006, 9, 2, 0, 0, 0, 0)
        Me.dteTo.FormatString = "dd MMMM yyyy"
        Me.dteTo.Location = New System.Drawing.Point(282, 3)
        Me.dteTo.Name = "dteTo"
        Me.dteTo.Nullable = False
        Me.dteTo.Size = New System.Drawing.Size(130, 22)
        Me.dteTo.TabIndex = 7
        Me.dteTo.Value = New Date(2006, 9, 2, 0, 0, 0, 0)
        '
        'chkShowAll
        '
        Me.chkShowAll.Location = New System.Drawing.Point(418, 11)
        Me.chkShowAll.Name = "chkShowAll"
        Me.chkShowAll.Size = New System.Drawing.Size(88, 20)
        Me.chkShowAll.TabIndex = 8
        Me.chkShowAll.Text = "{ShowAll}"
        '
        'pnlDates
        '
        Me.pnlDates.Controls.Add(Me.dteFrom)
        Me.pnlDates.Controls.Add(Me.lblFrom)
        Me.pnlDates.Controls.Add(Me.dteTo)
        Me.pnlDates.Controls.Add(Me.lblTo)
        Me.pnlDates.Location = New System.Drawing.Point(0, 7)
        Me.pnlDates.Name = "pnlDates"
        Me.pnlDates.Size = New System.Drawing.Size(414, 32)
        Me.pnlDates.TabIndex = 9
        '
        'ddlSource
        '
        Me.ddlSource.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.ddlSource.Location = New System.Drawing.Point(512, 10)
        Me.ddlSource.Name = "ddlSource"
        Me.ddlSource.ShowOverflowIndicator = True
        Me.ddlSource.Size = New System.Drawing.Size(126, 22)
        Me.ddlSource.TabIndex = 10
        '
        'Transactions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ddlSource)
        Me.Controls.Add(Me.pnlDates)
        Me.Controls.Add(Me.chkShowAll)
        Me.Controls.Add(Me.btnGo)
        Me.Name = "Transactions"
        Me.Size = New System.Drawing.Size(749, 44)
        Me.Controls.SetChildIndex(Me.btnGo, 0)
        Me.Controls.SetChildIndex(Me.chkShowAll, 0)
        Me.Controls.SetChildIndex(Me.pnlDates, 0)
        Me.Controls.SetChildIndex(Me.ddlSource, 0)
        CType(Me.dteFrom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dteTo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlDates.ResumeLayout(False)
        Me.pnlDates.PerformLayout()
        CType(Me.ddlSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dteFrom As briteZo.cslUserControls.cslDatePicker
    Friend WithEvents lblFrom As briteZo.cslUserControls.cslLabel
    Friend WithEvents btnGo As System.Windows.Forms.PictureBox
    Friend WithEvents lblTo As briteZo.cslUserControls.cslLabel
    Friend WithEvents dteTo As briteZo.cslUserControls.cslDatePicker
    Friend WithEvents chkShowAll As briteZo.cslUserControls.cslCheckBox
    Friend WithEvents pnlDates As System.Windows.Forms.Panel
    Friend WithEvents ddlSource As briteZo.cslUserControls.cslDropDownList

End Class
End Namespace
