Namespace WinForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class Parameters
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
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.btnAccept = New briteZo.cslButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txtInput = New briteZo.cslUserControls.cslTextBox()
        Me.lblInput = New Infragistics.Win.Misc.UltraLabel()
        Me.lblRecordsource = New Infragistics.Win.Misc.UltraLabel()
        Me.GroupBox2.SuspendLayout()
        CType(Me.txtInput, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(289, 130)
        Me.btnClose.Text = "{Cancel}"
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
        Me.btnAccept.Location = New System.Drawing.Point(208, 130)
        Me.btnAccept.Name = "btnAccept"
        Me.btnAccept.Size = New System.Drawing.Size(75, 23)
        Me.btnAccept.TabIndex = 11
        Me.btnAccept.Text = "Accept"
        Me.btnAccept.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAccept.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAccept.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.txtInput)
        Me.GroupBox2.Controls.Add(Me.lblInput)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 37)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(352, 72)
        Me.GroupBox2.TabIndex = 17
        Me.GroupBox2.TabStop = False
        '
        'txtInput
        '
        Me.txtInput.AcceptsReturn = True
        Me.txtInput.ButtonText = Nothing
        Me.txtInput.ForceUpperCase = False
        Me.txtInput.HasButton = False
        Me.txtInput.IsHyperlink = False
        Me.txtInput.Location = New System.Drawing.Point(133, 30)
        Me.txtInput.MaxLength = 350
        Me.txtInput.MultiLineDropDown = False
        Me.txtInput.MultiLineDropDownRowSpan = CType(0, Byte)
        Me.txtInput.MultiLineNormal = False
        Me.txtInput.Name = "txtInput"
        Me.txtInput.ReadOnly = True
        Me.txtInput.ShowOverflowIndicator = True
        Me.txtInput.Size = New System.Drawing.Size(195, 22)
        Me.txtInput.TabIndex = 12
        Me.txtInput.Visible = False
        '
        'lblInput
        '
        Appearance7.TextVAlignAsString = "Middle"
        Me.lblInput.Appearance = Appearance7
        Me.lblInput.Location = New System.Drawing.Point(22, 30)
        Me.lblInput.Name = "lblInput"
        Me.lblInput.Size = New System.Drawing.Size(105, 22)
        Me.lblInput.TabIndex = 9
        Me.lblInput.Text = "Input:"
        Me.lblInput.Visible = False
        '
        'lblRecordsource
        '
        Appearance8.TextVAlignAsString = "Middle"
        Me.lblRecordsource.Appearance = Appearance8
        Me.lblRecordsource.Location = New System.Drawing.Point(21, 282)
        Me.lblRecordsource.Name = "lblRecordsource"
        Me.lblRecordsource.Size = New System.Drawing.Size(75, 22)
        Me.lblRecordsource.TabIndex = 18
        Me.lblRecordsource.Text = "Recordsource"
        Me.lblRecordsource.Visible = False
        '
        'Parameters
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(376, 159)
        Me.Controls.Add(Me.lblRecordsource)
        Me.Controls.Add(Me.btnAccept)
        Me.Controls.Add(Me.GroupBox2)
        Me.Name = "Parameters"
        Me.Text = "New Document"
        Me.Controls.SetChildIndex(Me.GroupBox2, 0)
        Me.Controls.SetChildIndex(Me.btnClose, 0)
        Me.Controls.SetChildIndex(Me.btnAccept, 0)
        Me.Controls.SetChildIndex(Me.lblRecordsource, 0)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.txtInput, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnAccept As briteZo.cslButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lblInput As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtInput As briteZo.cslUserControls.cslTextBox
    Friend WithEvents lblRecordsource As Infragistics.Win.Misc.UltraLabel
End Class
End Namespace
