Namespace WinForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReportViewer
    Inherits briteZo.briteZoForms.talvilixCustomForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReportViewer))
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.pnlGrid = New System.Windows.Forms.Panel()
        Me.ppvReport = New C1.Win.C1Preview.C1PrintPreviewControl()
        Me.C1Report1 = New C1.C1Report.C1Report()
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel()
        Me.pnlContent = New System.Windows.Forms.Panel()
        Me.ddlListBox = New System.Windows.Forms.ListBox()
        Me.UltraLabel3 = New Infragistics.Win.Misc.UltraLabel()
        Me.ulvReports = New Infragistics.Win.UltraWinListView.UltraListView()
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel()
        Me.btnOk = New briteZo.talvilixButton()
        Me.btnCancel = New briteZo.talvilixButton()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        CType(Me.grpMainContent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpMainContent.SuspendLayout()
        CType(Me.grpFormAssistant, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpFormAssistant.SuspendLayout()
        Me.spltMain.Panel1.SuspendLayout()
        Me.spltMain.Panel2.SuspendLayout()
        Me.spltMain.SuspendLayout()
        Me.pnlOuter.SuspendLayout()
        Me.pnlGrid.SuspendLayout()
        CType(Me.ppvReport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ppvReport.PreviewPane, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ppvReport.SuspendLayout()
        CType(Me.C1Report1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlContent.SuspendLayout()
        CType(Me.ulvReports, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpMainContent
        '
        Me.grpMainContent.ContentPadding.Top = 2
        Me.grpMainContent.Controls.Add(Me.pnlGrid)
        Me.grpMainContent.Size = New System.Drawing.Size(599, 590)
        '
        'grpFormAssistant
        '
        Me.grpFormAssistant.ContentPadding.Top = 2
        Me.grpFormAssistant.Controls.Add(Me.pnlContent)
        Me.grpFormAssistant.Controls.Add(Me.UltraLabel2)
        Me.grpFormAssistant.Size = New System.Drawing.Size(232, 590)
        '
        'spltMain
        '
        '
        'spltMain.Panel1
        '
        '
        'spltMain.Panel2
        '
        Me.spltMain.Size = New System.Drawing.Size(835, 590)
        Me.spltMain.SplitterDistance = 599
        '
        'pnlOuter
        '
        Me.pnlOuter.Size = New System.Drawing.Size(835, 590)
        '
        'pnlGrid
        '
        Me.pnlGrid.Controls.Add(Me.ppvReport)
        Me.pnlGrid.Location = New System.Drawing.Point(10, 17)
        Me.pnlGrid.Name = "pnlGrid"
        Me.pnlGrid.Size = New System.Drawing.Size(578, 513)
        Me.pnlGrid.TabIndex = 0
        Me.pnlGrid.Visible = False
        '
        'ppvReport
        '
        Me.ppvReport.Location = New System.Drawing.Point(28, 23)
        Me.ppvReport.Name = "ppvReport"
        '
        '
        '
        Me.ppvReport.PreviewOutlineView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ppvReport.PreviewOutlineView.Location = New System.Drawing.Point(0, 0)
        Me.ppvReport.PreviewOutlineView.Name = "OutlineView"
        Me.ppvReport.PreviewOutlineView.Size = New System.Drawing.Size(165, 393)
        Me.ppvReport.PreviewOutlineView.TabIndex = 0
        Me.ppvReport.PreviewPane.Document = Me.C1Report1
        Me.ppvReport.PreviewPane.IntegrateExternalTools = True
        Me.ppvReport.PreviewPane.TabIndex = 0
        Me.ppvReport.PreviewPane.Tag = "2"
        '
        '
        '
        Me.ppvReport.PreviewTextSearchPanel.Dock = System.Windows.Forms.DockStyle.Right
        Me.ppvReport.PreviewTextSearchPanel.Location = New System.Drawing.Point(530, 0)
        Me.ppvReport.PreviewTextSearchPanel.MinimumSize = New System.Drawing.Size(200, 240)
        Me.ppvReport.PreviewTextSearchPanel.Name = "PreviewTextSearchPanel"
        Me.ppvReport.PreviewTextSearchPanel.Size = New System.Drawing.Size(200, 453)
        Me.ppvReport.PreviewTextSearchPanel.TabIndex = 0
        Me.ppvReport.PreviewTextSearchPanel.Visible = False
        '
        '
        '
        Me.ppvReport.PreviewThumbnailView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ppvReport.PreviewThumbnailView.Location = New System.Drawing.Point(0, 0)
        Me.ppvReport.PreviewThumbnailView.Name = "ThumbnailView"
        Me.ppvReport.PreviewThumbnailView.Size = New System.Drawing.Size(165, 393)
        Me.ppvReport.PreviewThumbnailView.TabIndex = 0
        Me.ppvReport.PreviewThumbnailView.UseImageAsThumbnail = False
        Me.ppvReport.Size = New System.Drawing.Size(523, 466)
        Me.ppvReport.TabIndex = 1
        Me.ppvReport.Tag = "2"
        Me.ppvReport.Text = "c1PrintPreviewControl1"
        '
        '
        '
        Me.ppvReport.ToolBars.File.Open.Image = CType(resources.GetObject("ppvReport.ToolBars.File.Open.Image"), System.Drawing.Image)
        Me.ppvReport.ToolBars.File.Open.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ppvReport.ToolBars.File.Open.Name = "btnFileOpen"
        Me.ppvReport.ToolBars.File.Open.Size = New System.Drawing.Size(32, 22)
        Me.ppvReport.ToolBars.File.Open.Tag = "C1PreviewActionEnum.FileOpen"
        Me.ppvReport.ToolBars.File.Open.ToolTipText = "Open File"
        Me.ppvReport.ToolBars.File.PageSetup.Image = CType(resources.GetObject("ppvReport.ToolBars.File.PageSetup.Image"), System.Drawing.Image)
        Me.ppvReport.ToolBars.File.PageSetup.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ppvReport.ToolBars.File.PageSetup.Name = "btnPageSetup"
        Me.ppvReport.ToolBars.File.PageSetup.Size = New System.Drawing.Size(23, 22)
        Me.ppvReport.ToolBars.File.PageSetup.Tag = "C1PreviewActionEnum.PageSetup"
        Me.ppvReport.ToolBars.File.PageSetup.ToolTipText = "Page Setup"
        Me.ppvReport.ToolBars.File.Print.Image = CType(resources.GetObject("ppvReport.ToolBars.File.Print.Image"), System.Drawing.Image)
        Me.ppvReport.ToolBars.File.Print.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ppvReport.ToolBars.File.Print.Name = "btnPrint"
        Me.ppvReport.ToolBars.File.Print.Size = New System.Drawing.Size(23, 22)
        Me.ppvReport.ToolBars.File.Print.Tag = "C1PreviewActionEnum.Print"
        Me.ppvReport.ToolBars.File.Print.ToolTipText = "Print"
        Me.ppvReport.ToolBars.File.Reflow.Image = CType(resources.GetObject("ppvReport.ToolBars.File.Reflow.Image"), System.Drawing.Image)
        Me.ppvReport.ToolBars.File.Reflow.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ppvReport.ToolBars.File.Reflow.Name = "btnReflow"
        Me.ppvReport.ToolBars.File.Reflow.Size = New System.Drawing.Size(23, 22)
        Me.ppvReport.ToolBars.File.Reflow.Tag = "C1PreviewActionEnum.Reflow"
        Me.ppvReport.ToolBars.File.Reflow.ToolTipText = "Reflow"
        Me.ppvReport.ToolBars.File.Save.Image = CType(resources.GetObject("ppvReport.ToolBars.File.Save.Image"), System.Drawing.Image)
        Me.ppvReport.ToolBars.File.Save.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ppvReport.ToolBars.File.Save.Name = "btnFileSave"
        Me.ppvReport.ToolBars.File.Save.Size = New System.Drawing.Size(23, 22)
        Me.ppvReport.ToolBars.File.Save.Tag = "C1PreviewActionEnum.FileSave"
        Me.ppvReport.ToolBars.File.Save.ToolTipText = "Save File"
        '
        '
        '
        Me.ppvReport.ToolBars.Navigation.GoFirst.Image = CType(resources.GetObject("ppvReport.ToolBars.Navigation.GoFirst.Image"), System.Drawing.Image)
        Me.ppvReport.ToolBars.Navigation.GoFirst.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ppvReport.ToolBars.Navigation.GoFirst.Name = "btnGoFirst"
        Me.ppvReport.ToolBars.Navigation.GoFirst.Size = New System.Drawing.Size(23, 22)
        Me.ppvReport.ToolBars.Navigation.GoFirst.Tag = "C1PreviewActionEnum.GoFirst"
        Me.ppvReport.ToolBars.Navigation.GoFirst.ToolTipText = "Go To First Page"
        Me.ppvReport.ToolBars.Navigation.GoLast.Image = CType(resources.GetObject("ppvReport.ToolBars.Navigation.GoLast.Image"), System.Drawing.Image)
        Me.ppvReport.ToolBars.Navigation.GoLast.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ppvReport.ToolBars.Navigation.GoLast.Name = "btnGoLast"
        Me.ppvReport.ToolBars.Navigation.GoLast.Size = New System.Drawing.Size(23, 22)
        Me.ppvReport.ToolBars.Navigation.GoLast.Tag = "C1PreviewActionEnum.GoLast"
        Me.ppvReport.ToolBars.Navigation.GoLast.ToolTipText = "Go To Last Page"
        Me.ppvReport.ToolBars.Navigation.GoNext.Image = CType(resources.GetObject("ppvReport.ToolBars.Navigation.GoNext.Image"), System.Drawing.Image)
        Me.ppvReport.ToolBars.Navigation.GoNext.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ppvReport.ToolBars.Navigation.GoNext.Name = "btnGoNext"
        Me.ppvReport.ToolBars.Navigation.GoNext.Size = New System.Drawing.Size(23, 22)
        Me.ppvReport.ToolBars.Navigation.GoNext.Tag = "C1PreviewActionEnum.GoNext"
        Me.ppvReport.ToolBars.Navigation.GoNext.ToolTipText = "Go To Next Page"
        Me.ppvReport.ToolBars.Navigation.GoPrev.Image = CType(resources.GetObject("ppvReport.ToolBars.Navigation.GoPrev.Image"), System.Drawing.Image)
        Me.ppvReport.ToolBars.Navigation.GoPrev.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ppvReport.ToolBars.Navigation.GoPrev.Name = "btnGoPrev"
        Me.ppvReport.ToolBars.Navigation.GoPrev.Size = New System.Drawing.Size(23, 22)
        Me.ppvReport.ToolBars.Navigation.GoPrev.Tag = "C1PreviewActionEnum.GoPrev"
        Me.ppvReport.ToolBars.Navigation.GoPrev.ToolTipText = "Go To Previous Page"
        Me.ppvReport.ToolBars.Navigation.HistoryNext.Image = CType(resources.GetObject("ppvReport.ToolBars.Navigation.HistoryNext.Image"), System.Drawing.Image)
        Me.ppvReport.ToolBars.Navigation.HistoryNext.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ppvReport.ToolBars.Navigation.HistoryNext.Name = "btnHistoryNext"
        Me.ppvReport.ToolBars.Navigation.HistoryNext.Size = New System.Drawing.Size(32, 22)
        Me.ppvReport.ToolBars.Navigation.HistoryNext.Tag = "C1PreviewActionEnum.HistoryNext"
        Me.ppvReport.ToolBars.Navigation.HistoryNext.ToolTipText = "Next View"
        Me.ppvReport.ToolBars.Navigation.HistoryPrev.Image = CType(resources.GetObject("ppvReport.ToolBars.Navigation.HistoryPrev.Image"), System.Drawing.Image)
        Me.ppvReport.ToolBars.Navigation.HistoryPrev.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ppvReport.ToolBars.Navigation.HistoryPrev.Name = "btnHistoryPrev"
        Me.ppvReport.ToolBars.Navigation.HistoryPrev.Size = New System.Drawing.Size(32, 22)
        Me.ppvReport.ToolBars.Navigation.HistoryPrev.Tag = "C1PreviewActionEnum.HistoryPrev"
        Me.ppvReport.ToolBars.Navigation.HistoryPrev.ToolTipText = "Previous View"
        Me.ppvReport.ToolBars.Navigation.LblOfPages.Name = "lblOfPages"
        Me.ppvReport.ToolBars.Navigation.LblOfPages.Size = New System.Drawing.Size(27, 22)
        Me.ppvReport.ToolBars.Navigation.LblOfPages.Tag = "C1PreviewActionEnum.GoPageCount"
        Me.ppvReport.ToolBars.Navigation.LblOfPages.Text = "of 0"
        Me.ppvReport.ToolBars.Navigation.LblPage.Name = "lblPage"
        Me.ppvReport.ToolBars.Navigation.LblPage.Size = New System.Drawing.Size(33, 22)
        Me.ppvReport.ToolBars.Navigation.LblPage.Tag = "C1PreviewActionEnum.GoPageLabel"
        Me.ppvReport.ToolBars.Navigation.LblPage.Text = "Page"
        Me.ppvReport.ToolBars.Navigation.ToolTipPageNo = Nothing
        '
        '
        '
        Me.ppvReport.ToolBars.Page.Continuous.Checked = True
        Me.ppvReport.ToolBars.Page.Continuous.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ppvReport.ToolBars.Page.Continuous.Image = CType(resources.GetObject("ppvReport.ToolBars.Page.Continuous.Image"), System.Drawing.Image)
        Me.ppvReport.ToolBars.Page.Continuous.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ppvReport.ToolBars.Page.Continuous.Name = "btnPageContinuous"
        Me.ppvReport.ToolBars.Page.Continuous.Size = New System.Drawing.Size(23, 22)
        Me.ppvReport.ToolBars.Page.Continuous.Tag = "C1PreviewActionEnum.PageContinuous"
        Me.ppvReport.ToolBars.Page.Continuous.ToolTipText = "Continuous View"
        Me.ppvReport.ToolBars.Page.Facing.Image = CType(resources.GetObject("ppvReport.ToolBars.Page.Facing.Image"), System.Drawing.Image)
        Me.ppvReport.ToolBars.Page.Facing.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ppvReport.ToolBars.Page.Facing.Name = "btnPageFacing"
        Me.ppvReport.ToolBars.Page.Facing.Size = New System.Drawing.Size(23, 22)
        Me.ppvReport.ToolBars.Page.Facing.Tag = "C1PreviewActionEnum.PageFacing"
        Me.ppvReport.ToolBars.Page.Facing.ToolTipText = "Pages Facing View"
        Me.ppvReport.ToolBars.Page.FacingContinuous.Image = CType(resources.GetObject("ppvReport.ToolBars.Page.FacingContinuous.Image"), System.Drawing.Image)
        Me.ppvReport.ToolBars.Page.FacingContinuous.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ppvReport.ToolBars.Page.FacingContinuous.Name = "btnPageFacingContinuous"
        Me.ppvReport.ToolBars.Page.FacingContinuous.Size = New System.Drawing.Size(23, 22)
        Me.ppvReport.ToolBars.Page.FacingContinuous.Tag = "C1PreviewActionEnum.PageFacingContinuous"
        Me.ppvReport.ToolBars.Page.FacingContinuous.ToolTipText = "Pages Facing Continuous View"
        Me.ppvReport.ToolBars.Page.Single.Image = CType(resources.GetObject("ppvReport.ToolBars.Page.Single.Image"), System.Drawing.Image)
        Me.ppvReport.ToolBars.Page.Single.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ppvReport.ToolBars.Page.Single.Name = "btnPageSingle"
        Me.ppvReport.ToolBars.Page.Single.Size = New System.Drawing.Size(23, 22)
        Me.ppvReport.ToolBars.Page.Single.Tag = "C1PreviewActionEnum.PageSingle"
        Me.ppvReport.ToolBars.Page.Single.ToolTipText = "Single Page View"
        '
        '
        '
        Me.ppvReport.ToolBars.Text.Find.Image = CType(resources.GetObject("ppvReport.ToolBars.Text.Find.Image"), System.Drawing.Image)
        Me.ppvReport.ToolBars.Text.Find.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ppvReport.ToolBars.Text.Find.Name = "btnFind"
        Me.ppvReport.ToolBars.Text.Find.Size = New System.Drawing.Size(23, 20)
        Me.ppvReport.ToolBars.Text.Find.Tag = "C1PreviewActionEnum.Find"
        Me.ppvReport.ToolBars.Text.Find.ToolTipText = "Find Text"
        Me.ppvReport.ToolBars.Text.Hand.Checked = True
        Me.ppvReport.ToolBars.Text.Hand.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ppvReport.ToolBars.Text.Hand.Image = CType(resources.GetObject("ppvReport.ToolBars.Text.Hand.Image"), System.Drawing.Image)
        Me.ppvReport.ToolBars.Text.Hand.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ppvReport.ToolBars.Text.Hand.Name = "btnHandTool"
        Me.ppvReport.ToolBars.Text.Hand.Size = New System.Drawing.Size(23, 22)
        Me.ppvReport.ToolBars.Text.Hand.Tag = "C1PreviewActionEnum.HandTool"
        Me.ppvReport.ToolBars.Text.Hand.ToolTipText = "Hand Tool"
        Me.ppvReport.ToolBars.Text.SelectText.Image = CType(resources.GetObject("ppvReport.ToolBars.Text.SelectText.Image"), System.Drawing.Image)
        Me.ppvReport.ToolBars.Text.SelectText.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ppvReport.ToolBars.Text.SelectText.Name = "btnSelectTextTool"
        Me.ppvReport.ToolBars.Text.SelectText.Size = New System.Drawing.Size(23, 20)
        Me.ppvReport.ToolBars.Text.SelectText.Tag = "C1PreviewActionEnum.SelectTextTool"
        Me.ppvReport.ToolBars.Text.SelectText.ToolTipText = "Text Select Tool"
        '
        '
        '
        Me.ppvReport.ToolBars.Zoom.DropZoomFactor.Name = "dropZoomFactor"
        Me.ppvReport.ToolBars.Zoom.DropZoomFactor.Size = New System.Drawing.Size(13, 22)
        Me.ppvReport.ToolBars.Zoom.DropZoomFactor.Tag = "C1PreviewActionEnum.ZoomFactor"
        Me.ppvReport.ToolBars.Zoom.ToolTipToolZoomIn = Nothing
        Me.ppvReport.ToolBars.Zoom.ToolTipToolZoomOut = Nothing
        Me.ppvReport.ToolBars.Zoom.ToolTipZoomFactor = Nothing
        Me.ppvReport.ToolBars.Zoom.ZoomIn.Image = CType(resources.GetObject("ppvReport.ToolBars.Zoom.ZoomIn.Image"), System.Drawing.Image)
        Me.ppvReport.ToolBars.Zoom.ZoomIn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ppvReport.ToolBars.Zoom.ZoomIn.Name = "btnZoomIn"
        Me.ppvReport.ToolBars.Zoom.ZoomIn.Size = New System.Drawing.Size(23, 22)
        Me.ppvReport.ToolBars.Zoom.ZoomIn.Tag = "C1PreviewActionEnum.ZoomIn"
        Me.ppvReport.ToolBars.Zoom.ZoomIn.ToolTipText = "Zoom In"
        Me.ppvReport.ToolBars.Zoom.ZoomInTool.Name = "itemZoomInTool"
        Me.ppvReport.ToolBars.Zoom.ZoomInTool.Size = New System.Drawing.Size(67, 22)
        Me.ppvReport.ToolBars.Zoom.ZoomOut.Image = CType(resources.GetObject("ppvReport.ToolBars.Zoom.ZoomOut.Image"), System.Drawing.Image)
        Me.ppvReport.ToolBars.Zoom.ZoomOut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ppvReport.ToolBars.Zoom.ZoomOut.Name = "btnZoomOut"
        Me.ppvReport.ToolBars.Zoom.ZoomOut.Size = New System.Drawing.Size(23, 22)
        Me.ppvReport.ToolBars.Zoom.ZoomOut.Tag = "C1PreviewActionEnum.ZoomOut"
        Me.ppvReport.ToolBars.Zoom.ZoomOut.ToolTipText = "Zoom Out"
        Me.ppvReport.ToolBars.Zoom.ZoomOutTool.Name = "itemZoomOutTool"
        Me.ppvReport.ToolBars.Zoom.ZoomOutTool.Size = New System.Drawing.Size(67, 22)
        Me.ppvReport.ToolBars.Zoom.ZoomTool.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ppvReport.ToolBars.Zoom.ZoomInTool, Me.ppvReport.ToolBars.Zoom.ZoomOutTool})
        Me.ppvReport.ToolBars.Zoom.ZoomTool.Image = CType(resources.GetObject("ppvReport.ToolBars.Zoom.ZoomTool.Image"), System.Drawing.Image)
        Me.ppvReport.ToolBars.Zoom.ZoomTool.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ppvReport.ToolBars.Zoom.ZoomTool.Name = "btnZoomTool"
        Me.ppvReport.ToolBars.Zoom.ZoomTool.Size = New System.Drawing.Size(32, 22)
        Me.ppvReport.ToolBars.Zoom.ZoomTool.Tag = "C1PreviewActionEnum.ZoomInTool"
        Me.ppvReport.ToolBars.Zoom.ZoomTool.ToolTipText = "Zoom In Tool"
        '
        'C1Report1
        '
        Me.C1Report1.ReportDefinition = resources.GetString("C1Report1.ReportDefinition")
        Me.C1Report1.ReportName = "C1Report1"
        '
        'UltraLabel2
        '
        Appearance3.BackColor = System.Drawing.Color.White
        Appearance3.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer))
        Appearance3.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance3.FontData.BoldAsString = "True"
        Appearance3.ForeColor = System.Drawing.Color.SteelBlue
        Appearance3.TextVAlignAsString = "Middle"
        Me.UltraLabel2.Appearance = Appearance3
        Me.UltraLabel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.UltraLabel2.InnerBorderPadding = New System.Drawing.Size(5, 0)
        Me.UltraLabel2.Location = New System.Drawing.Point(2, 4)
        Me.UltraLabel2.Name = "UltraLabel2"
        Me.UltraLabel2.Size = New System.Drawing.Size(228, 23)
        Me.UltraLabel2.TabIndex = 7
        Me.UltraLabel2.Text = "Generate Reports"
        '
        'pnlContent
        '
        Me.pnlContent.Controls.Add(Me.ddlListBox)
        Me.pnlContent.Controls.Add(Me.UltraLabel3)
        Me.pnlContent.Controls.Add(Me.ulvReports)
        Me.pnlContent.Controls.Add(Me.UltraLabel1)
        Me.pnlContent.Controls.Add(Me.btnOk)
        Me.pnlContent.Controls.Add(Me.btnCancel)
        Me.pnlContent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlContent.Location = New System.Drawing.Point(2, 27)
        Me.pnlContent.Name = "pnlContent"
        Me.pnlContent.Size = New System.Drawing.Size(228, 560)
        Me.pnlContent.TabIndex = 12
        '
        'ddlListBox
        '
        Me.ddlListBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ddlListBox.FormattingEnabled = True
        Me.ddlListBox.Location = New System.Drawing.Point(10, 35)
        Me.ddlListBox.Name = "ddlListBox"
        Me.ddlListBox.Size = New System.Drawing.Size(211, 95)
        Me.ddlListBox.Sorted = True
        Me.ddlListBox.TabIndex = 37
        '
        'UltraLabel3
        '
        Me.UltraLabel3.Location = New System.Drawing.Point(8, 143)
        Me.UltraLabel3.Name = "UltraLabel3"
        Me.UltraLabel3.Size = New System.Drawing.Size(221, 16)
        Me.UltraLabel3.TabIndex = 36
        Me.UltraLabel3.Text = "Reports:"
        '
        'ulvReports
        '
        Me.ulvReports.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ulvReports.Enabled = False
        Me.ulvReports.ItemSettings.SelectionType = Infragistics.Win.UltraWinListView.SelectionType.Single
        Me.ulvReports.Location = New System.Drawing.Point(10, 165)
        Me.ulvReports.Name = "ulvReports"
        Me.ulvReports.Size = New System.Drawing.Size(211, 345)
        Me.ulvReports.TabIndex = 35
        Me.ulvReports.View = Infragistics.Win.UltraWinListView.UltraListViewStyle.List
        Me.ulvReports.ViewSettingsList.MultiColumn = False
        '
        'UltraLabel1
        '
        Me.UltraLabel1.Location = New System.Drawing.Point(8, 13)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(221, 16)
        Me.UltraLabel1.TabIndex = 33
        Me.UltraLabel1.Text = "Report Category:"
        '
        'btnOk
        '
        Appearance4.BackColor = System.Drawing.Color.White
        Appearance4.BackColor2 = System.Drawing.Color.DarkGray
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance4.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnOk.Appearance = Appearance4
        Me.btnOk.Enabled = False
        Me.btnOk.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance5.BackColor = System.Drawing.Color.Silver
        Appearance5.BackColor2 = System.Drawing.Color.White
        Appearance5.BackGradientStyle = Infragistics.Win.GradientStyle.ForwardDiagonal
        Me.btnOk.HotTrackAppearance = Appearance5
        Me.btnOk.Location = New System.Drawing.Point(10, 516)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 9
        Me.btnOk.Text = "{Accept}"
        Me.btnOk.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnOk.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnOk.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'btnCancel
        '
        Appearance1.BackColor = System.Drawing.Color.White
        Appearance1.BackColor2 = System.Drawing.Color.DarkGray
        Appearance1.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance1.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnCancel.Appearance = Appearance1
        Me.btnCancel.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance2.BackColor = System.Drawing.Color.Silver
        Appearance2.BackColor2 = System.Drawing.Color.White
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.ForwardDiagonal
        Me.btnCancel.HotTrackAppearance = Appearance2
        Me.btnCancel.Location = New System.Drawing.Point(91, 516)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.Text = "{Cancel}"
        Me.btnCancel.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnCancel.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnCancel.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'ReportViewer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(839, 618)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "ReportViewer"
        Me.Text = "Reporter"
        CType(Me.grpMainContent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpMainContent.ResumeLayout(False)
        CType(Me.grpFormAssistant, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpFormAssistant.ResumeLayout(False)
        Me.spltMain.Panel1.ResumeLayout(False)
        Me.spltMain.Panel2.ResumeLayout(False)
        Me.spltMain.ResumeLayout(False)
        Me.pnlOuter.ResumeLayout(False)
        Me.pnlGrid.ResumeLayout(False)
        CType(Me.ppvReport.PreviewPane, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ppvReport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ppvReport.ResumeLayout(False)
        Me.ppvReport.PerformLayout()
        CType(Me.C1Report1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlContent.ResumeLayout(False)
        CType(Me.ulvReports, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlGrid As System.Windows.Forms.Panel
    Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents pnlContent As System.Windows.Forms.Panel
    Friend WithEvents btnOk As briteZo.talvilixButton
    Friend WithEvents btnCancel As briteZo.talvilixButton
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Private WithEvents ppvReport As C1.Win.C1Preview.C1PrintPreviewControl
    Friend WithEvents UltraLabel3 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents C1Report1 As C1.C1Report.C1Report
    Private WithEvents ulvReports As Infragistics.Win.UltraWinListView.UltraListView
    Friend WithEvents ddlListBox As System.Windows.Forms.ListBox
End Class
End Namespace
