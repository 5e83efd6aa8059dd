Namespace WinForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LoadBillings
    Inherits briteZo.briteZoForms.cslCustomForm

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
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.btnSelectFile = New System.Windows.Forms.Button()
        Me.txtFileName = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblPrompt = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.hplProceed = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.fleOpenFile = New System.Windows.Forms.OpenFileDialog()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblRowsProcessed = New System.Windows.Forms.Label()
        Me.hplCancel = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.hplDownloadTempl = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.tbMessages = New System.Windows.Forms.TextBox()
        Me.fleSaveFile = New System.Windows.Forms.SaveFileDialog()
        Me.bgWorker = New System.ComponentModel.BackgroundWorker()
        CType(Me.grpMainContent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpMainContent.SuspendLayout()
        CType(Me.grpFormAssistant, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spltMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spltMain.Panel1.SuspendLayout()
        Me.spltMain.Panel2.SuspendLayout()
        Me.spltMain.SuspendLayout()
        Me.pnlOuter.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpMainContent
        '
        Me.grpMainContent.ContentPadding.Top = 2
        Me.grpMainContent.Controls.Add(Me.Panel2)
        Me.grpMainContent.Controls.Add(Me.Panel1)
        Me.grpMainContent.Size = New System.Drawing.Size(607, 429)
        '
        'grpFormAssistant
        '
        Me.grpFormAssistant.ContentPadding.Top = 2
        Me.grpFormAssistant.Size = New System.Drawing.Size(266, 429)
        '
        'spltMain
        '
        Me.spltMain.Size = New System.Drawing.Size(877, 429)
        Me.spltMain.SplitterDistance = 607
        '
        'pnlOuter
        '
        Me.pnlOuter.Size = New System.Drawing.Size(877, 429)
        '
        'btnSelectFile
        '
        Me.btnSelectFile.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSelectFile.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.btnSelectFile.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSelectFile.Location = New System.Drawing.Point(471, 143)
        Me.btnSelectFile.Name = "btnSelectFile"
        Me.btnSelectFile.Size = New System.Drawing.Size(29, 21)
        Me.btnSelectFile.TabIndex = 2
        Me.btnSelectFile.Text = "..."
        Me.btnSelectFile.UseVisualStyleBackColor = True
        '
        'txtFileName
        '
        Me.txtFileName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFileName.Location = New System.Drawing.Point(17, 143)
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.ReadOnly = True
        Me.txtFileName.Size = New System.Drawing.Size(453, 21)
        Me.txtFileName.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(14, 125)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(129, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Select file to import..."
        '
        'lblPrompt
        '
        Me.lblPrompt.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrompt.ForeColor = System.Drawing.Color.Black
        Me.lblPrompt.Location = New System.Drawing.Point(12, 19)
        Me.lblPrompt.Name = "lblPrompt"
        Me.lblPrompt.Size = New System.Drawing.Size(385, 66)
        Me.lblPrompt.TabIndex = 32
        Me.lblPrompt.Text = "Billings Import"
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(375, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(160, 120)
        Me.PictureBox1.TabIndex = 31
        Me.PictureBox1.TabStop = False
        '
        'hplProceed
        '
        Appearance1.FontData.SizeInPoints = 8.0!
        Appearance1.TextVAlignAsString = "Middle"
        Me.hplProceed.Appearance = Appearance1
        Me.hplProceed.AutoSize = True
        Me.hplProceed.Location = New System.Drawing.Point(15, 182)
        Me.hplProceed.Name = "hplProceed"
        Me.hplProceed.Size = New System.Drawing.Size(44, 14)
        Me.hplProceed.TabIndex = 33
        Me.hplProceed.TabStop = True
        Me.hplProceed.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.Text
        Me.hplProceed.UnderlineLinks = Infragistics.Win.FormattedLinkLabel.UnderlineLink.Always
        Me.hplProceed.Value = "Proceed"
        '
        'fleOpenFile
        '
        Me.fleOpenFile.Filter = "Microsoft Excel Documents (*.xls;*.xlsx;*.csv)|*.xls;*.xlsx;*.csv"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.lblRowsProcessed)
        Me.Panel1.Controls.Add(Me.hplCancel)
        Me.Panel1.Controls.Add(Me.hplDownloadTempl)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Controls.Add(Me.hplProceed)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.btnSelectFile)
        Me.Panel1.Controls.Add(Me.lblPrompt)
        Me.Panel1.Controls.Add(Me.txtFileName)
        Me.Panel1.Location = New System.Drawing.Point(18, 15)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(538, 208)
        Me.Panel1.TabIndex = 34
        '
        'lblRowsProcessed
        '
        Me.lblRowsProcessed.AutoSize = True
        Me.lblRowsProcessed.Location = New System.Drawing.Point(149, 182)
        Me.lblRowsProcessed.Name = "lblRowsProcessed"
        Me.lblRowsProcessed.Size = New System.Drawing.Size(0, 13)
        Me.lblRowsProcessed.TabIndex = 36
        '
        'hplCancel
        '
        Appearance4.FontData.SizeInPoints = 8.0!
        Appearance4.TextVAlignAsString = "Middle"
        Me.hplCancel.Appearance = Appearance4
        Me.hplCancel.AutoSize = True
        Me.hplCancel.Enabled = False
        Me.hplCancel.Location = New System.Drawing.Point(94, 182)
        Me.hplCancel.Name = "hplCancel"
        Me.hplCancel.Size = New System.Drawing.Size(38, 14)
        Me.hplCancel.TabIndex = 35
        Me.hplCancel.TabStop = True
        Me.hplCancel.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.Text
        Me.hplCancel.UnderlineLinks = Infragistics.Win.FormattedLinkLabel.UnderlineLink.Always
        Me.hplCancel.Value = "Cancel"
        '
        'hplDownloadTempl
        '
        Appearance5.FontData.SizeInPoints = 8.0!
        Appearance5.TextVAlignAsString = "Middle"
        Me.hplDownloadTempl.Appearance = Appearance5
        Me.hplDownloadTempl.AutoSize = True
        Me.hplDownloadTempl.Location = New System.Drawing.Point(395, 182)
        Me.hplDownloadTempl.Name = "hplDownloadTempl"
        Me.hplDownloadTempl.Size = New System.Drawing.Size(99, 14)
        Me.hplDownloadTempl.TabIndex = 34
        Me.hplDownloadTempl.TabStop = True
        Me.hplDownloadTempl.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.Text
        Me.hplDownloadTempl.UnderlineLinks = Infragistics.Win.FormattedLinkLabel.UnderlineLink.Always
        Me.hplDownloadTempl.Value = "Download Template"
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.Controls.Add(Me.tbMessages)
        Me.Panel2.Location = New System.Drawing.Point(18, 229)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(3223, 1385)
        Me.Panel2.TabIndex = 35
        '
        'tbMessages
        '
        Me.tbMessages.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbMessages.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbMessages.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbMessages.Location = New System.Drawing.Point(17, 15)
        Me.tbMessages.Multiline = True
        Me.tbMessages.Name = "tbMessages"
        Me.tbMessages.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.tbMessages.Size = New System.Drawing.Size(776, 170)
        Me.tbMessages.TabIndex = 0
        '
        'bgWorker
        '
        Me.bgWorker.WorkerReportsProgress = True
        Me.bgWorker.WorkerSupportsCancellation = True
        '
        'LoadBillings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(881, 457)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "LoadBillings"
        Me.Text = "LoadBillings"
        CType(Me.grpMainContent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpMainContent.ResumeLayout(False)
        CType(Me.grpFormAssistant, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spltMain.Panel1.ResumeLayout(False)
        Me.spltMain.Panel2.ResumeLayout(False)
        CType(Me.spltMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spltMain.ResumeLayout(False)
        Me.pnlOuter.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnSelectFile As System.Windows.Forms.Button
    Friend WithEvents txtFileName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblPrompt As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents hplProceed As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
    Friend WithEvents fleOpenFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents tbMessages As System.Windows.Forms.TextBox
    Friend WithEvents hplDownloadTempl As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
    Friend WithEvents fleSaveFile As System.Windows.Forms.SaveFileDialog
    Friend WithEvents bgWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents lblRowsProcessed As Label
    Friend WithEvents hplCancel As Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
End Class
End Namespace
