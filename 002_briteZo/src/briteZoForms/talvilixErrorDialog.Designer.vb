Namespace briteZoForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class talvilixErrorDialog
    Inherits System.Windows.Forms.Form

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
        Dim Appearance38 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance39 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.lblHeaderDiv = New Infragistics.Win.Misc.UltraLabel()
        Me.lblHeader = New Infragistics.Win.Misc.UltraLabel()
        Me.btnNo = New briteZo.talvilixButton()
        Me.lblError = New Infragistics.Win.Misc.UltraLabel()
        Me.btnYes = New briteZo.talvilixButton()
        Me.SuspendLayout()
        '
        'lblHeaderDiv
        '
        Me.lblHeaderDiv.BackColorInternal = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(157, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.lblHeaderDiv.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblHeaderDiv.Location = New System.Drawing.Point(0, 23)
        Me.lblHeaderDiv.Name = "lblHeaderDiv"
        Me.lblHeaderDiv.Size = New System.Drawing.Size(512, 1)
        Me.lblHeaderDiv.TabIndex = 6
        '
        'lblHeader
        '
        Appearance38.BackColor = System.Drawing.Color.White
        Appearance38.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer))
        Appearance38.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance38.FontData.BoldAsString = "True"
        Appearance38.ForeColor = System.Drawing.Color.SteelBlue
        Appearance38.TextVAlignAsString = "Middle"
        Me.lblHeader.Appearance = Appearance38
        Me.lblHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblHeader.InnerBorderPadding = New System.Drawing.Size(5, 0)
        Me.lblHeader.Location = New System.Drawing.Point(0, 0)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(512, 23)
        Me.lblHeader.TabIndex = 5
        '
        'btnNo
        '
        Me.btnNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance39.BackColor = System.Drawing.Color.White
        Appearance39.BackColor2 = System.Drawing.Color.DarkGray
        Appearance39.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance39.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnNo.Appearance = Appearance39
        Me.btnNo.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance1.BackColor = System.Drawing.Color.Silver
        Appearance1.BackColor2 = System.Drawing.Color.White
        Appearance1.BackGradientStyle = Infragistics.Win.GradientStyle.HorizontalWithMirror
        Me.btnNo.HotTrackAppearance = Appearance1
        Me.btnNo.Location = New System.Drawing.Point(421, 290)
        Me.btnNo.Name = "btnNo"
        Me.btnNo.Size = New System.Drawing.Size(75, 23)
        Me.btnNo.TabIndex = 7
        Me.btnNo.Text = "No"
        Me.btnNo.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnNo.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnNo.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'lblError
        '
        Me.lblError.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance2.BackColor = System.Drawing.Color.White
        Appearance2.BackColor2 = System.Drawing.Color.WhiteSmoke
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.HorizontalWithMirror
        Appearance2.BorderColor = System.Drawing.Color.Silver
        Appearance2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblError.Appearance = Appearance2
        Me.lblError.BorderStyleOuter = Infragistics.Win.UIElementBorderStyle.Solid
        Me.lblError.Location = New System.Drawing.Point(16, 42)
        Me.lblError.Name = "lblError"
        Me.lblError.Padding = New System.Drawing.Size(8, 8)
        Me.lblError.Size = New System.Drawing.Size(480, 233)
        Me.lblError.TabIndex = 8
        '
        'btnYes
        '
        Me.btnYes.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance3.BackColor = System.Drawing.Color.White
        Appearance3.BackColor2 = System.Drawing.Color.DarkGray
        Appearance3.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance3.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnYes.Appearance = Appearance3
        Me.btnYes.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance4.BackColor = System.Drawing.Color.Silver
        Appearance4.BackColor2 = System.Drawing.Color.White
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.HorizontalWithMirror
        Me.btnYes.HotTrackAppearance = Appearance4
        Me.btnYes.Location = New System.Drawing.Point(340, 290)
        Me.btnYes.Name = "btnYes"
        Me.btnYes.Size = New System.Drawing.Size(75, 23)
        Me.btnYes.TabIndex = 9
        Me.btnYes.Text = "Yes"
        Me.btnYes.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnYes.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnYes.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'talvilixErrorDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FloralWhite
        Me.ClientSize = New System.Drawing.Size(512, 325)
        Me.Controls.Add(Me.btnYes)
        Me.Controls.Add(Me.lblError)
        Me.Controls.Add(Me.btnNo)
        Me.Controls.Add(Me.lblHeaderDiv)
        Me.Controls.Add(Me.lblHeader)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "talvilixErrorDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblHeaderDiv As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblHeader As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents btnNo As talvilixButton
    Friend WithEvents lblError As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents btnYes As talvilixButton
End Class
End Namespace
