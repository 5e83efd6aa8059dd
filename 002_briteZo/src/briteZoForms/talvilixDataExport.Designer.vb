Namespace briteZoForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class talvilixDataExport
    Inherits talvilixCustomForm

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
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.tblOuter = New System.Windows.Forms.TableLayoutPanel()
        Me.TalvilixLabel6 = New briteZo.talvilixUserControls.talvilixLabel()
        Me.hplExport = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.TalvilixLabel1 = New briteZo.talvilixUserControls.talvilixLabel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.tblCtls = New System.Windows.Forms.TableLayoutPanel()
        Me.txtPassword = New briteZo.talvilixUserControls.talvilixTextBox()
        Me.TalvilixLabel5 = New briteZo.talvilixUserControls.talvilixLabel()
        Me.TalvilixLabel3 = New briteZo.talvilixUserControls.talvilixLabel()
        Me.TalvilixLabel2 = New briteZo.talvilixUserControls.talvilixLabel()
        Me.chklstTables = New System.Windows.Forms.CheckedListBox()
        Me.txtTitle = New briteZo.talvilixUserControls.talvilixTextBox()
        CType(Me.grpMainContent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpMainContent.SuspendLayout()
        CType(Me.grpFormAssistant, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spltMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spltMain.Panel1.SuspendLayout()
        Me.spltMain.Panel2.SuspendLayout()
        Me.spltMain.SuspendLayout()
        Me.pnlOuter.SuspendLayout()
        Me.tblOuter.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tblCtls.SuspendLayout()
        CType(Me.txtPassword, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpMainContent
        '
        Me.grpMainContent.ContentPadding.Top = 2
        Me.grpMainContent.Controls.Add(Me.tblOuter)
        Me.grpMainContent.Size = New System.Drawing.Size(658, 528)
        '
        'grpFormAssistant
        '
        Me.grpFormAssistant.ContentPadding.Top = 2
        Me.grpFormAssistant.Size = New System.Drawing.Size(266, 528)
        '
        'spltMain
        '
        Me.spltMain.Size = New System.Drawing.Size(928, 528)
        Me.spltMain.SplitterDistance = 658
        '
        'pnlOuter
        '
        Me.pnlOuter.Size = New System.Drawing.Size(928, 528)
        '
        'tblOuter
        '
        Me.tblOuter.AutoScroll = True
        Me.tblOuter.AutoSize = True
        Me.tblOuter.ColumnCount = 3
        Me.tblOuter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblOuter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.tblOuter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 590.0!))
        Me.tblOuter.Controls.Add(Me.TalvilixLabel6, 2, 4)
        Me.tblOuter.Controls.Add(Me.hplExport, 2, 5)
        Me.tblOuter.Controls.Add(Me.TalvilixLabel1, 2, 1)
        Me.tblOuter.Controls.Add(Me.PictureBox1, 0, 0)
        Me.tblOuter.Controls.Add(Me.tblCtls, 2, 3)
        Me.tblOuter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblOuter.Location = New System.Drawing.Point(2, 4)
        Me.tblOuter.Name = "tblOuter"
        Me.tblOuter.RowCount = 6
        Me.tblOuter.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.tblOuter.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.tblOuter.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblOuter.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblOuter.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 7.0!))
        Me.tblOuter.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblOuter.Size = New System.Drawing.Size(654, 522)
        Me.tblOuter.TabIndex = 5
        '
        'TalvilixLabel6
        '
        Appearance1.BackColor = System.Drawing.Color.CornflowerBlue
        Appearance1.BackColor2 = System.Drawing.Color.White
        Appearance1.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Me.TalvilixLabel6.Appearance = Appearance1
        Me.TalvilixLabel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TalvilixLabel6.Location = New System.Drawing.Point(67, 387)
        Me.TalvilixLabel6.Name = "TalvilixLabel6"
        Me.TalvilixLabel6.Size = New System.Drawing.Size(584, 1)
        Me.TalvilixLabel6.TabIndex = 9
        Me.TalvilixLabel6.UseMnemonic = False
        '
        'hplExport
        '
        Appearance3.TextVAlignAsString = "Middle"
        Me.hplExport.Appearance = Appearance3
        Appearance5.FontData.BoldAsString = "True"
        Appearance5.FontData.SizeInPoints = 10.0!
        Appearance5.ForeColor = System.Drawing.Color.Blue
        Appearance5.ForeColorDisabled = System.Drawing.Color.RoyalBlue
        Me.hplExport.LinkAppearance = Appearance5
        Me.hplExport.Location = New System.Drawing.Point(67, 394)
        Me.hplExport.Name = "hplExport"
        Me.hplExport.Size = New System.Drawing.Size(100, 16)
        Me.hplExport.TabIndex = 7
        Me.hplExport.TabStop = True
        Me.hplExport.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.URL
        Me.hplExport.UnderlineLinks = Infragistics.Win.FormattedLinkLabel.UnderlineLink.MouseOver
        Me.hplExport.Value = "{Proceed}"
        '
        'TalvilixLabel1
        '
        Me.TalvilixLabel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TalvilixLabel1.Location = New System.Drawing.Point(67, 13)
        Me.TalvilixLabel1.Name = "TalvilixLabel1"
        Me.TalvilixLabel1.Size = New System.Drawing.Size(584, 94)
        Me.TalvilixLabel1.TabIndex = 0
        Me.TalvilixLabel1.Text = "{Prompt_DataExport}"
        Me.TalvilixLabel1.UseMnemonic = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Image = Global.briteZo.My.Resources.talvilixImages.talvilix_DataExport_Large_png
        Me.PictureBox1.Location = New System.Drawing.Point(3, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.tblOuter.SetRowSpan(Me.PictureBox1, 2)
        Me.PictureBox1.Size = New System.Drawing.Size(48, 104)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 5
        Me.PictureBox1.TabStop = False
        '
        'tblCtls
        '
        Me.tblCtls.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.tblCtls.ColumnCount = 2
        Me.tblCtls.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.tblCtls.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblCtls.Controls.Add(Me.txtPassword, 1, 2)
        Me.tblCtls.Controls.Add(Me.TalvilixLabel5, 0, 2)
        Me.tblCtls.Controls.Add(Me.TalvilixLabel3, 0, 1)
        Me.tblCtls.Controls.Add(Me.TalvilixLabel2, 0, 0)
        Me.tblCtls.Controls.Add(Me.chklstTables, 1, 0)
        Me.tblCtls.Controls.Add(Me.txtTitle, 1, 1)
        Me.tblCtls.Location = New System.Drawing.Point(67, 113)
        Me.tblCtls.Name = "tblCtls"
        Me.tblCtls.RowCount = 3
        Me.tblCtls.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblCtls.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblCtls.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblCtls.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblCtls.Size = New System.Drawing.Size(418, 268)
        Me.tblCtls.TabIndex = 6
        '
        'txtPassword
        '
        Me.txtPassword.AcceptsReturn = True
        Me.txtPassword.ButtonText = Nothing
        Me.txtPassword.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtPassword.ForceUpperCase = False
        Me.txtPassword.HasButton = False
        Me.txtPassword.IsHyperlink = False
        Me.txtPassword.Location = New System.Drawing.Point(103, 235)
        Me.txtPassword.MaxLength = 25
        Me.txtPassword.MultiLineDropDown = False
        Me.txtPassword.MultiLineDropDownRowSpan = 0
        Me.txtPassword.MultiLineNormal = False
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.ShowOverflowIndicator = True
        Me.txtPassword.Size = New System.Drawing.Size(312, 22)
        Me.txtPassword.TabIndex = 13
        '
        'TalvilixLabel5
        '
        Me.TalvilixLabel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TalvilixLabel5.Location = New System.Drawing.Point(3, 235)
        Me.TalvilixLabel5.Name = "TalvilixLabel5"
        Me.TalvilixLabel5.Size = New System.Drawing.Size(94, 30)
        Me.TalvilixLabel5.TabIndex = 12
        Me.TalvilixLabel5.Text = "{Password}:"
        Me.TalvilixLabel5.UseMnemonic = False
        '
        'TalvilixLabel3
        '
        Me.TalvilixLabel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TalvilixLabel3.Location = New System.Drawing.Point(3, 205)
        Me.TalvilixLabel3.Name = "TalvilixLabel3"
        Me.TalvilixLabel3.Size = New System.Drawing.Size(94, 24)
        Me.TalvilixLabel3.TabIndex = 8
        Me.TalvilixLabel3.Text = "{Title}:"
        Me.TalvilixLabel3.UseMnemonic = False
        '
        'TalvilixLabel2
        '
        Me.TalvilixLabel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TalvilixLabel2.Location = New System.Drawing.Point(3, 3)
        Me.TalvilixLabel2.Name = "TalvilixLabel2"
        Me.TalvilixLabel2.Size = New System.Drawing.Size(94, 196)
        Me.TalvilixLabel2.TabIndex = 7
        Me.TalvilixLabel2.Text = "{Data}:"
        Me.TalvilixLabel2.UseMnemonic = False
        '
        'chklstTables
        '
        Me.chklstTables.CheckOnClick = True
        Me.chklstTables.DisplayMember = "TranslatedName"
        Me.chklstTables.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chklstTables.FormattingEnabled = True
        Me.chklstTables.Location = New System.Drawing.Point(103, 3)
        Me.chklstTables.Name = "chklstTables"
        Me.chklstTables.Size = New System.Drawing.Size(312, 196)
        Me.chklstTables.TabIndex = 6
        Me.chklstTables.ValueMember = "Name"
        '
        'txtTitle
        '
        Me.txtTitle.AcceptsReturn = True
        Me.txtTitle.ButtonText = Nothing
        Me.txtTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtTitle.ForceUpperCase = False
        Me.txtTitle.HasButton = False
        Me.txtTitle.IsHyperlink = False
        Me.txtTitle.Location = New System.Drawing.Point(103, 205)
        Me.txtTitle.MaxLength = 40
        Me.txtTitle.MultiLineDropDown = False
        Me.txtTitle.MultiLineDropDownRowSpan = 0
        Me.txtTitle.MultiLineNormal = False
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.ShowOverflowIndicator = True
        Me.txtTitle.Size = New System.Drawing.Size(312, 22)
        Me.txtTitle.TabIndex = 9
        '
        'talvilixDataExport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(932, 556)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "talvilixDataExport"
        CType(Me.grpMainContent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpMainContent.ResumeLayout(False)
        Me.grpMainContent.PerformLayout()
        CType(Me.grpFormAssistant, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spltMain.Panel1.ResumeLayout(False)
        Me.spltMain.Panel2.ResumeLayout(False)
        CType(Me.spltMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spltMain.ResumeLayout(False)
        Me.pnlOuter.ResumeLayout(False)
        Me.tblOuter.ResumeLayout(False)
        Me.tblOuter.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tblCtls.ResumeLayout(False)
        Me.tblCtls.PerformLayout()
        CType(Me.txtPassword, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTitle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tblOuter As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TalvilixLabel1 As briteZo.talvilixUserControls.talvilixLabel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents chklstTables As System.Windows.Forms.CheckedListBox
    Friend WithEvents hplExport As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
    Friend WithEvents tblCtls As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TalvilixLabel3 As briteZo.talvilixUserControls.talvilixLabel
    Friend WithEvents TalvilixLabel2 As briteZo.talvilixUserControls.talvilixLabel
    Friend WithEvents txtTitle As briteZo.talvilixUserControls.talvilixTextBox
    Friend WithEvents txtPassword As briteZo.talvilixUserControls.talvilixTextBox
    Friend WithEvents TalvilixLabel5 As briteZo.talvilixUserControls.talvilixLabel
    Friend WithEvents TalvilixLabel6 As briteZo.talvilixUserControls.talvilixLabel
End Class
End Namespace
