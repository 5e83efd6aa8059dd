Namespace talvilixUserControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class talvilixSavedReports
    Inherits briteZo.talvilixUserControls.talvilixFormAssistant

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim Appearance80 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance123 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance84 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance85 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance86 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance87 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance88 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance89 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance90 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance102 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab3 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Me.UltraTabPageControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.btnDelete = New briteZo.talvilixButton()
        Me.txtSelect_Name = New briteZo.talvilixUserControls.talvilixTextBox()
        Me.lstSavedReports = New System.Windows.Forms.ListBox()
        Me.btnLoadSavedReport = New Infragistics.Win.Misc.UltraButton()
        Me.UltraTabPageControl2 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.btnSaveNew = New briteZo.talvilixButton()
        Me.TalvilixLabel1 = New briteZo.talvilixUserControls.talvilixLabel()
        Me.txtName_New = New briteZo.talvilixUserControls.talvilixTextBox()
        Me.UltraTabPageControl3 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.btnUpdateParams = New briteZo.talvilixButton()
        Me.TalvilixLabel3 = New briteZo.talvilixUserControls.talvilixLabel()
        Me.btnRename = New briteZo.talvilixButton()
        Me.TalvilixLabel2 = New briteZo.talvilixUserControls.talvilixLabel()
        Me.txtName_Update = New briteZo.talvilixUserControls.talvilixTextBox()
        Me.tabMain = New briteZo.talvilixUserControls.talvilixTabControl()
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.UltraTabPageControl1.SuspendLayout
        CType(Me.txtSelect_Name,System.ComponentModel.ISupportInitialize).BeginInit
        Me.UltraTabPageControl2.SuspendLayout
        CType(Me.txtName_New,System.ComponentModel.ISupportInitialize).BeginInit
        Me.UltraTabPageControl3.SuspendLayout
        CType(Me.txtName_Update,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.tabMain,System.ComponentModel.ISupportInitialize).BeginInit
        Me.tabMain.SuspendLayout
        Me.SuspendLayout
        '
        'UltraTabPageControl1
        '
        Me.UltraTabPageControl1.Controls.Add(Me.btnDelete)
        Me.UltraTabPageControl1.Controls.Add(Me.txtSelect_Name)
        Me.UltraTabPageControl1.Controls.Add(Me.lstSavedReports)
        Me.UltraTabPageControl1.Controls.Add(Me.btnLoadSavedReport)
        Me.UltraTabPageControl1.Location = New System.Drawing.Point(1, 23)
        Me.UltraTabPageControl1.Name = "UltraTabPageControl1"
        Me.UltraTabPageControl1.Size = New System.Drawing.Size(251, 418)
        '
        'btnDelete
        '
        Me.btnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Appearance80.BackColor = System.Drawing.Color.White
        Appearance80.BackColor2 = System.Drawing.Color.DarkGray
        Appearance80.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance80.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnDelete.Appearance = Appearance80
        Me.btnDelete.Font = New System.Drawing.Font("Tahoma", 8!)
        Appearance123.BackColor = System.Drawing.Color.Silver
        Appearance123.BackColor2 = System.Drawing.Color.White
        Appearance123.BackGradientStyle = Infragistics.Win.GradientStyle.ForwardDiagonal
        Me.btnDelete.HotTrackAppearance = Appearance123
        Me.btnDelete.Location = New System.Drawing.Point(172, 392)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(75, 23)
        Me.btnDelete.TabIndex = 19
        Me.btnDelete.Text = "{Delete}"
        Me.btnDelete.UseFlatMode = Infragistics.Win.DefaultableBoolean.True
        Me.btnDelete.UseHotTracking = Infragistics.Win.DefaultableBoolean.True
        Me.btnDelete.UseOsThemes = Infragistics.Win.DefaultableBoolean.False
        '
        'txtSelect_Name
        '
        Me.txtSelect_Name.AcceptsReturn = true
        Me.txtSelect_Name.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Appearance84.BackColor = System.Drawing.Color.White
        Me.txtSelect_Name.Appearance = Appearance84
        Me.txtSelect_Name.BackColor = System.Drawing.Color.White
        Me.txtSelect_Name.ForceUpperCase = false
        Me.txtSelect_Name.IsHyperlink = false
        Me.txtSelect_Name.Location = New System.Drawing.Point(3, 6)
        Me.txtSelect_Name.MultiLineDropDown = false
        Me.txtSelect_Name.MultiLineDropDownRowSpan = 0
        Me.txtSelect_Name.MultiLineNormal = false
        Me.txtSelect_Name.Name = "txtSelect_Name"
        Me.txtSelect_Name.ReadOnly = true
        Me.txtSelect_Name.ShowOverflowIndicator = true
        Me.txtSelect_Name.Size = New System.Drawing.Size(212, 22)
        Me.txtSelect_Name.TabIndex = 17
        '
        'lstSavedReports
        '
        Me.lstSavedReports.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.lstSavedReports.DisplayMember = "Name"
        Me.lstSavedReports.ForeColor = System.Drawing.Color.RoyalBlue
        Me.lstSavedReports.FormattingEnabled = true
        Me.lstSavedReports.Location = New System.Drawing.Point(3, 34)
        Me.lstSavedReports.Name = "lstSavedReports"
        Me.lstSavedReports.Size = New System.Drawing.Size(245, 355)
        Me.lstSavedReports.TabIndex = 18
        Me.lstSavedReports.ValueMember = "ID"
        '
        'btnLoadSavedReport
        '
        Me.btnLoadSavedReport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Appearance85.Image = Global.briteZo.My.Resources.talvilixImages.talvilix_Go_png
        Me.btnLoadSavedReport.Appearance = Appearance85
        Me.btnLoadSavedReport.Location = New System.Drawing.Point(221, 4)
        Me.btnLoadSavedReport.Name = "btnLoadSavedReport"
        Me.btnLoadSavedReport.Size = New System.Drawing.Size(27, 26)
        Me.btnLoadSavedReport.TabIndex = 16
        '
        'UltraTabPageControl2
        '
        Me.UltraTabPageControl2.Controls.Add(Me.btnSaveNew)
        Me.UltraTabPageControl2.Controls.Add(Me.TalvilixLabel1)
        Me.UltraTabPageControl2.Controls.Add(Me.txtName_New)
        Me.UltraTabPageControl2.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl2.Name = "UltraTabPageControl2"
        Me.UltraTabPageControl2.Size = New System.Drawing.Size(251, 418)
        '
        'btnSaveNew
        '
        Me.btnSaveNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Appearance86.BackColor = System.Drawing.Color.White
        Appearance86.BackColor2 = System.Drawing.Color.DarkGray
        Appearance86.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance86.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnSaveNew.Appearance = Appearance86
        Me.btnSaveNew.Font = New System.Drawing.Font("Tahoma", 8!)
        Appearance87.BackColor = System.Drawing.Color.Silver
        Appearance87.BackColor2 = System.Drawing.Color.White
        Appearance87.BackGradientStyle = Infragistics.Win.GradientStyle.ForwardDiagonal
        Me.btnSaveNew.HotTrackAppearance = Appearance87
        Me.btnSaveNew.Location = New System.Drawing.Point(173, 98)
        Me.btnSaveNew.Name = "btnSaveNew"
        Me.btnSaveNew.Size = New System.Drawing.Size(75, 23)
        Me.btnSaveNew.TabIndex = 20
        Me.btnSaveNew.Text = "{Save}"
        Me.btnSaveNew.UseFlatMode = Infragistics.Win.DefaultableBoolean.True
        Me.btnSaveNew.UseHotTracking = Infragistics.Win.DefaultableBoolean.True
        Me.btnSaveNew.UseOsThemes = Infragistics.Win.DefaultableBoolean.False
        '
        'TalvilixLabel1
        '
        Appearance88.BackColor = System.Drawing.Color.Transparent
        Me.TalvilixLabel1.Appearance = Appearance88
        Me.TalvilixLabel1.Location = New System.Drawing.Point(3, 12)
        Me.TalvilixLabel1.Name = "TalvilixLabel1"
        Me.TalvilixLabel1.Size = New System.Drawing.Size(245, 52)
        Me.TalvilixLabel1.TabIndex = 19
        Me.TalvilixLabel1.Text = "Enter a descriptive name for the parameter set below and click Save."
        Me.TalvilixLabel1.UseMnemonic = false
        '
        'txtName_New
        '
        Me.txtName_New.AcceptsReturn = true
        Me.txtName_New.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Appearance89.BackColor = System.Drawing.Color.White
        Me.txtName_New.Appearance = Appearance89
        Me.txtName_New.BackColor = System.Drawing.Color.White
        Me.txtName_New.ForceUpperCase = false
        Me.txtName_New.IsHyperlink = false
        Me.txtName_New.Location = New System.Drawing.Point(3, 70)
        Me.txtName_New.MaxLength = 50
        Me.txtName_New.MultiLineDropDown = false
        Me.txtName_New.MultiLineDropDownRowSpan = 0
        Me.txtName_New.MultiLineNormal = false
        Me.txtName_New.Name = "txtName_New"
        Me.txtName_New.ShowOverflowIndicator = true
        Me.txtName_New.Size = New System.Drawing.Size(245, 22)
        Me.txtName_New.TabIndex = 18
        '
        'UltraTabPageControl3
        '
        Me.UltraTabPageControl3.Controls.Add(Me.btnUpdateParams)
        Me.UltraTabPageControl3.Controls.Add(Me.TalvilixLabel3)
        Me.UltraTabPageControl3.Controls.Add(Me.btnRename)
        Me.UltraTabPageControl3.Controls.Add(Me.TalvilixLabel2)
        Me.UltraTabPageControl3.Controls.Add(Me.txtName_Update)
        Me.UltraTabPageControl3.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl3.Name = "UltraTabPageControl3"
        Me.UltraTabPageControl3.Size = New System.Drawing.Size(251, 418)
        '
        'btnUpdateParams
        '
        Me.btnUpdateParams.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Appearance90.BackColor = System.Drawing.Color.White
        Appearance90.BackColor2 = System.Drawing.Color.DarkGray
        Appearance90.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance90.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnUpdateParams.Appearance = Appearance90
        Me.btnUpdateParams.Font = New System.Drawing.Font("Tahoma", 8!)
        Appearance102.BackColor = System.Drawing.Color.Silver
        Appearance102.BackColor2 = System.Drawing.Color.White
        Appearance102.BackGradientStyle = Infragistics.Win.GradientStyle.ForwardDiagonal
        Me.btnUpdateParams.HotTrackAppearance = Appearance102
        Me.btnUpdateParams.Location = New System.Drawing.Point(128, 207)
        Me.btnUpdateParams.Name = "btnUpdateParams"
        Me.btnUpdateParams.Size = New System.Drawing.Size(120, 23)
        Me.btnUpdateParams.TabIndex = 26
        Me.btnUpdateParams.Text = "Update Parameters"
        Me.btnUpdateParams.UseFlatMode = Infragistics.Win.DefaultableBoolean.True
        Me.btnUpdateParams.UseHotTracking = Infragistics.Win.DefaultableBoolean.True
        Me.btnUpdateParams.UseOsThemes = Infragistics.Win.DefaultableBoolean.False
        '
        'TalvilixLabel3
        '
        Appearance13.BackColor = System.Drawing.Color.Transparent
        Me.TalvilixLabel3.Appearance = Appearance13
        Me.TalvilixLabel3.Location = New System.Drawing.Point(3, 155)
        Me.TalvilixLabel3.Name = "TalvilixLabel3"
        Me.TalvilixLabel3.Size = New System.Drawing.Size(245, 41)
        Me.TalvilixLabel3.TabIndex = 25
        Me.TalvilixLabel3.Text = "To update the parameter values, click on Update Parameters below."
        Me.TalvilixLabel3.UseMnemonic = false
        '
        'btnRename
        '
        Me.btnRename.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Appearance14.BackColor = System.Drawing.Color.White
        Appearance14.BackColor2 = System.Drawing.Color.DarkGray
        Appearance14.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance14.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnRename.Appearance = Appearance14
        Me.btnRename.Font = New System.Drawing.Font("Tahoma", 8!)
        Appearance15.BackColor = System.Drawing.Color.Silver
        Appearance15.BackColor2 = System.Drawing.Color.White
        Appearance15.BackGradientStyle = Infragistics.Win.GradientStyle.ForwardDiagonal
        Me.btnRename.HotTrackAppearance = Appearance15
        Me.btnRename.Location = New System.Drawing.Point(173, 98)
        Me.btnRename.Name = "btnRename"
        Me.btnRename.Size = New System.Drawing.Size(75, 23)
        Me.btnRename.TabIndex = 23
        Me.btnRename.Text = "Rename"
        Me.btnRename.UseFlatMode = Infragistics.Win.DefaultableBoolean.True
        Me.btnRename.UseHotTracking = Infragistics.Win.DefaultableBoolean.True
        Me.btnRename.UseOsThemes = Infragistics.Win.DefaultableBoolean.False
        '
        'TalvilixLabel2
        '
        Appearance1.BackColor = System.Drawing.Color.Transparent
        Me.TalvilixLabel2.Appearance = Appearance1
        Me.TalvilixLabel2.Location = New System.Drawing.Point(3, 12)
        Me.TalvilixLabel2.Name = "TalvilixLabel2"
        Me.TalvilixLabel2.Size = New System.Drawing.Size(245, 52)
        Me.TalvilixLabel2.TabIndex = 22
        Me.TalvilixLabel2.Text = "To change the descriptive name used for this parameter set, enter it below and cl"& _ 
    "ick Rename."
        Me.TalvilixLabel2.UseMnemonic = false
        '
        'txtName_Update
        '
        Me.txtName_Update.AcceptsReturn = true
        Me.txtName_Update.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Appearance2.BackColor = System.Drawing.Color.White
        Me.txtName_Update.Appearance = Appearance2
        Me.txtName_Update.BackColor = System.Drawing.Color.White
        Me.txtName_Update.ForceUpperCase = false
        Me.txtName_Update.IsHyperlink = false
        Me.txtName_Update.Location = New System.Drawing.Point(3, 70)
        Me.txtName_Update.MaxLength = 50
        Me.txtName_Update.MultiLineDropDown = false
        Me.txtName_Update.MultiLineDropDownRowSpan = 0
        Me.txtName_Update.MultiLineNormal = false
        Me.txtName_Update.Name = "txtName_Update"
        Me.txtName_Update.ShowOverflowIndicator = true
        Me.txtName_Update.Size = New System.Drawing.Size(245, 22)
        Me.txtName_Update.TabIndex = 21
        '
        'tabMain
        '
        Me.tabMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.tabMain.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.tabMain.Controls.Add(Me.UltraTabPageControl1)
        Me.tabMain.Controls.Add(Me.UltraTabPageControl2)
        Me.tabMain.Controls.Add(Me.UltraTabPageControl3)
        Me.tabMain.Location = New System.Drawing.Point(4, 30)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.tabMain.Size = New System.Drawing.Size(255, 444)
        Me.tabMain.TabIndex = 19
        UltraTab1.TabPage = Me.UltraTabPageControl1
        UltraTab1.Text = "Select"
        UltraTab2.TabPage = Me.UltraTabPageControl2
        UltraTab2.Text = "Save New"
        UltraTab3.TabPage = Me.UltraTabPageControl3
        UltraTab3.Text = "Update"
        Me.tabMain.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2, UltraTab3})
        Me.tabMain.TabStop = false
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(251, 418)
        '
        'talvilixSavedReports
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tabMain)
        Me.Header = "Saved Reports"
        Me.Name = "talvilixSavedReports"
        Me.Controls.SetChildIndex(Me.tabMain, 0)
        Me.UltraTabPageControl1.ResumeLayout(false)
        Me.UltraTabPageControl1.PerformLayout
        CType(Me.txtSelect_Name,System.ComponentModel.ISupportInitialize).EndInit
        Me.UltraTabPageControl2.ResumeLayout(false)
        Me.UltraTabPageControl2.PerformLayout
        CType(Me.txtName_New,System.ComponentModel.ISupportInitialize).EndInit
        Me.UltraTabPageControl3.ResumeLayout(false)
        Me.UltraTabPageControl3.PerformLayout
        CType(Me.txtName_Update,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.tabMain,System.ComponentModel.ISupportInitialize).EndInit
        Me.tabMain.ResumeLayout(false)
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents lstSavedReports As System.Windows.Forms.ListBox
    Friend WithEvents txtSelect_Name As briteZo.talvilixUserControls.talvilixTextBox
    Friend WithEvents btnLoadSavedReport As Infragistics.Win.Misc.UltraButton
    Friend WithEvents tabMain As talvilixTabControl
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents UltraTabPageControl1 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl2 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl3 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents btnDelete As briteZo.talvilixButton
    Friend WithEvents btnSaveNew As talvilixButton
    Friend WithEvents TalvilixLabel1 As talvilixLabel
    Friend WithEvents txtName_New As briteZo.talvilixUserControls.talvilixTextBox
    Friend WithEvents btnRename As briteZo.talvilixButton
    Friend WithEvents TalvilixLabel2 As briteZo.talvilixUserControls.talvilixLabel
    Friend WithEvents txtName_Update As briteZo.talvilixUserControls.talvilixTextBox
    Friend WithEvents btnUpdateParams As talvilixButton
    Friend WithEvents TalvilixLabel3 As talvilixLabel
End Class
End Namespace
