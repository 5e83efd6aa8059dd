Namespace talvilixUserControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class talvilixFormAssistant
    Inherits System.Windows.Forms.UserControl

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
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.lblHeader = New Infragistics.Win.Misc.UltraLabel()
        Me.lblHeaderDiv = New Infragistics.Win.Misc.UltraLabel()
        Me.picClose = New System.Windows.Forms.PictureBox()
        CType(Me.picClose, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblHeader
        '
        Appearance4.BackColor = System.Drawing.Color.White
        Appearance4.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer))
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance4.FontData.BoldAsString = "True"
        Appearance4.ForeColor = System.Drawing.Color.SteelBlue
        Appearance4.TextVAlignAsString = "Middle"
        Me.lblHeader.Appearance = Appearance4
        Me.lblHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblHeader.InnerBorderPadding = New System.Drawing.Size(5, 0)
        Me.lblHeader.Location = New System.Drawing.Point(0, 0)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(262, 23)
        Me.lblHeader.TabIndex = 4
        Me.lblHeader.Text = "Form Assistant"
        '
        'lblHeaderDiv
        '
        Me.lblHeaderDiv.BackColorInternal = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(157, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.lblHeaderDiv.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblHeaderDiv.Location = New System.Drawing.Point(0, 23)
        Me.lblHeaderDiv.Name = "lblHeaderDiv"
        Me.lblHeaderDiv.Size = New System.Drawing.Size(262, 1)
        Me.lblHeaderDiv.TabIndex = 5
        '
        'picClose
        '
        Me.picClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picClose.BackColor = System.Drawing.Color.Transparent
        Me.picClose.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picClose.Image = Global.briteZo.My.Resources.talvilixImages.talvilix_Close_Small_gif
        Me.picClose.Location = New System.Drawing.Point(243, 6)
        Me.picClose.Name = "picClose"
        Me.picClose.Size = New System.Drawing.Size(12, 12)
        Me.picClose.TabIndex = 6
        Me.picClose.TabStop = False
        '
        'talvilixFormAssistant
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.picClose)
        Me.Controls.Add(Me.lblHeaderDiv)
        Me.Controls.Add(Me.lblHeader)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "talvilixFormAssistant"
        Me.Size = New System.Drawing.Size(262, 483)
        CType(Me.picClose, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblHeader As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblHeaderDiv As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents picClose As System.Windows.Forms.PictureBox
End Class
End Namespace
