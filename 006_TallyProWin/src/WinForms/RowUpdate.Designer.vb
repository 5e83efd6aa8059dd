Namespace WinForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RowUpdate
    Inherits briteZo.briteZoForms.talvilixPopup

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
        Dim UltraTab5 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.UltraTabPageControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.ddlVAT = New briteZo.talvilixUserControls.talvilixDropDownList
        Me.Label1 = New System.Windows.Forms.Label
        Me.UltraTabPageControl2 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.ddlRows = New briteZo.talvilixUserControls.talvilixDropDownList
        Me.Label2 = New System.Windows.Forms.Label
        Me.UltraTabPageControl3 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.ddlLines = New briteZo.talvilixUserControls.talvilixDropDownList
        Me.lblLine = New System.Windows.Forms.Label
        Me.tab1 = New Infragistics.Win.UltraWinTabControl.UltraTabControl
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
        Me.lblType = New System.Windows.Forms.Label
        Me.btnAccept = New briteZo.talvilixButton
        Me.lblData = New System.Windows.Forms.Label
        Me.chkCopyData = New briteZo.talvilixUserControls.talvilixCheckBox
        Me.UltraTabPageControl1.SuspendLayout()
        CType(Me.ddlVAT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl2.SuspendLayout()
        CType(Me.ddlRows, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl3.SuspendLayout()
        CType(Me.ddlLines, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tab1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tab1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(336, 141)
        '
        'UltraTabPageControl1
        '
        Me.UltraTabPageControl1.Controls.Add(Me.ddlVAT)
        Me.UltraTabPageControl1.Controls.Add(Me.Label1)
        Me.UltraTabPageControl1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl1.Name = "UltraTabPageControl1"
        Me.UltraTabPageControl1.Size = New System.Drawing.Size(413, 76)
        '
        'ddlVAT
        '
        Me.ddlVAT.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.ddlVAT.Location = New System.Drawing.Point(98, 27)
        Me.ddlVAT.MaxDropDownItems = 15
        Me.ddlVAT.Name = "ddlVAT"
        Me.ddlVAT.ShowOverflowIndicator = True
        Me.ddlVAT.Size = New System.Drawing.Size(287, 22)
        Me.ddlVAT.TabIndex = 23
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(27, 30)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(54, 13)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "VAT Code"
        '
        'UltraTabPageControl2
        '
        Me.UltraTabPageControl2.Controls.Add(Me.chkCopyData)
        Me.UltraTabPageControl2.Controls.Add(Me.ddlRows)
        Me.UltraTabPageControl2.Controls.Add(Me.Label2)
        Me.UltraTabPageControl2.Location = New System.Drawing.Point(1, 23)
        Me.UltraTabPageControl2.Name = "UltraTabPageControl2"
        Me.UltraTabPageControl2.Size = New System.Drawing.Size(413, 76)
        '
        'ddlRows
        '
        Me.ddlRows.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.ddlRows.Location = New System.Drawing.Point(158, 27)
        Me.ddlRows.MaxDropDownItems = 15
        Me.ddlRows.Name = "ddlRows"
        Me.ddlRows.ShowOverflowIndicator = True
        Me.ddlRows.Size = New System.Drawing.Size(47, 22)
        Me.ddlRows.TabIndex = 29
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(27, 30)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(112, 13)
        Me.Label2.TabIndex = 28
        Me.Label2.Text = "Number Of New Rows"
        '
        'UltraTabPageControl3
        '
        Me.UltraTabPageControl3.Controls.Add(Me.ddlLines)
        Me.UltraTabPageControl3.Controls.Add(Me.lblLine)
        Me.UltraTabPageControl3.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl3.Name = "UltraTabPageControl3"
        Me.UltraTabPageControl3.Size = New System.Drawing.Size(413, 76)
        '
        'ddlLines
        '
        Me.ddlLines.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.ddlLines.Location = New System.Drawing.Point(128, 27)
        Me.ddlLines.MaxDropDownItems = 15
        Me.ddlLines.Name = "ddlLines"
        Me.ddlLines.ShowOverflowIndicator = True
        Me.ddlLines.Size = New System.Drawing.Size(47, 22)
        Me.ddlLines.TabIndex = 27
        '
        'lblLine
        '
        Me.lblLine.AutoSize = True
        Me.lblLine.Location = New System.Drawing.Point(27, 30)
        Me.lblLine.Name = "lblLine"
        Me.lblLine.Size = New System.Drawing.Size(66, 13)
        Me.lblLine.TabIndex = 26
        Me.lblLine.Text = "Line Number"
        '
        'tab1
        '
        Me.tab1.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.tab1.Controls.Add(Me.UltraTabPageControl1)
        Me.tab1.Controls.Add(Me.UltraTabPageControl2)
        Me.tab1.Controls.Add(Me.UltraTabPageControl3)
        Me.tab1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tab1.Location = New System.Drawing.Point(0, 31)
        Me.tab1.Name = "tab1"
        Me.tab1.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.tab1.Size = New System.Drawing.Size(417, 102)
        Me.tab1.TabIndex = 20
        UltraTab5.TabPage = Me.UltraTabPageControl1
        UltraTab5.Text = "Apply VAT"
        UltraTab1.TabPage = Me.UltraTabPageControl2
        UltraTab1.Text = "Add Rows"
        UltraTab2.TabPage = Me.UltraTabPageControl3
        UltraTab2.Text = "Update Line Number"
        Me.tab1.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab5, UltraTab1, UltraTab2})
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(413, 76)
        '
        'lblType
        '
        Me.lblType.AutoSize = True
        Me.lblType.Location = New System.Drawing.Point(12, 145)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(13, 13)
        Me.lblType.TabIndex = 19
        Me.lblType.Text = "0"
        Me.lblType.Visible = False
        '
        'btnAccept
        '
        Me.btnAccept.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance4.BackColor = System.Drawing.Color.White
        Appearance4.BackColor2 = System.Drawing.Color.DarkGray
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance4.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnAccept.Appearance = Appearance4
        Me.btnAccept.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance3.BackColor = System.Drawing.Color.Silver
        Appearance3.BackColor2 = System.Drawing.Color.White
        Appearance3.BackGradientStyle = Infragistics.Win.GradientStyle.BackwardDiagonal
        Me.btnAccept.HotTrackAppearance = Appearance3
        Me.btnAccept.Location = New System.Drawing.Point(255, 141)
        Me.btnAccept.Name = "btnAccept"
        Me.btnAccept.Size = New System.Drawing.Size(75, 23)
        Me.btnAccept.TabIndex = 26
        Me.btnAccept.Text = "Accept"
        Me.btnAccept.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAccept.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAccept.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'lblData
        '
        Me.lblData.AutoSize = True
        Me.lblData.Location = New System.Drawing.Point(31, 145)
        Me.lblData.Name = "lblData"
        Me.lblData.Size = New System.Drawing.Size(13, 13)
        Me.lblData.TabIndex = 27
        Me.lblData.Text = "0"
        Me.lblData.Visible = False
        '
        'chkCopyData
        '
        Me.chkCopyData.BackColor = System.Drawing.Color.Transparent
        Me.chkCopyData.BackColorInternal = System.Drawing.Color.Transparent
        Me.chkCopyData.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCopyData.Location = New System.Drawing.Point(254, 30)
        Me.chkCopyData.Name = "chkCopyData"
        Me.chkCopyData.Size = New System.Drawing.Size(87, 20)
        Me.chkCopyData.TabIndex = 30
        Me.chkCopyData.Text = "Copy Data"
        '
        'RowUpdate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(417, 170)
        Me.Controls.Add(Me.lblData)
        Me.Controls.Add(Me.btnAccept)
        Me.Controls.Add(Me.lblType)
        Me.Controls.Add(Me.tab1)
        Me.Header = "Add Rows To Allocation Wizard"
        Me.Name = "RowUpdate"
        Me.Text = "Add Rows"
        Me.Controls.SetChildIndex(Me.tab1, 0)
        Me.Controls.SetChildIndex(Me.btnClose, 0)
        Me.Controls.SetChildIndex(Me.lblType, 0)
        Me.Controls.SetChildIndex(Me.btnAccept, 0)
        Me.Controls.SetChildIndex(Me.lblData, 0)
        Me.UltraTabPageControl1.ResumeLayout(False)
        Me.UltraTabPageControl1.PerformLayout()
        CType(Me.ddlVAT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl2.ResumeLayout(False)
        Me.UltraTabPageControl2.PerformLayout()
        CType(Me.ddlRows, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl3.ResumeLayout(False)
        Me.UltraTabPageControl3.PerformLayout()
        CType(Me.ddlLines, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tab1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tab1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tab1 As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents UltraTabPageControl1 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl2 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl3 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents ddlVAT As briteZo.talvilixUserControls.talvilixDropDownList
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ddlRows As briteZo.talvilixUserControls.talvilixDropDownList
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ddlLines As briteZo.talvilixUserControls.talvilixDropDownList
    Friend WithEvents lblLine As System.Windows.Forms.Label
    Friend WithEvents lblType As System.Windows.Forms.Label
    Friend WithEvents btnAccept As briteZo.talvilixButton
    Friend WithEvents lblData As System.Windows.Forms.Label
    Friend WithEvents chkCopyData As briteZo.talvilixUserControls.talvilixCheckBox
End Class
End Namespace
