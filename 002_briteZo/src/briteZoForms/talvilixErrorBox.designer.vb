Imports briteZo.talvilixAppVars

Namespace briteZoForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class talvilixErrorBox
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
        Dim appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.lblHeaderDiv = New Infragistics.Win.Misc.UltraLabel()
        Me.lblHeader = New Infragistics.Win.Misc.UltraLabel()
        Me.lblError = New Infragistics.Win.Misc.UltraLabel()
        Me.btnClose = New talvilixButton()
        Me.hplTestConnection = New System.Windows.Forms.LinkLabel()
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
        appearance6.BackColor = System.Drawing.Color.White
        appearance6.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer))
        appearance6.BackGradientStyle = Infragistics.Win.GradientStyle.HorizontalBump
        appearance6.FontData.BoldAsString = "True"
        appearance6.ForeColor = System.Drawing.Color.SteelBlue
        appearance6.TextVAlignAsString = "Middle"
        Me.lblHeader.Appearance = appearance6
        Me.lblHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblHeader.InnerBorderPadding = New System.Drawing.Size(5, 0)
        Me.lblHeader.Location = New System.Drawing.Point(0, 0)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(512, 23)
        Me.lblHeader.TabIndex = 5
        '
        'lblError
        '
        Me.lblError.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        appearance1.BackColor = System.Drawing.Color.White
        appearance1.BackColor2 = System.Drawing.Color.WhiteSmoke
        appearance1.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        appearance1.BorderColor = System.Drawing.Color.Silver
        appearance1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblError.Appearance = appearance1
        Me.lblError.BorderStyleOuter = Infragistics.Win.UIElementBorderStyle.Solid
        Me.lblError.Location = New System.Drawing.Point(12, 36)
        Me.lblError.Name = "lblError"
        Me.lblError.Padding = New System.Drawing.Size(8, 8)
        Me.lblError.Size = New System.Drawing.Size(488, 239)
        Me.lblError.TabIndex = 8
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        appearance3.BackColor = System.Drawing.Color.White
        appearance3.BackColor2 = System.Drawing.Color.DarkGray
        appearance3.BackGradientStyle = Infragistics.Win.GradientStyle.HorizontalBump
        appearance3.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnClose.Appearance = appearance3
        Me.btnClose.Font = New System.Drawing.Font("Tahoma", 8.0!)
        appearance4.BackColor = System.Drawing.Color.Silver
        appearance4.BackColor2 = System.Drawing.Color.White
        appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Me.btnClose.HotTrackAppearance = appearance4
        Me.btnClose.Location = New System.Drawing.Point(425, 291)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 7
        Me.btnClose.Text = "Close"
        Me.btnClose.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnClose.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnClose.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'hplTestConnection
        '
        Me.hplTestConnection.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.hplTestConnection.LinkColor = System.Drawing.Color.MediumBlue
        Me.hplTestConnection.Location = New System.Drawing.Point(12, 297)
        Me.hplTestConnection.Name = "hplTestConnection"
        Me.hplTestConnection.Size = New System.Drawing.Size(89, 19)
        Me.hplTestConnection.TabIndex = 15
        Me.hplTestConnection.TabStop = True
        Me.hplTestConnection.Text = "Test Connection"
        '
        'talvilixErrorBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FloralWhite
        Me.ClientSize = New System.Drawing.Size(512, 325)
        Me.Controls.Add(Me.hplTestConnection)
        Me.Controls.Add(Me.lblError)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.lblHeaderDiv)
        Me.Controls.Add(Me.lblHeader)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "talvilixErrorBox"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblHeaderDiv As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblHeader As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents btnClose As talvilixButton
    Friend WithEvents lblError As Infragistics.Win.Misc.UltraLabel
    Private WithEvents hplTestConnection As System.Windows.Forms.LinkLabel
End Class
End Namespace
