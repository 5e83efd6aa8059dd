Namespace WinForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SplitExpense
    Inherits briteZo.briteZoForms.cslPopup

    'Form overrides dispose to clean up the component list.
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
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.grpAllocation = New System.Windows.Forms.GroupBox
        Me.lblNetAmount1 = New Infragistics.Win.Misc.UltraLabel
        Me.UltraLabel6 = New Infragistics.Win.Misc.UltraLabel
        Me.lblVAT1 = New Infragistics.Win.Misc.UltraLabel
        Me.lblGrossAmount1 = New Infragistics.Win.Misc.UltraLabel
        Me.UltraLabel3 = New Infragistics.Win.Misc.UltraLabel
        Me.lblWriteOff = New Infragistics.Win.Misc.UltraLabel
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.numNetAmount2 = New briteZo.cslNumericalInput
        Me.UltraLabel4 = New Infragistics.Win.Misc.UltraLabel
        Me.numGrossAmount2 = New briteZo.cslNumericalInput
        Me.numVAT2 = New briteZo.cslNumericalInput
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel
        Me.lblStatus = New Infragistics.Win.Misc.UltraLabel
        Me.btnAccept = New briteZo.cslButton
        Me.grpAllocation.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.numNetAmount2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numGrossAmount2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numVAT2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(436, 440)
        '
        'grpAllocation
        '
        Me.grpAllocation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpAllocation.Controls.Add(Me.lblNetAmount1)
        Me.grpAllocation.Controls.Add(Me.UltraLabel6)
        Me.grpAllocation.Controls.Add(Me.lblVAT1)
        Me.grpAllocation.Controls.Add(Me.lblGrossAmount1)
        Me.grpAllocation.Controls.Add(Me.UltraLabel3)
        Me.grpAllocation.Controls.Add(Me.lblWriteOff)
        Me.grpAllocation.Location = New System.Drawing.Point(12, 37)
        Me.grpAllocation.Name = "grpAllocation"
        Me.grpAllocation.Size = New System.Drawing.Size(493, 170)
        Me.grpAllocation.TabIndex = 17
        Me.grpAllocation.TabStop = False
        Me.grpAllocation.Text = "Remaining Entry (read-only)"
        '
        'lblNetAmount1
        '
        Me.lblNetAmount1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNetAmount1.Location = New System.Drawing.Point(118, 81)
        Me.lblNetAmount1.Name = "lblNetAmount1"
        Me.lblNetAmount1.Size = New System.Drawing.Size(132, 22)
        Me.lblNetAmount1.TabIndex = 39
        '
        'UltraLabel6
        '
        Me.UltraLabel6.Location = New System.Drawing.Point(21, 81)
        Me.UltraLabel6.Name = "UltraLabel6"
        Me.UltraLabel6.Size = New System.Drawing.Size(91, 22)
        Me.UltraLabel6.TabIndex = 38
        Me.UltraLabel6.Text = "Net Amount:"
        '
        'lblVAT1
        '
        Me.lblVAT1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVAT1.Location = New System.Drawing.Point(118, 122)
        Me.lblVAT1.Name = "lblVAT1"
        Me.lblVAT1.Size = New System.Drawing.Size(132, 22)
        Me.lblVAT1.TabIndex = 37
        '
        'lblGrossAmount1
        '
        Me.lblGrossAmount1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGrossAmount1.Location = New System.Drawing.Point(118, 40)
        Me.lblGrossAmount1.Name = "lblGrossAmount1"
        Me.lblGrossAmount1.Size = New System.Drawing.Size(132, 22)
        Me.lblGrossAmount1.TabIndex = 33
        '
        'UltraLabel3
        '
        Me.UltraLabel3.Location = New System.Drawing.Point(21, 122)
        Me.UltraLabel3.Name = "UltraLabel3"
        Me.UltraLabel3.Size = New System.Drawing.Size(91, 22)
        Me.UltraLabel3.TabIndex = 36
        Me.UltraLabel3.Text = "VAT:"
        '
        'lblWriteOff
        '
        Me.lblWriteOff.Location = New System.Drawing.Point(19, 40)
        Me.lblWriteOff.Name = "lblWriteOff"
        Me.lblWriteOff.Size = New System.Drawing.Size(84, 22)
        Me.lblWriteOff.TabIndex = 32
        Me.lblWriteOff.Text = "Gross Amount:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.numNetAmount2)
        Me.GroupBox1.Controls.Add(Me.UltraLabel4)
        Me.GroupBox1.Controls.Add(Me.numGrossAmount2)
        Me.GroupBox1.Controls.Add(Me.numVAT2)
        Me.GroupBox1.Controls.Add(Me.UltraLabel1)
        Me.GroupBox1.Controls.Add(Me.UltraLabel2)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 213)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(493, 182)
        Me.GroupBox1.TabIndex = 36
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "VAT Entry (editable)"
        '
        'numNetAmount2
        '
        Me.numNetAmount2.AllowNegativeValue = False
        Me.numNetAmount2.AutoSize = False
        Appearance1.BackColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(150, Byte), Integer))
        Appearance1.BorderColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(150, Byte), Integer))
        Appearance1.Cursor = System.Windows.Forms.Cursors.Hand
        Appearance1.ForeColor = System.Drawing.Color.White
        Me.numNetAmount2.ButtonAppearance = Appearance1
        Me.numNetAmount2.CalculatorDropDownStyle = Infragistics.Win.UltraWinEditors.UltraWinCalc.CalculatorDropDownStyle.Calculator
        Me.numNetAmount2.Enabled = False
        Me.numNetAmount2.Location = New System.Drawing.Point(118, 73)
        Me.numNetAmount2.Name = "numNetAmount2"
        Me.numNetAmount2.ShowOverflowIndicator = True
        Me.numNetAmount2.Size = New System.Drawing.Size(132, 31)
        Me.numNetAmount2.TabIndex = 37
        Me.numNetAmount2.Text = "0.00"
        '
        'UltraLabel4
        '
        Me.UltraLabel4.Location = New System.Drawing.Point(19, 81)
        Me.UltraLabel4.Name = "UltraLabel4"
        Me.UltraLabel4.Size = New System.Drawing.Size(84, 22)
        Me.UltraLabel4.TabIndex = 36
        Me.UltraLabel4.Text = "Net Amount:"
        '
        'numGrossAmount2
        '
        Me.numGrossAmount2.AllowNegativeValue = False
        Me.numGrossAmount2.AutoSize = False
        Appearance2.BackColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(150, Byte), Integer))
        Appearance2.BorderColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(150, Byte), Integer))
        Appearance2.Cursor = System.Windows.Forms.Cursors.Hand
        Appearance2.ForeColor = System.Drawing.Color.White
        Me.numGrossAmount2.ButtonAppearance = Appearance2
        Me.numGrossAmount2.CalculatorDropDownStyle = Infragistics.Win.UltraWinEditors.UltraWinCalc.CalculatorDropDownStyle.Calculator
        Me.numGrossAmount2.Location = New System.Drawing.Point(118, 32)
        Me.numGrossAmount2.Name = "numGrossAmount2"
        Me.numGrossAmount2.ShowOverflowIndicator = True
        Me.numGrossAmount2.Size = New System.Drawing.Size(132, 31)
        Me.numGrossAmount2.TabIndex = 35
        Me.numGrossAmount2.Text = "0.00"
        '
        'numVAT2
        '
        Me.numVAT2.AllowNegativeValue = False
        Me.numVAT2.AutoSize = False
        Appearance3.BackColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(150, Byte), Integer))
        Appearance3.BorderColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(150, Byte), Integer))
        Appearance3.Cursor = System.Windows.Forms.Cursors.Hand
        Appearance3.ForeColor = System.Drawing.Color.White
        Me.numVAT2.ButtonAppearance = Appearance3
        Me.numVAT2.CalculatorDropDownStyle = Infragistics.Win.UltraWinEditors.UltraWinCalc.CalculatorDropDownStyle.Calculator
        Me.numVAT2.Location = New System.Drawing.Point(118, 114)
        Me.numVAT2.Name = "numVAT2"
        Me.numVAT2.ShowOverflowIndicator = True
        Me.numVAT2.Size = New System.Drawing.Size(132, 31)
        Me.numVAT2.TabIndex = 34
        Me.numVAT2.Text = "0.00"
        '
        'UltraLabel1
        '
        Me.UltraLabel1.Location = New System.Drawing.Point(19, 40)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(84, 22)
        Me.UltraLabel1.TabIndex = 32
        Me.UltraLabel1.Text = "Gross Amount:"
        '
        'UltraLabel2
        '
        Me.UltraLabel2.Location = New System.Drawing.Point(19, 122)
        Me.UltraLabel2.Name = "UltraLabel2"
        Me.UltraLabel2.Size = New System.Drawing.Size(91, 22)
        Me.UltraLabel2.TabIndex = 25
        Me.UltraLabel2.Text = "VAT:"
        '
        'lblStatus
        '
        Me.lblStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance7.ForeColor = System.Drawing.Color.Red
        Me.lblStatus.Appearance = Appearance7
        Me.lblStatus.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.Location = New System.Drawing.Point(12, 403)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(493, 22)
        Me.lblStatus.TabIndex = 37
        Me.lblStatus.Text = "OK!"
        '
        'btnAccept
        '
        Me.btnAccept.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance6.BackColor = System.Drawing.Color.White
        Appearance6.BackColor2 = System.Drawing.Color.DarkGray
        Appearance6.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance6.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnAccept.Appearance = Appearance6
        Me.btnAccept.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance8.BackColor = System.Drawing.Color.Silver
        Appearance8.BackColor2 = System.Drawing.Color.White
        Appearance8.BackGradientStyle = Infragistics.Win.GradientStyle.Elliptical
        Me.btnAccept.HotTrackAppearance = Appearance8
        Me.btnAccept.Location = New System.Drawing.Point(355, 440)
        Me.btnAccept.Name = "btnAccept"
        Me.btnAccept.Size = New System.Drawing.Size(75, 23)
        Me.btnAccept.TabIndex = 38
        Me.btnAccept.Text = "{Accept}"
        Me.btnAccept.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAccept.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAccept.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'SplitExpense
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(517, 469)
        Me.Controls.Add(Me.btnAccept)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.grpAllocation)
        Me.Header = "Entry ID: 0"
        Me.Name = "SplitExpense"
        Me.Text = "Split Expense"
        Me.Controls.SetChildIndex(Me.grpAllocation, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.lblStatus, 0)
        Me.Controls.SetChildIndex(Me.btnAccept, 0)
        Me.Controls.SetChildIndex(Me.btnClose, 0)
        Me.grpAllocation.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.numNetAmount2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numGrossAmount2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numVAT2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpAllocation As System.Windows.Forms.GroupBox
    Friend WithEvents lblGrossAmount1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblWriteOff As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents numGrossAmount2 As briteZo.cslNumericalInput
    Friend WithEvents numVAT2 As briteZo.cslNumericalInput
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblStatus As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents btnAccept As briteZo.cslButton
    Friend WithEvents UltraLabel3 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblVAT1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel4 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblNetAmount1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel6 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents numNetAmount2 As briteZo.cslNumericalInput
End Class
End Namespace
