Imports briteZo.cslUserControls
Imports Infragistics.Win.FormattedLinkLabel
Imports Infragistics.Win.UltraWinEditors
Namespace WinForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UpdateTimesheetDate
    Inherits briteZo.briteZoForms.cslCustomForm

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
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.CslLabel1 = New briteZo.cslUserControls.cslLabel()
        Me.dteTs = New briteZo.cslUserControls.cslDatePicker()
        Me.chkCopyPostings = New briteZo.cslUserControls.cslCheckBox()
        Me.hplUpdate = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.tblOuter = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        CType(Me.grpMainContent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpMainContent.SuspendLayout()
        CType(Me.grpFormAssistant, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spltMain.Panel1.SuspendLayout()
        Me.spltMain.Panel2.SuspendLayout()
        Me.spltMain.SuspendLayout()
        Me.pnlOuter.SuspendLayout()
        CType(Me.dteTs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tblOuter.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpMainContent
        '
        Me.grpMainContent.ContentPadding.Top = 2
        Me.grpMainContent.Controls.Add(Me.tblOuter)
        Me.grpMainContent.Size = New System.Drawing.Size(658, 360)
        '
        'grpFormAssistant
        '
        Me.grpFormAssistant.ContentPadding.Top = 2
        Me.grpFormAssistant.Size = New System.Drawing.Size(266, 360)
        '
        'spltMain
        '
        '
        'spltMain.Panel1
        '
        '
        'spltMain.Panel2
        '
        '
        'spltMain
        '
        Me.spltMain.Size = New System.Drawing.Size(928, 360)
        Me.spltMain.SplitterDistance = 658
        '
        'pnlOuter
        '
        Me.pnlOuter.Size = New System.Drawing.Size(928, 360)
        '
        'CslLabel1
        '
        Me.CslLabel1.Location = New System.Drawing.Point(67, 13)
        Me.CslLabel1.Name = "CslLabel1"
        Me.CslLabel1.Size = New System.Drawing.Size(584, 94)
        Me.CslLabel1.TabIndex = 0
        Me.CslLabel1.Text = "{Prmpt_UpTsDte}"
        '
        'dteTs
        '
        Me.dteTs.Location = New System.Drawing.Point(0, 0)
        Me.dteTs.Name = "dteTs"
        Me.dteTs.Size = New System.Drawing.Size(155, 22)
        Me.dteTs.TabIndex = 1
        Me.dteTs.Value = Nothing
        '
        'chkCopyPostings
        '
        Me.chkCopyPostings.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkCopyPostings.Checked = True
        Me.chkCopyPostings.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCopyPostings.Location = New System.Drawing.Point(161, 2)
        Me.chkCopyPostings.Name = "chkCopyPostings"
        Me.chkCopyPostings.Size = New System.Drawing.Size(247, 20)
        Me.chkCopyPostings.TabIndex = 2
        Me.chkCopyPostings.Text = "{UpTsDte_Cpy}"
        '
        'hplUpdate
        '
        Appearance3.TextVAlignAsString = "Middle"
        Me.hplUpdate.Appearance = Appearance3
        Me.hplUpdate.Location = New System.Drawing.Point(67, 163)
        Me.hplUpdate.Name = "hplUpdate"
        Me.hplUpdate.Padding = New System.Drawing.Size(0, 0)
        Me.hplUpdate.Size = New System.Drawing.Size(132, 14)
        Me.hplUpdate.TabIndex = 3
        Me.hplUpdate.TabStop = True
        Me.hplUpdate.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.URL
        Me.hplUpdate.UnderlineLinks = Infragistics.Win.FormattedLinkLabel.UnderlineLink.Always
        Me.hplUpdate.Value = "{Update}"
        '
        'tblOuter
        '
        Me.tblOuter.AutoScroll = True
        Me.tblOuter.AutoSize = True
        Me.tblOuter.ColumnCount = 3
        Me.tblOuter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblOuter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.tblOuter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 590.0!))
        Me.tblOuter.Controls.Add(Me.Panel1, 2, 2)
        Me.tblOuter.Controls.Add(Me.CslLabel1, 2, 1)
        Me.tblOuter.Controls.Add(Me.hplUpdate, 2, 3)
        Me.tblOuter.Controls.Add(Me.PictureBox1, 0, 0)
        Me.tblOuter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblOuter.Location = New System.Drawing.Point(2, 2)
        Me.tblOuter.Name = "tblOuter"
        Me.tblOuter.RowCount = 4
        Me.tblOuter.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.tblOuter.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.tblOuter.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblOuter.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblOuter.Size = New System.Drawing.Size(654, 356)
        Me.tblOuter.TabIndex = 4
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.dteTs)
        Me.Panel1.Controls.Add(Me.chkCopyPostings)
        Me.Panel1.Location = New System.Drawing.Point(67, 133)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(440, 24)
        Me.Panel1.TabIndex = 5
        '
        'PictureBox1
        '
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Image = My.Resources.Images.UpdateTsDate_Large_jpg
        Me.PictureBox1.Location = New System.Drawing.Point(3, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.tblOuter.SetRowSpan(Me.PictureBox1, 2)
        Me.PictureBox1.Size = New System.Drawing.Size(48, 124)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 5
        Me.PictureBox1.TabStop = False
        '
        'UpdateTimesheetDate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(932, 388)
        Me.Name = "UpdateTimesheetDate"
        Me.Text = "UpdateTimesheetDate"
        CType(Me.grpMainContent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpMainContent.ResumeLayout(False)
        Me.grpMainContent.PerformLayout()
        CType(Me.grpFormAssistant, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spltMain.Panel1.ResumeLayout(False)
        Me.spltMain.Panel2.ResumeLayout(False)
        Me.spltMain.ResumeLayout(False)
        Me.pnlOuter.ResumeLayout(False)
        CType(Me.dteTs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tblOuter.ResumeLayout(False)
        Me.tblOuter.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CslLabel1 As cslLabel
    Friend WithEvents chkCopyPostings As cslCheckBox
    Friend WithEvents dteTs As cslDatePicker
    Friend WithEvents hplUpdate As UltraFormattedLinkLabel
    Friend WithEvents tblOuter As TableLayoutPanel
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents Panel1 As Panel
End Class
End Namespace
