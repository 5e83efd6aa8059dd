Namespace WinForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Payment
    Inherits briteZo.briteZoForms.cslPopup

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents btnAccept As briteZo.cslButton
    Friend WithEvents grpAllocation As System.Windows.Forms.GroupBox
    Friend WithEvents lblWriteOff As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblAccount As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents numBalance As briteZo.cslNumericalInput
    Friend WithEvents numPayment As briteZo.cslNumericalInput
    Friend WithEvents btnClear As briteZo.cslButton
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.btnAccept = New briteZo.cslButton()
        Me.grpAllocation = New System.Windows.Forms.GroupBox()
        Me.numBalance = New briteZo.cslNumericalInput()
        Me.numPayment = New briteZo.cslNumericalInput()
        Me.lblWriteOff = New Infragistics.Win.Misc.UltraLabel()
        Me.lblAccount = New Infragistics.Win.Misc.UltraLabel()
        Me.btnClear = New briteZo.cslButton()
        Me.grpAllocation.SuspendLayout()
        CType(Me.numBalance, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPayment, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(209, 162)
        Me.btnClose.TabIndex = 6
        '
        'btnAccept
        '
        Me.btnAccept.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance5.BackColor = System.Drawing.Color.White
        Appearance5.BackColor2 = System.Drawing.Color.DarkGray
        Appearance5.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance5.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnAccept.Appearance = Appearance5
        Me.btnAccept.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance1.BackColor = System.Drawing.Color.Silver
        Appearance1.BackColor2 = System.Drawing.Color.White
        Appearance1.BackGradientStyle = Infragistics.Win.GradientStyle.BackwardDiagonal
        Me.btnAccept.HotTrackAppearance = Appearance1
        Me.btnAccept.Location = New System.Drawing.Point(128, 162)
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
        Me.grpAllocation.Controls.Add(Me.numBalance)
        Me.grpAllocation.Controls.Add(Me.numPayment)
        Me.grpAllocation.Controls.Add(Me.lblWriteOff)
        Me.grpAllocation.Controls.Add(Me.lblAccount)
        Me.grpAllocation.Location = New System.Drawing.Point(12, 37)
        Me.grpAllocation.Name = "grpAllocation"
        Me.grpAllocation.Size = New System.Drawing.Size(267, 108)
        Me.grpAllocation.TabIndex = 16
        Me.grpAllocation.TabStop = False
        Me.grpAllocation.Text = "Payment"
        '
        'numBalance
        '
        Me.numBalance.CalculatorDropDownStyle = Infragistics.Win.UltraWinEditors.UltraWinCalc.CalculatorDropDownStyle.Restricted
        Me.numBalance.Location = New System.Drawing.Point(118, 29)
        Me.numBalance.Name = "numBalance"
        Me.numBalance.ShowOverflowIndicator = True
        Me.numBalance.Size = New System.Drawing.Size(132, 22)
        Me.numBalance.TabIndex = 35
        '
        'numPayment
        '
        Me.numPayment.CalculatorDropDownStyle = Infragistics.Win.UltraWinEditors.UltraWinCalc.CalculatorDropDownStyle.Restricted
        Me.numPayment.Location = New System.Drawing.Point(118, 68)
        Me.numPayment.Name = "numPayment"
        Me.numPayment.ShowOverflowIndicator = True
        Me.numPayment.Size = New System.Drawing.Size(132, 22)
        Me.numPayment.TabIndex = 34
        '
        'lblWriteOff
        '
        Me.lblWriteOff.Enabled = False
        Me.lblWriteOff.Location = New System.Drawing.Point(19, 29)
        Me.lblWriteOff.Name = "lblWriteOff"
        Me.lblWriteOff.Size = New System.Drawing.Size(84, 22)
        Me.lblWriteOff.TabIndex = 32
        Me.lblWriteOff.Text = "Balance:"
        '
        'lblAccount
        '
        Me.lblAccount.Location = New System.Drawing.Point(19, 68)
        Me.lblAccount.Name = "lblAccount"
        Me.lblAccount.Size = New System.Drawing.Size(91, 22)
        Me.lblAccount.TabIndex = 25
        Me.lblAccount.Text = "Amount To Pay:"
        '
        'btnClear
        '
        Me.btnClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance6.BackColor = System.Drawing.Color.White
        Appearance6.BackColor2 = System.Drawing.Color.DarkGray
        Appearance6.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance6.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnClear.Appearance = Appearance6
        Me.btnClear.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance7.BackColor = System.Drawing.Color.Silver
        Appearance7.BackColor2 = System.Drawing.Color.White
        Appearance7.BackGradientStyle = Infragistics.Win.GradientStyle.BackwardDiagonal
        Me.btnClear.HotTrackAppearance = Appearance7
        Me.btnClear.Location = New System.Drawing.Point(12, 162)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(65, 23)
        Me.btnClear.TabIndex = 17
        Me.btnClear.Text = "Clear"
        Me.btnClear.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnClear.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnClear.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'Payment
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(290, 191)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.grpAllocation)
        Me.Controls.Add(Me.btnAccept)
        Me.Name = "Payment"
        Me.Text = "New Posting Batch"
        Me.Controls.SetChildIndex(Me.btnClose, 0)
        Me.Controls.SetChildIndex(Me.btnAccept, 0)
        Me.Controls.SetChildIndex(Me.grpAllocation, 0)
        Me.Controls.SetChildIndex(Me.btnClear, 0)
        Me.grpAllocation.ResumeLayout(False)
        Me.grpAllocation.PerformLayout()
        CType(Me.numBalance, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPayment, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
