Namespace briteZoForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class talvilixChildForm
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
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.lblHeader = New briteZo.talvilixUserControls.talvilixLabel()
        Me.lblHeaderDiv = New Infragistics.Win.Misc.UltraLabel()
        Me.grpMainContent = New Infragistics.Win.Misc.UltraGroupBox()
        Me.spltMain = New System.Windows.Forms.SplitContainer()
        Me.grpFormAssistant = New Infragistics.Win.Misc.UltraGroupBox()
        Me.pnlOuter = New System.Windows.Forms.Panel()
        CType(Me.grpMainContent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spltMain.Panel1.SuspendLayout()
        Me.spltMain.Panel2.SuspendLayout()
        Me.spltMain.SuspendLayout()
        CType(Me.grpFormAssistant, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlOuter.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblHeader
        '
        Appearance1.BackColor = System.Drawing.Color.White
        Appearance1.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer))
        Appearance1.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance1.FontData.BoldAsString = "True"
        Appearance1.ForeColor = System.Drawing.Color.SteelBlue
        Appearance1.TextVAlignAsString = "Middle"
        Me.lblHeader.Appearance = Appearance1
        Me.lblHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblHeader.InnerBorderPadding = New System.Drawing.Size(5, 0)
        Me.lblHeader.Location = New System.Drawing.Point(0, 0)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(678, 23)
        Me.lblHeader.TabIndex = 3
        '
        'lblHeaderDiv
        '
        Me.lblHeaderDiv.BackColorInternal = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(157, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.lblHeaderDiv.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblHeaderDiv.Location = New System.Drawing.Point(0, 23)
        Me.lblHeaderDiv.Name = "lblHeaderDiv"
        Me.lblHeaderDiv.Size = New System.Drawing.Size(678, 1)
        Me.lblHeaderDiv.TabIndex = 4
        '
        'grpMainContent
        '
        Me.grpMainContent.BorderStyle = CType(12, Infragistics.Win.Misc.GroupBoxBorderStyle)
        Appearance2.BorderColor = System.Drawing.Color.CornflowerBlue
        Me.grpMainContent.ContentAreaAppearance = Appearance2
        Me.grpMainContent.ContentPadding.Top = 2
        Me.grpMainContent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpMainContent.HeaderBorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.grpMainContent.Location = New System.Drawing.Point(0, 0)
        Me.grpMainContent.Name = "grpMainContent"
        Me.grpMainContent.Size = New System.Drawing.Size(404, 334)
        Me.grpMainContent.TabIndex = 5
        '
        'spltMain
        '
        Me.spltMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spltMain.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.spltMain.Location = New System.Drawing.Point(0, 0)
        Me.spltMain.Name = "spltMain"
        '
        'spltMain.Panel1
        '
        Me.spltMain.Panel1.Controls.Add(Me.grpMainContent)
        '
        'spltMain.Panel2
        '
        Me.spltMain.Panel2.Controls.Add(Me.grpFormAssistant)
        Me.spltMain.Size = New System.Drawing.Size(674, 339)
        Me.spltMain.SplitterDistance = 404
        Me.spltMain.TabIndex = 11
        '
        'grpFormAssistant
        '
        Me.grpFormAssistant.BorderStyle = CType(12, Infragistics.Win.Misc.GroupBoxBorderStyle)
        Appearance3.BorderColor = System.Drawing.Color.CornflowerBlue
        Me.grpFormAssistant.ContentAreaAppearance = Appearance3
        Me.grpFormAssistant.ContentPadding.Top = 2
        Me.grpFormAssistant.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpFormAssistant.HeaderBorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.grpFormAssistant.HeaderPosition = CType(8, Infragistics.Win.Misc.GroupBoxHeaderPosition)
        Me.grpFormAssistant.Location = New System.Drawing.Point(0, 0)
        Me.grpFormAssistant.Name = "grpFormAssistant"
        Me.grpFormAssistant.Size = New System.Drawing.Size(266, 339)
        Me.grpFormAssistant.TabIndex = 6
        '
        'pnlOuter
        '
        Me.pnlOuter.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlOuter.Controls.Add(Me.spltMain)
        Me.pnlOuter.Location = New System.Drawing.Point(0, 26)
        Me.pnlOuter.Name = "pnlOuter"
        Me.pnlOuter.Size = New System.Drawing.Size(678, 339)
        Me.pnlOuter.TabIndex = 12
        '
        'talvilixChildForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(678, 367)
        Me.Controls.Add(Me.pnlOuter)
        Me.Controls.Add(Me.lblHeaderDiv)
        Me.Controls.Add(Me.lblHeader)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "talvilixChildForm"
        Me.Text = "talvilixChildForm"
        CType(Me.grpMainContent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spltMain.Panel1.ResumeLayout(False)
        Me.spltMain.Panel2.ResumeLayout(False)
        Me.spltMain.ResumeLayout(False)
        CType(Me.grpFormAssistant, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlOuter.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblHeader As briteZo.talvilixUserControls.talvilixLabel
    Friend WithEvents lblHeaderDiv As Infragistics.Win.Misc.UltraLabel
    Public WithEvents grpMainContent As Infragistics.Win.Misc.UltraGroupBox
    Public WithEvents grpFormAssistant As Infragistics.Win.Misc.UltraGroupBox
    Public WithEvents spltMain As System.Windows.Forms.SplitContainer
    Public WithEvents pnlOuter As System.Windows.Forms.Panel

End Class
End Namespace
