Namespace WinForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NegateTransaction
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
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.lblPeriod = New Infragistics.Win.Misc.UltraLabel()
        Me.ddlPeriod = New briteZo.cslUserControls.cslDropDownList()
        Me.btnAccept = New briteZo.cslButton()
        CType(Me.ddlPeriod, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(241, 115)
        '
        'lblPeriod
        '
        Me.lblPeriod.Location = New System.Drawing.Point(12, 42)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(74, 22)
        Me.lblPeriod.TabIndex = 18
        Me.lblPeriod.Text = "Select period"
        '
        'ddlPeriod
        '
        Me.ddlPeriod.DisplayMember = "FullName"
        Me.ddlPeriod.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.ddlPeriod.Location = New System.Drawing.Point(12, 70)
        Me.ddlPeriod.MaxDropDownItems = 15
        Me.ddlPeriod.Name = "ddlPeriod"
        Me.ddlPeriod.ShowOverflowIndicator = True
        Me.ddlPeriod.Size = New System.Drawing.Size(299, 22)
        Me.ddlPeriod.TabIndex = 17
        Me.ddlPeriod.ValueMember = "Number"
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
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.ForwardDiagonal
        Me.btnAccept.HotTrackAppearance = Appearance2
        Me.btnAccept.Location = New System.Drawing.Point(160, 115)
        Me.btnAccept.Name = "btnAccept"
        Me.btnAccept.Size = New System.Drawing.Size(75, 23)
        Me.btnAccept.TabIndex = 19
        Me.btnAccept.Text = "{Accept}"
        Me.btnAccept.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAccept.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAccept.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'NegateTransaction
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(322, 144)
        Me.Controls.Add(Me.btnAccept)
        Me.Controls.Add(Me.lblPeriod)
        Me.Controls.Add(Me.ddlPeriod)
        Me.Header = "Negate transaction and create journal entries"
        Me.Name = "NegateTransaction"
        Me.Text = "Negate Transaction"
        Me.Controls.SetChildIndex(Me.btnClose, 0)
        Me.Controls.SetChildIndex(Me.ddlPeriod, 0)
        Me.Controls.SetChildIndex(Me.lblPeriod, 0)
        Me.Controls.SetChildIndex(Me.btnAccept, 0)
        CType(Me.ddlPeriod, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblPeriod As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents ddlPeriod As briteZo.cslUserControls.cslDropDownList
    Friend WithEvents btnAccept As briteZo.cslButton
End Class
End Namespace
