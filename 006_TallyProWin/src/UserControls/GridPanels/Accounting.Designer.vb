Namespace UserControls.GridPanels
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Accounting
    Inherits briteZo.talvilixUserControls.talvilixGridPanels.talvilixGridPanel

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
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.dteFrom = New briteZo.talvilixUserControls.talvilixDatePicker
        Me.lblFrom = New briteZo.talvilixUserControls.talvilixLabel
        Me.btnGo = New System.Windows.Forms.PictureBox
        Me.lblTo = New briteZo.talvilixUserControls.talvilixLabel
        Me.dteTo = New briteZo.talvilixUserControls.talvilixDatePicker
        Me.chkShowAll = New briteZo.talvilixUserControls.talvilixCheckBox
        Me.pnlDates = New System.Windows.Forms.Panel
        Me.ddlSource = New briteZo.talvilixUserControls.talvilixDropDownList
        Me.lblAllocate = New briteZo.talvilixUserControls.talvilixLabel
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
        Appearance1.FontData.BoldAsString = "True"
        Appearance1.ForeColor = System.Drawing.Color.RoyalBlue
        Appearance1.TextVAlignAsString = "Middle"
        Me.lblFrom.Appearance = Appearance1
        Me.lblFrom.Location = New System.Drawing.Point(3, 3)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Size = New System.Drawing.Size(67, 23)
        Me.lblFrom.TabIndex = 2
        Me.lblFrom.Text = "{From}:"
        Me.lblFrom.UseMnemonic = False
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
        Appearance2.FontData.BoldAsString = "True"
        Appearance2.ForeColor = System.Drawing.Color.RoyalBlue
        Appearance2.TextVAlignAsString = "Middle"
        Me.lblTo.Appearance = Appearance2
        Me.lblTo.Location = New System.Drawing.Point(216, 3)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Size = New System.Drawing.Size(60, 23)
        Me.lblTo.TabIndex = 6
        Me.lblTo.Text = "{To}:"
        Me.lblTo.UseMnemonic = False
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
        Me.ddlSource.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.ddlSource.Location = New System.Drawing.Point(512, 10)
        Me.ddlSource.MaxDropDownItems = 15
        Me.ddlSource.Name = "ddlSource"
        Me.ddlSource.ShowOverflowIndicator = True
        Me.ddlSource.Size = New System.Drawing.Size(151, 22)
        Me.ddlSource.TabIndex = 10
        '
        'lblAllocate
        '
        Appearance3.TextVAlignAsString = "Middle"
        Me.lblAllocate.Appearance = Appearance3
        Me.lblAllocate.Location = New System.Drawing.Point(715, 9)
        Me.lblAllocate.Name = "lblAllocate"
        Me.lblAllocate.Size = New System.Drawing.Size(159, 24)
        Me.lblAllocate.TabIndex = 117
        Me.lblAllocate.UseMnemonic = False
        '
        'Accounting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblAllocate)
        Me.Controls.Add(Me.ddlSource)
        Me.Controls.Add(Me.pnlDates)
        Me.Controls.Add(Me.chkShowAll)
        Me.Controls.Add(Me.btnGo)
        Me.Name = "Accounting"
        Me.Size = New System.Drawing.Size(847, 44)
        Me.Controls.SetChildIndex(Me.btnGo, 0)
        Me.Controls.SetChildIndex(Me.chkShowAll, 0)
        Me.Controls.SetChildIndex(Me.pnlDates, 0)
        Me.Controls.SetChildIndex(Me.ddlSource, 0)
        Me.Controls.SetChildIndex(Me.lblAllocate, 0)
        CType(Me.dteFrom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dteTo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlDates.ResumeLayout(False)
        Me.pnlDates.PerformLayout()
        CType(Me.ddlSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dteFrom As briteZo.talvilixUserControls.talvilixDatePicker
    Friend WithEvents lblFrom As briteZo.talvilixUserControls.talvilixLabel
    Friend WithEvents btnGo As System.Windows.Forms.PictureBox
    Friend WithEvents lblTo As briteZo.talvilixUserControls.talvilixLabel
    Friend WithEvents dteTo As briteZo.talvilixUserControls.talvilixDatePicker
    Friend WithEvents chkShowAll As briteZo.talvilixUserControls.talvilixCheckBox
    Friend WithEvents pnlDates As System.Windows.Forms.Panel
    Friend WithEvents ddlSource As briteZo.talvilixUserControls.talvilixDropDownList
    Friend WithEvents lblAllocate As briteZo.talvilixUserControls.talvilixLabel

End Class
End Namespace
