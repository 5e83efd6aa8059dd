Namespace talvilixUserControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class talvilixAdvancedSearch
    Inherits talvilixFormAssistant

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(talvilixAdvancedSearch))
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ValueListItem1 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem2 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Me.UltraTabPageControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.ddlUser = New talvilixDropDownList()
        Me.grdCriteria_KeyWords = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.btnSearch_KeyWords = New Infragistics.Win.Misc.UltraButton()
        Me.ddlTagged = New talvilixDropDownList()
        Me.chkNewSearch_KeyWords = New talvilixCheckBox()
        Me.btnClear_KeyWords = New talvilixButton()
        Me.UltraTabPageControl2 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.progressDocumentSearch = New System.Windows.Forms.ProgressBar()
        Me.rblAndOr = New talvilixOptionSet()
        Me.chkOnlyDefault = New talvilixCheckBox()
        Me.grdCriteria_DocumentSearch = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.btnSearch_DocumentSearch = New Infragistics.Win.Misc.UltraButton()
        Me.chkNewSearch_DocumentSearch = New talvilixCheckBox()
        Me.btnClear_DocumentSearch = New talvilixButton()
        Me.txcDocumentSearch = New TXTextControl.TextControl()
        Me.tabMain = New talvilixTabControl()
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.UltraTabPageControl1.SuspendLayout()
        CType(Me.ddlUser, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdCriteria_KeyWords, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ddlTagged, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl2.SuspendLayout()
        CType(Me.rblAndOr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdCriteria_DocumentSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tabMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'UltraTabPageControl1
        '
        Me.UltraTabPageControl1.Controls.Add(Me.ddlUser)
        Me.UltraTabPageControl1.Controls.Add(Me.grdCriteria_KeyWords)
        Me.UltraTabPageControl1.Controls.Add(Me.btnSearch_KeyWords)
        Me.UltraTabPageControl1.Controls.Add(Me.ddlTagged)
        Me.UltraTabPageControl1.Controls.Add(Me.chkNewSearch_KeyWords)
        Me.UltraTabPageControl1.Controls.Add(Me.btnClear_KeyWords)
        Me.UltraTabPageControl1.Location = New System.Drawing.Point(1, 23)
        Me.UltraTabPageControl1.Name = "UltraTabPageControl1"
        Me.UltraTabPageControl1.Size = New System.Drawing.Size(254, 425)
        '
        'ddlUser
        '
        Me.ddlUser.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ddlUser.DataMember = "Number"
        Me.ddlUser.DisplayMember = "FullName"
        Me.ddlUser.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.ddlUser.Location = New System.Drawing.Point(3, 13)
        Me.ddlUser.MaxDropDownItems = 15
        Me.ddlUser.Name = "ddlUser"
        Me.ddlUser.ShowOverflowIndicator = True
        Me.ddlUser.Size = New System.Drawing.Size(137, 22)
        Me.ddlUser.TabIndex = 24
        '
        'grdCriteria_KeyWords
        '
        Me.grdCriteria_KeyWords.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.grdCriteria_KeyWords.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.grdCriteria_KeyWords.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdCriteria_KeyWords.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.grdCriteria_KeyWords.ColumnInfo = "3,0,0,0,0,90,Columns:0{Width:83;}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.grdCriteria_KeyWords.ExtendLastCol = True
        Me.grdCriteria_KeyWords.Location = New System.Drawing.Point(3, 72)
        Me.grdCriteria_KeyWords.Name = "grdCriteria_KeyWords"
        Me.grdCriteria_KeyWords.Rows.Count = 2
        Me.grdCriteria_KeyWords.Rows.DefaultSize = 18
        Me.grdCriteria_KeyWords.ShowCellLabels = True
        Me.grdCriteria_KeyWords.Size = New System.Drawing.Size(248, 344)
        Me.grdCriteria_KeyWords.StyleInfo = resources.GetString("grdCriteria_KeyWords.StyleInfo")
        Me.grdCriteria_KeyWords.TabIndex = 16
        '
        'btnSearch_KeyWords
        '
        Me.btnSearch_KeyWords.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance1.Image = My.Resources.talvilixImages.talvilix_Go_png
        Me.btnSearch_KeyWords.Appearance = Appearance1
        Me.btnSearch_KeyWords.Location = New System.Drawing.Point(224, 40)
        Me.btnSearch_KeyWords.Name = "btnSearch_KeyWords"
        Me.btnSearch_KeyWords.Size = New System.Drawing.Size(27, 26)
        Me.btnSearch_KeyWords.TabIndex = 17
        '
        'ddlTagged
        '
        Me.ddlTagged.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ddlTagged.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.ddlTagged.Location = New System.Drawing.Point(146, 13)
        Me.ddlTagged.MaxDropDownItems = 15
        Me.ddlTagged.Name = "ddlTagged"
        Me.ddlTagged.ShowOverflowIndicator = True
        Me.ddlTagged.Size = New System.Drawing.Size(105, 22)
        Me.ddlTagged.TabIndex = 23
        '
        'chkNewSearch_KeyWords
        '
        Me.chkNewSearch_KeyWords.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkNewSearch_KeyWords.Location = New System.Drawing.Point(86, 46)
        Me.chkNewSearch_KeyWords.Name = "chkNewSearch_KeyWords"
        Me.chkNewSearch_KeyWords.Size = New System.Drawing.Size(131, 20)
        Me.chkNewSearch_KeyWords.TabIndex = 21
        Me.chkNewSearch_KeyWords.Text = "{NewSrch}"
        '
        'btnClear_KeyWords
        '
        Appearance2.BackColor = System.Drawing.Color.White
        Appearance2.BackColor2 = System.Drawing.Color.DarkGray
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance2.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnClear_KeyWords.Appearance = Appearance2
        Me.btnClear_KeyWords.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance3.BackColor = System.Drawing.Color.Silver
        Appearance3.BackColor2 = System.Drawing.Color.White
        Appearance3.BackGradientStyle = Infragistics.Win.GradientStyle.BackwardDiagonal
        Me.btnClear_KeyWords.HotTrackAppearance = Appearance3
        Me.btnClear_KeyWords.Location = New System.Drawing.Point(3, 42)
        Me.btnClear_KeyWords.Name = "btnClear_KeyWords"
        Me.btnClear_KeyWords.Size = New System.Drawing.Size(77, 23)
        Me.btnClear_KeyWords.TabIndex = 22
        Me.btnClear_KeyWords.Text = "{Clear}"
        Me.btnClear_KeyWords.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnClear_KeyWords.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnClear_KeyWords.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'UltraTabPageControl2
        '
        Me.UltraTabPageControl2.Controls.Add(Me.progressDocumentSearch)
        Me.UltraTabPageControl2.Controls.Add(Me.rblAndOr)
        Me.UltraTabPageControl2.Controls.Add(Me.chkOnlyDefault)
        Me.UltraTabPageControl2.Controls.Add(Me.grdCriteria_DocumentSearch)
        Me.UltraTabPageControl2.Controls.Add(Me.btnSearch_DocumentSearch)
        Me.UltraTabPageControl2.Controls.Add(Me.chkNewSearch_DocumentSearch)
        Me.UltraTabPageControl2.Controls.Add(Me.btnClear_DocumentSearch)
        Me.UltraTabPageControl2.Controls.Add(Me.txcDocumentSearch)
        Me.UltraTabPageControl2.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl2.Name = "UltraTabPageControl2"
        Me.UltraTabPageControl2.Size = New System.Drawing.Size(254, 425)
        '
        'progressDocumentSearch
        '
        Me.progressDocumentSearch.Location = New System.Drawing.Point(2, 81)
        Me.progressDocumentSearch.Name = "progressDocumentSearch"
        Me.progressDocumentSearch.Size = New System.Drawing.Size(248, 23)
        Me.progressDocumentSearch.TabIndex = 33
        Me.progressDocumentSearch.Visible = False
        '
        'rblAndOr
        '
        Me.rblAndOr.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        ValueListItem1.DataValue = "false"
        ValueListItem1.DisplayText = "AND"
        ValueListItem2.DataValue = "true"
        ValueListItem2.DisplayText = "OR"
        Me.rblAndOr.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem1, ValueListItem2})
        Me.rblAndOr.ItemSpacingVertical = 4
        Me.rblAndOr.Location = New System.Drawing.Point(155, 14)
        Me.rblAndOr.Name = "rblAndOr"
        Me.rblAndOr.Size = New System.Drawing.Size(96, 18)
        Me.rblAndOr.TabIndex = 31
        Me.rblAndOr.TextIndentation = 3
        '
        'chkOnlyDefault
        '
        Me.chkOnlyDefault.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkOnlyDefault.Location = New System.Drawing.Point(7, 14)
        Me.chkOnlyDefault.Name = "chkOnlyDefault"
        Me.chkOnlyDefault.Size = New System.Drawing.Size(146, 20)
        Me.chkOnlyDefault.TabIndex = 30
        Me.chkOnlyDefault.Text = "Only search default"
        '
        'grdCriteria_DocumentSearch
        '
        Me.grdCriteria_DocumentSearch.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.grdCriteria_DocumentSearch.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.grdCriteria_DocumentSearch.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdCriteria_DocumentSearch.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.grdCriteria_DocumentSearch.ColumnInfo = "1,0,0,0,0,90,Columns:0{Width:83;}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.grdCriteria_DocumentSearch.ExtendLastCol = True
        Me.grdCriteria_DocumentSearch.Location = New System.Drawing.Point(3, 72)
        Me.grdCriteria_DocumentSearch.Name = "grdCriteria_DocumentSearch"
        Me.grdCriteria_DocumentSearch.Rows.Count = 2
        Me.grdCriteria_DocumentSearch.Rows.DefaultSize = 18
        Me.grdCriteria_DocumentSearch.ShowCellLabels = True
        Me.grdCriteria_DocumentSearch.Size = New System.Drawing.Size(248, 344)
        Me.grdCriteria_DocumentSearch.StyleInfo = resources.GetString("grdCriteria_DocumentSearch.StyleInfo")
        Me.grdCriteria_DocumentSearch.TabIndex = 25
        '
        'btnSearch_DocumentSearch
        '
        Me.btnSearch_DocumentSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance4.Image = My.Resources.talvilixImages.talvilix_Go_png
        Me.btnSearch_DocumentSearch.Appearance = Appearance4
        Me.btnSearch_DocumentSearch.Location = New System.Drawing.Point(224, 40)
        Me.btnSearch_DocumentSearch.Name = "btnSearch_DocumentSearch"
        Me.btnSearch_DocumentSearch.Size = New System.Drawing.Size(27, 26)
        Me.btnSearch_DocumentSearch.TabIndex = 26
        '
        'chkNewSearch_DocumentSearch
        '
        Me.chkNewSearch_DocumentSearch.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkNewSearch_DocumentSearch.Location = New System.Drawing.Point(86, 46)
        Me.chkNewSearch_DocumentSearch.Name = "chkNewSearch_DocumentSearch"
        Me.chkNewSearch_DocumentSearch.Size = New System.Drawing.Size(131, 20)
        Me.chkNewSearch_DocumentSearch.TabIndex = 27
        Me.chkNewSearch_DocumentSearch.Text = "{NewSrch}"
        '
        'btnClear_DocumentSearch
        '
        Appearance5.BackColor = System.Drawing.Color.White
        Appearance5.BackColor2 = System.Drawing.Color.DarkGray
        Appearance5.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance5.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnClear_DocumentSearch.Appearance = Appearance5
        Me.btnClear_DocumentSearch.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance6.BackColor = System.Drawing.Color.Silver
        Appearance6.BackColor2 = System.Drawing.Color.White
        Appearance6.BackGradientStyle = Infragistics.Win.GradientStyle.BackwardDiagonal
        Me.btnClear_DocumentSearch.HotTrackAppearance = Appearance6
        Me.btnClear_DocumentSearch.Location = New System.Drawing.Point(3, 42)
        Me.btnClear_DocumentSearch.Name = "btnClear_DocumentSearch"
        Me.btnClear_DocumentSearch.Size = New System.Drawing.Size(77, 23)
        Me.btnClear_DocumentSearch.TabIndex = 28
        Me.btnClear_DocumentSearch.Text = "{Clear}"
        Me.btnClear_DocumentSearch.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnClear_DocumentSearch.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnClear_DocumentSearch.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'txcDocumentSearch
        '
        Me.txcDocumentSearch.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txcDocumentSearch.Location = New System.Drawing.Point(-500, -500)
        Me.txcDocumentSearch.Name = "txcDocumentSearch"
        Me.txcDocumentSearch.PageMargins.Bottom = 79.0R
        Me.txcDocumentSearch.PageMargins.Left = 79.0R
        Me.txcDocumentSearch.PageMargins.Right = 79.0R
        Me.txcDocumentSearch.PageMargins.Top = 79.0R
        Me.txcDocumentSearch.Size = New System.Drawing.Size(50, 50)
        Me.txcDocumentSearch.TabIndex = 32
        Me.txcDocumentSearch.ViewMode = TXTextControl.ViewMode.PageView
        '
        'tabMain
        '
        Me.tabMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabMain.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.tabMain.Controls.Add(Me.UltraTabPageControl1)
        Me.tabMain.Controls.Add(Me.UltraTabPageControl2)
        Me.tabMain.Location = New System.Drawing.Point(3, 29)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.tabMain.Size = New System.Drawing.Size(258, 451)
        Me.tabMain.TabIndex = 25
        UltraTab1.Key = "1"
        UltraTab1.TabPage = Me.UltraTabPageControl1
        UltraTab1.Text = "Key Words"
        UltraTab2.Key = "2"
        UltraTab2.TabPage = Me.UltraTabPageControl2
        UltraTab2.Text = "Documents"
        Me.tabMain.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2})
        Me.tabMain.TabStop = False
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(254, 425)
        '
        'talvilixAdvancedSearch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tabMain)
        Me.Header = "{AdvSrch}"
        Me.Name = "talvilixAdvancedSearch"
        Me.Controls.SetChildIndex(Me.tabMain, 0)
        Me.UltraTabPageControl1.ResumeLayout(False)
        Me.UltraTabPageControl1.PerformLayout()
        CType(Me.ddlUser, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdCriteria_KeyWords, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ddlTagged, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl2.ResumeLayout(False)
        CType(Me.rblAndOr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdCriteria_DocumentSearch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tabMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grdCriteria_KeyWords As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents btnSearch_KeyWords As Infragistics.Win.Misc.UltraButton
    Friend WithEvents chkNewSearch_KeyWords As talvilixCheckBox
    Friend WithEvents btnClear_KeyWords As talvilixButton
    Friend WithEvents ddlTagged As talvilixDropDownList
    Friend WithEvents ddlUser As talvilixDropDownList
    Friend WithEvents tabMain As talvilixTabControl
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents UltraTabPageControl1 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl2 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents grdCriteria_DocumentSearch As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents btnSearch_DocumentSearch As Infragistics.Win.Misc.UltraButton
    Friend WithEvents chkNewSearch_DocumentSearch As talvilixCheckBox
    Friend WithEvents btnClear_DocumentSearch As talvilixButton
    Friend WithEvents chkOnlyDefault As talvilixCheckBox
    Friend WithEvents rblAndOr As talvilixOptionSet
    Protected Friend WithEvents txcDocumentSearch As TXTextControl.TextControl
    Friend WithEvents progressDocumentSearch As System.Windows.Forms.ProgressBar

End Class
End Namespace
