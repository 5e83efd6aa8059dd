Namespace UserControls.GridPanels
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChangeLog
    Inherits briteZo.talvilixUserControls.talvilixGridPanels.talvilixGridPanel

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.pnlDates = New System.Windows.Forms.Panel
        Me.dteFrom = New briteZo.talvilixUserControls.talvilixDatePicker
        Me.lblFrom = New briteZo.talvilixUserControls.talvilixLabel
        Me.dteTo = New briteZo.talvilixUserControls.talvilixDatePicker
        Me.lblTo = New briteZo.talvilixUserControls.talvilixLabel
        Me.chkShowAll = New briteZo.talvilixUserControls.talvilixCheckBox
        Me.btnGo = New System.Windows.Forms.PictureBox
        Me.pnlDates.SuspendLayout()
        CType(Me.dteFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dteTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkShowAll, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnGo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlDates
        '
        Me.pnlDates.Controls.Add(Me.dteFrom)
        Me.pnlDates.Controls.Add(Me.lblFrom)
        Me.pnlDates.Controls.Add(Me.dteTo)
        Me.pnlDates.Controls.Add(Me.lblTo)
        Me.pnlDates.Location = New System.Drawing.Point(3, 3)
        Me.pnlDates.Name = "pnlDates"
        Me.pnlDates.Size = New System.Drawing.Size(414, 32)
        Me.pnlDates.TabIndex = 10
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
        Appearance2.FontData.BoldAsString = "True"
        Appearance2.ForeColor = System.Drawing.Color.RoyalBlue
        Appearance2.TextVAlignAsString = "Middle"
        Me.lblFrom.Appearance = Appearance2
        Me.lblFrom.Location = New System.Drawing.Point(3, 3)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Size = New System.Drawing.Size(67, 23)
        Me.lblFrom.TabIndex = 2
        Me.lblFrom.Text = "{From}:"
        Me.lblFrom.UseMnemonic = False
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
        'lblTo
        '
        Appearance1.FontData.BoldAsString = "True"
        Appearance1.ForeColor = System.Drawing.Color.RoyalBlue
        Appearance1.TextVAlignAsString = "Middle"
        Me.lblTo.Appearance = Appearance1
        Me.lblTo.Location = New System.Drawing.Point(216, 3)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Size = New System.Drawing.Size(60, 23)
        Me.lblTo.TabIndex = 6
        Me.lblTo.Text = "{To}:"
        Me.lblTo.UseMnemonic = False
        '
        'chkShowAll
        '
        Me.chkShowAll.Location = New System.Drawing.Point(432, 7)
        Me.chkShowAll.Name = "chkShowAll"
        Me.chkShowAll.Size = New System.Drawing.Size(88, 20)
        Me.chkShowAll.TabIndex = 12
        Me.chkShowAll.Text = "{ShowAll}"
        '
        'btnGo
        '
        Me.btnGo.Location = New System.Drawing.Point(526, 6)
        Me.btnGo.Name = "btnGo"
        Me.btnGo.Size = New System.Drawing.Size(27, 23)
        Me.btnGo.TabIndex = 11
        Me.btnGo.TabStop = False
        '
        'ChangeLog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.chkShowAll)
        Me.Controls.Add(Me.btnGo)
        Me.Controls.Add(Me.pnlDates)
        Me.Name = "ChangeLog"
        Me.Size = New System.Drawing.Size(566, 39)
        Me.Controls.SetChildIndex(Me.pnlDates, 0)
        Me.Controls.SetChildIndex(Me.btnGo, 0)
        Me.Controls.SetChildIndex(Me.chkShowAll, 0)
        Me.pnlDates.ResumeLayout(False)
        Me.pnlDates.PerformLayout()
        CType(Me.dteFrom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dteTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkShowAll, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnGo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlDates As System.Windows.Forms.Panel
    Friend WithEvents dteFrom As briteZo.talvilixUserControls.talvilixDatePicker
    Friend WithEvents lblFrom As briteZo.talvilixUserControls.talvilixLabel
    Friend WithEvents dteTo As briteZo.talvilixUserControls.talvilixDatePicker
    Friend WithEvents lblTo As briteZo.talvilixUserControls.talvilixLabel
    Friend WithEvents chkShowAll As briteZo.talvilixUserControls.talvilixCheckBox
    Friend WithEvents btnGo As System.Windows.Forms.PictureBox

End Class
End Namespace
