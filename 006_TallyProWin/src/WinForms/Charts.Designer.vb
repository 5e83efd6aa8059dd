Namespace WinForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Charts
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
        Dim PaintElement1 As Infragistics.UltraChart.Resources.Appearance.PaintElement = New Infragistics.UltraChart.Resources.Appearance.PaintElement
        Dim GradientEffect1 As Infragistics.UltraChart.Resources.Appearance.GradientEffect = New Infragistics.UltraChart.Resources.Appearance.GradientEffect
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ValueListItem1 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem2 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem3 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.pnlChart = New System.Windows.Forms.Panel
        Me.chtMain = New Infragistics.Win.UltraWinChart.UltraChart
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel
        Me.pnlContent = New System.Windows.Forms.Panel
        Me.chkLegend = New briteZo.talvilixUserControls.talvilixCheckBox
        Me.uceAvailable = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.dtpEDate = New briteZo.talvilixUserControls.talvilixDatePicker
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel
        Me.rblSelect = New Infragistics.Win.UltraWinEditors.UltraOptionSet
        Me.lblSelect = New Infragistics.Win.Misc.UltraLabel
        Me.uceInvoiced = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.uceActual = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.ucePlanned = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.lblView = New Infragistics.Win.Misc.UltraLabel
        Me.lblSelection = New Infragistics.Win.Misc.UltraLabel
        Me.ddlEmployee = New briteZo.talvilixUserControls.talvilixDropDownList
        Me.UltraLabel3 = New Infragistics.Win.Misc.UltraLabel
        Me.ddlViewType = New briteZo.talvilixUserControls.talvilixDropDownList
        Me.lblMsg = New Infragistics.Win.Misc.UltraLabel
        Me.ddlChartTypes = New briteZo.talvilixUserControls.talvilixDropDownList
        Me.btnOk = New briteZo.talvilixButton
        Me.btnCancel = New briteZo.talvilixButton
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog
        CType(Me.grpMainContent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpMainContent.SuspendLayout()
        CType(Me.grpFormAssistant, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpFormAssistant.SuspendLayout()
        Me.spltMain.Panel1.SuspendLayout()
        Me.spltMain.Panel2.SuspendLayout()
        Me.spltMain.SuspendLayout()
        Me.pnlOuter.SuspendLayout()
        Me.pnlChart.SuspendLayout()
        CType(Me.chtMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlContent.SuspendLayout()
        CType(Me.dtpEDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rblSelect, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ddlEmployee, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ddlViewType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ddlChartTypes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpMainContent
        '
        Me.grpMainContent.ContentPadding.Top = 2
        Me.grpMainContent.Controls.Add(Me.pnlChart)
        Me.grpMainContent.Size = New System.Drawing.Size(620, 538)
        '
        'grpFormAssistant
        '
        Me.grpFormAssistant.ContentPadding.Top = 2
        Me.grpFormAssistant.Controls.Add(Me.pnlContent)
        Me.grpFormAssistant.Controls.Add(Me.UltraLabel2)
        Me.grpFormAssistant.Size = New System.Drawing.Size(266, 538)
        '
        'spltMain
        '
        Me.spltMain.Size = New System.Drawing.Size(890, 538)
        Me.spltMain.SplitterDistance = 620
        '
        'pnlOuter
        '
        Me.pnlOuter.Size = New System.Drawing.Size(890, 538)
        '
        'pnlChart
        '
        Me.pnlChart.Controls.Add(Me.chtMain)
        Me.pnlChart.Location = New System.Drawing.Point(10, 17)
        Me.pnlChart.Name = "pnlChart"
        Me.pnlChart.Size = New System.Drawing.Size(537, 393)
        Me.pnlChart.TabIndex = 0
        Me.pnlChart.Visible = False
        '
        'chtMain
        '
        Me.chtMain.Axis.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(220, Byte), Integer))
        PaintElement1.ElementType = Infragistics.UltraChart.Shared.Styles.PaintElementType.None
        PaintElement1.Fill = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.chtMain.Axis.PE = PaintElement1
        Me.chtMain.Axis.X.Labels.Font = New System.Drawing.Font("Verdana", 7.0!)
        Me.chtMain.Axis.X.Labels.FontColor = System.Drawing.Color.DimGray
        Me.chtMain.Axis.X.Labels.HorizontalAlign = System.Drawing.StringAlignment.Near
        Me.chtMain.Axis.X.Labels.ItemFormatString = "<ITEM_LABEL>"
        Me.chtMain.Axis.X.Labels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.chtMain.Axis.X.Labels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.Horizontal
        Me.chtMain.Axis.X.Labels.SeriesLabels.Font = New System.Drawing.Font("Verdana", 7.0!)
        Me.chtMain.Axis.X.Labels.SeriesLabels.FontColor = System.Drawing.Color.DimGray
        Me.chtMain.Axis.X.Labels.SeriesLabels.HorizontalAlign = System.Drawing.StringAlignment.Center
        Me.chtMain.Axis.X.Labels.SeriesLabels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.chtMain.Axis.X.Labels.SeriesLabels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
        Me.chtMain.Axis.X.Labels.SeriesLabels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.chtMain.Axis.X.Labels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.chtMain.Axis.X.LineThickness = 1
        Me.chtMain.Axis.X.MajorGridLines.AlphaLevel = CType(255, Byte)
        Me.chtMain.Axis.X.MajorGridLines.Color = System.Drawing.Color.Gainsboro
        Me.chtMain.Axis.X.MajorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
        Me.chtMain.Axis.X.MajorGridLines.Visible = True
        Me.chtMain.Axis.X.MinorGridLines.AlphaLevel = CType(255, Byte)
        Me.chtMain.Axis.X.MinorGridLines.Color = System.Drawing.Color.LightGray
        Me.chtMain.Axis.X.MinorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
        Me.chtMain.Axis.X.MinorGridLines.Visible = False
        Me.chtMain.Axis.X.TickmarkStyle = Infragistics.UltraChart.Shared.Styles.AxisTickStyle.Smart
        Me.chtMain.Axis.X.Visible = True
        Me.chtMain.Axis.X2.Labels.Font = New System.Drawing.Font("Verdana", 7.0!)
        Me.chtMain.Axis.X2.Labels.FontColor = System.Drawing.Color.Gray
        Me.chtMain.Axis.X2.Labels.HorizontalAlign = System.Drawing.StringAlignment.Far
        Me.chtMain.Axis.X2.Labels.ItemFormatString = "<ITEM_LABEL>"
        Me.chtMain.Axis.X2.Labels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.chtMain.Axis.X2.Labels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.Horizontal
        Me.chtMain.Axis.X2.Labels.SeriesLabels.Font = New System.Drawing.Font("Verdana", 7.0!)
        Me.chtMain.Axis.X2.Labels.SeriesLabels.FontColor = System.Drawing.Color.Gray
        Me.chtMain.Axis.X2.Labels.SeriesLabels.HorizontalAlign = System.Drawing.StringAlignment.Center
        Me.chtMain.Axis.X2.Labels.SeriesLabels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.chtMain.Axis.X2.Labels.SeriesLabels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
        Me.chtMain.Axis.X2.Labels.SeriesLabels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.chtMain.Axis.X2.Labels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.chtMain.Axis.X2.LineThickness = 1
        Me.chtMain.Axis.X2.MajorGridLines.AlphaLevel = CType(255, Byte)
        Me.chtMain.Axis.X2.MajorGridLines.Color = System.Drawing.Color.Gainsboro
        Me.chtMain.Axis.X2.MajorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
        Me.chtMain.Axis.X2.MajorGridLines.Visible = True
        Me.chtMain.Axis.X2.MinorGridLines.AlphaLevel = CType(255, Byte)
        Me.chtMain.Axis.X2.MinorGridLines.Color = System.Drawing.Color.LightGray
        Me.chtMain.Axis.X2.MinorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
        Me.chtMain.Axis.X2.MinorGridLines.Visible = False
        Me.chtMain.Axis.X2.TickmarkStyle = Infragistics.UltraChart.Shared.Styles.AxisTickStyle.Smart
        Me.chtMain.Axis.X2.Visible = False
        Me.chtMain.Axis.Y.Labels.Font = New System.Drawing.Font("Verdana", 7.0!)
        Me.chtMain.Axis.Y.Labels.FontColor = System.Drawing.Color.DimGray
        Me.chtMain.Axis.Y.Labels.HorizontalAlign = System.Drawing.StringAlignment.Far
        Me.chtMain.Axis.Y.Labels.ItemFormatString = "<DATA_VALUE:00.##>"
        Me.chtMain.Axis.Y.Labels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.chtMain.Axis.Y.Labels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
        Me.chtMain.Axis.Y.Labels.SeriesLabels.Font = New System.Drawing.Font("Verdana", 7.0!)
        Me.chtMain.Axis.Y.Labels.SeriesLabels.FontColor = System.Drawing.Color.DimGray
        Me.chtMain.Axis.Y.Labels.SeriesLabels.HorizontalAlign = System.Drawing.StringAlignment.Center
        Me.chtMain.Axis.Y.Labels.SeriesLabels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.chtMain.Axis.Y.Labels.SeriesLabels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.Horizontal
        Me.chtMain.Axis.Y.Labels.SeriesLabels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.chtMain.Axis.Y.Labels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.chtMain.Axis.Y.LineThickness = 1
        Me.chtMain.Axis.Y.MajorGridLines.AlphaLevel = CType(255, Byte)
        Me.chtMain.Axis.Y.MajorGridLines.Color = System.Drawing.Color.Gainsboro
        Me.chtMain.Axis.Y.MajorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
        Me.chtMain.Axis.Y.MajorGridLines.Visible = True
        Me.chtMain.Axis.Y.MinorGridLines.AlphaLevel = CType(255, Byte)
        Me.chtMain.Axis.Y.MinorGridLines.Color = System.Drawing.Color.LightGray
        Me.chtMain.Axis.Y.MinorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
        Me.chtMain.Axis.Y.MinorGridLines.Visible = False
        Me.chtMain.Axis.Y.TickmarkInterval = 20
        Me.chtMain.Axis.Y.TickmarkStyle = Infragistics.UltraChart.Shared.Styles.AxisTickStyle.Smart
        Me.chtMain.Axis.Y.Visible = True
        Me.chtMain.Axis.Y2.Labels.Font = New System.Drawing.Font("Verdana", 7.0!)
        Me.chtMain.Axis.Y2.Labels.FontColor = System.Drawing.Color.Gray
        Me.chtMain.Axis.Y2.Labels.HorizontalAlign = System.Drawing.StringAlignment.Near
        Me.chtMain.Axis.Y2.Labels.ItemFormatString = "<DATA_VALUE:00.##>"
        Me.chtMain.Axis.Y2.Labels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.chtMain.Axis.Y2.Labels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
        Me.chtMain.Axis.Y2.Labels.SeriesLabels.Font = New System.Drawing.Font("Verdana", 7.0!)
        Me.chtMain.Axis.Y2.Labels.SeriesLabels.FontColor = System.Drawing.Color.Gray
        Me.chtMain.Axis.Y2.Labels.SeriesLabels.HorizontalAlign = System.Drawing.StringAlignment.Center
        Me.chtMain.Axis.Y2.Labels.SeriesLabels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.chtMain.Axis.Y2.Labels.SeriesLabels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.Horizontal
        Me.chtMain.Axis.Y2.Labels.SeriesLabels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.chtMain.Axis.Y2.Labels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.chtMain.Axis.Y2.LineThickness = 1
        Me.chtMain.Axis.Y2.MajorGridLines.AlphaLevel = CType(255, Byte)
        Me.chtMain.Axis.Y2.MajorGridLines.Color = System.Drawing.Color.Gainsboro
        Me.chtMain.Axis.Y2.MajorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
        Me.chtMain.Axis.Y2.MajorGridLines.Visible = True
        Me.chtMain.Axis.Y2.MinorGridLines.AlphaLevel = CType(255, Byte)
        Me.chtMain.Axis.Y2.MinorGridLines.Color = System.Drawing.Color.LightGray
        Me.chtMain.Axis.Y2.MinorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
        Me.chtMain.Axis.Y2.MinorGridLines.Visible = False
        Me.chtMain.Axis.Y2.TickmarkInterval = 20
        Me.chtMain.Axis.Y2.TickmarkStyle = Infragistics.UltraChart.Shared.Styles.AxisTickStyle.Smart
        Me.chtMain.Axis.Y2.Visible = False
        Me.chtMain.Axis.Z.Labels.Font = New System.Drawing.Font("Verdana", 7.0!)
        Me.chtMain.Axis.Z.Labels.FontColor = System.Drawing.Color.DimGray
        Me.chtMain.Axis.Z.Labels.HorizontalAlign = System.Drawing.StringAlignment.Near
        Me.chtMain.Axis.Z.Labels.ItemFormatString = ""
        Me.chtMain.Axis.Z.Labels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.chtMain.Axis.Z.Labels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
        Me.chtMain.Axis.Z.Labels.SeriesLabels.Font = New System.Drawing.Font("Verdana", 7.0!)
        Me.chtMain.Axis.Z.Labels.SeriesLabels.FontColor = System.Drawing.Color.DimGray
        Me.chtMain.Axis.Z.Labels.SeriesLabels.HorizontalAlign = System.Drawing.StringAlignment.Center
        Me.chtMain.Axis.Z.Labels.SeriesLabels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.chtMain.Axis.Z.Labels.SeriesLabels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
        Me.chtMain.Axis.Z.Labels.SeriesLabels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.chtMain.Axis.Z.Labels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.chtMain.Axis.Z.LineThickness = 1
        Me.chtMain.Axis.Z.MajorGridLines.AlphaLevel = CType(255, Byte)
        Me.chtMain.Axis.Z.MajorGridLines.Color = System.Drawing.Color.Gainsboro
        Me.chtMain.Axis.Z.MajorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
        Me.chtMain.Axis.Z.MajorGridLines.Visible = True
        Me.chtMain.Axis.Z.MinorGridLines.AlphaLevel = CType(255, Byte)
        Me.chtMain.Axis.Z.MinorGridLines.Color = System.Drawing.Color.LightGray
        Me.chtMain.Axis.Z.MinorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
        Me.chtMain.Axis.Z.MinorGridLines.Visible = False
        Me.chtMain.Axis.Z.TickmarkStyle = Infragistics.UltraChart.Shared.Styles.AxisTickStyle.Smart
        Me.chtMain.Axis.Z.Visible = False
        Me.chtMain.Axis.Z2.Labels.Font = New System.Drawing.Font("Verdana", 7.0!)
        Me.chtMain.Axis.Z2.Labels.FontColor = System.Drawing.Color.Gray
        Me.chtMain.Axis.Z2.Labels.HorizontalAlign = System.Drawing.StringAlignment.Near
        Me.chtMain.Axis.Z2.Labels.ItemFormatString = ""
        Me.chtMain.Axis.Z2.Labels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.chtMain.Axis.Z2.Labels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
        Me.chtMain.Axis.Z2.Labels.SeriesLabels.Font = New System.Drawing.Font("Verdana", 7.0!)
        Me.chtMain.Axis.Z2.Labels.SeriesLabels.FontColor = System.Drawing.Color.Gray
        Me.chtMain.Axis.Z2.Labels.SeriesLabels.HorizontalAlign = System.Drawing.StringAlignment.Center
        Me.chtMain.Axis.Z2.Labels.SeriesLabels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.chtMain.Axis.Z2.Labels.SeriesLabels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
        Me.chtMain.Axis.Z2.Labels.SeriesLabels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.chtMain.Axis.Z2.Labels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.chtMain.Axis.Z2.LineThickness = 1
        Me.chtMain.Axis.Z2.MajorGridLines.AlphaLevel = CType(255, Byte)
        Me.chtMain.Axis.Z2.MajorGridLines.Color = System.Drawing.Color.Gainsboro
        Me.chtMain.Axis.Z2.MajorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
        Me.chtMain.Axis.Z2.MajorGridLines.Visible = True
        Me.chtMain.Axis.Z2.MinorGridLines.AlphaLevel = CType(255, Byte)
        Me.chtMain.Axis.Z2.MinorGridLines.Color = System.Drawing.Color.LightGray
        Me.chtMain.Axis.Z2.MinorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
        Me.chtMain.Axis.Z2.MinorGridLines.Visible = False
        Me.chtMain.Axis.Z2.TickmarkStyle = Infragistics.UltraChart.Shared.Styles.AxisTickStyle.Smart
        Me.chtMain.Axis.Z2.Visible = False
        Me.chtMain.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.chtMain.ColorModel.AlphaLevel = CType(150, Byte)
        Me.chtMain.ColorModel.ModelStyle = Infragistics.UltraChart.Shared.Styles.ColorModels.CustomSkin
        Me.chtMain.Effects.Effects.Add(GradientEffect1)
        Me.chtMain.Location = New System.Drawing.Point(63, 50)
        Me.chtMain.Name = "chtMain"
        Me.chtMain.Size = New System.Drawing.Size(400, 300)
        Me.chtMain.TabIndex = 0
        Me.chtMain.Tooltips.HighlightFillColor = System.Drawing.Color.DimGray
        Me.chtMain.Tooltips.HighlightOutlineColor = System.Drawing.Color.DarkGray
        '
        'UltraLabel2
        '
        Appearance2.BackColor = System.Drawing.Color.White
        Appearance2.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer))
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance2.FontData.BoldAsString = "True"
        Appearance2.ForeColor = System.Drawing.Color.SteelBlue
        Appearance2.TextVAlignAsString = "Middle"
        Me.UltraLabel2.Appearance = Appearance2
        Me.UltraLabel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.UltraLabel2.InnerBorderPadding = New System.Drawing.Size(5, 0)
        Me.UltraLabel2.Location = New System.Drawing.Point(2, 4)
        Me.UltraLabel2.Name = "UltraLabel2"
        Me.UltraLabel2.Size = New System.Drawing.Size(262, 23)
        Me.UltraLabel2.TabIndex = 7
        Me.UltraLabel2.Text = "Chart Options"
        '
        'pnlContent
        '
        Me.pnlContent.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlContent.Controls.Add(Me.chkLegend)
        Me.pnlContent.Controls.Add(Me.uceAvailable)
        Me.pnlContent.Controls.Add(Me.dtpEDate)
        Me.pnlContent.Controls.Add(Me.UltraLabel1)
        Me.pnlContent.Controls.Add(Me.rblSelect)
        Me.pnlContent.Controls.Add(Me.lblSelect)
        Me.pnlContent.Controls.Add(Me.uceInvoiced)
        Me.pnlContent.Controls.Add(Me.uceActual)
        Me.pnlContent.Controls.Add(Me.ucePlanned)
        Me.pnlContent.Controls.Add(Me.lblView)
        Me.pnlContent.Controls.Add(Me.lblSelection)
        Me.pnlContent.Controls.Add(Me.ddlEmployee)
        Me.pnlContent.Controls.Add(Me.UltraLabel3)
        Me.pnlContent.Controls.Add(Me.ddlViewType)
        Me.pnlContent.Controls.Add(Me.lblMsg)
        Me.pnlContent.Controls.Add(Me.ddlChartTypes)
        Me.pnlContent.Controls.Add(Me.btnOk)
        Me.pnlContent.Controls.Add(Me.btnCancel)
        Me.pnlContent.Location = New System.Drawing.Point(2, 27)
        Me.pnlContent.Name = "pnlContent"
        Me.pnlContent.Size = New System.Drawing.Size(262, 501)
        Me.pnlContent.TabIndex = 12
        '
        'chkLegend
        '
        Me.chkLegend.Location = New System.Drawing.Point(35, 407)
        Me.chkLegend.Name = "chkLegend"
        Me.chkLegend.Size = New System.Drawing.Size(120, 24)
        Me.chkLegend.TabIndex = 87
        Me.chkLegend.Text = "Show Legend"
        '
        'uceAvailable
        '
        Me.uceAvailable.Location = New System.Drawing.Point(124, 320)
        Me.uceAvailable.Name = "uceAvailable"
        Me.uceAvailable.Size = New System.Drawing.Size(120, 20)
        Me.uceAvailable.TabIndex = 27
        Me.uceAvailable.Text = "Available"
        '
        'dtpEDate
        '
        Me.dtpEDate.FormatString = "dd MMMM yyyy"
        Me.dtpEDate.Location = New System.Drawing.Point(97, 71)
        Me.dtpEDate.Name = "dtpEDate"
        Me.dtpEDate.Size = New System.Drawing.Size(147, 22)
        Me.dtpEDate.TabIndex = 26
        Me.dtpEDate.Value = Nothing
        '
        'UltraLabel1
        '
        Me.UltraLabel1.Location = New System.Drawing.Point(7, 74)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(84, 16)
        Me.UltraLabel1.TabIndex = 25
        Me.UltraLabel1.Text = "Effective Date:"
        '
        'rblSelect
        '
        Me.rblSelect.BackColor = System.Drawing.Color.Transparent
        Me.rblSelect.BackColorInternal = System.Drawing.Color.Transparent
        Me.rblSelect.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        ValueListItem1.DataValue = "1"
        ValueListItem1.DisplayText = "By Employee"
        ValueListItem2.DataValue = "2"
        ValueListItem2.DisplayText = "By Department"
        ValueListItem3.DataValue = "3"
        ValueListItem3.DisplayText = "By Company"
        Me.rblSelect.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem1, ValueListItem2, ValueListItem3})
        Me.rblSelect.ItemSpacingVertical = 7
        Me.rblSelect.Location = New System.Drawing.Point(34, 136)
        Me.rblSelect.Name = "rblSelect"
        Me.rblSelect.Size = New System.Drawing.Size(170, 73)
        Me.rblSelect.TabIndex = 24
        '
        'lblSelect
        '
        Me.lblSelect.Location = New System.Drawing.Point(7, 114)
        Me.lblSelect.Name = "lblSelect"
        Me.lblSelect.Size = New System.Drawing.Size(221, 16)
        Me.lblSelect.TabIndex = 23
        Me.lblSelect.Text = "Select:"
        '
        'uceInvoiced
        '
        Me.uceInvoiced.Location = New System.Drawing.Point(124, 299)
        Me.uceInvoiced.Name = "uceInvoiced"
        Me.uceInvoiced.Size = New System.Drawing.Size(120, 20)
        Me.uceInvoiced.TabIndex = 22
        Me.uceInvoiced.Text = "Invoiced"
        '
        'uceActual
        '
        Me.uceActual.Location = New System.Drawing.Point(35, 322)
        Me.uceActual.Name = "uceActual"
        Me.uceActual.Size = New System.Drawing.Size(120, 20)
        Me.uceActual.TabIndex = 21
        Me.uceActual.Text = "Actual"
        '
        'ucePlanned
        '
        Me.ucePlanned.Location = New System.Drawing.Point(35, 299)
        Me.ucePlanned.Name = "ucePlanned"
        Me.ucePlanned.Size = New System.Drawing.Size(120, 20)
        Me.ucePlanned.TabIndex = 20
        Me.ucePlanned.Text = "Planned"
        '
        'lblView
        '
        Me.lblView.Location = New System.Drawing.Point(6, 277)
        Me.lblView.Name = "lblView"
        Me.lblView.Size = New System.Drawing.Size(221, 25)
        Me.lblView.TabIndex = 19
        Me.lblView.Text = "View:"
        '
        'lblSelection
        '
        Me.lblSelection.Location = New System.Drawing.Point(5, 215)
        Me.lblSelection.Name = "lblSelection"
        Me.lblSelection.Size = New System.Drawing.Size(221, 16)
        Me.lblSelection.TabIndex = 17
        Me.lblSelection.Text = "Employee:"
        '
        'ddlEmployee
        '
        Me.ddlEmployee.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.ddlEmployee.Location = New System.Drawing.Point(34, 237)
        Me.ddlEmployee.MaxDropDownItems = 15
        Me.ddlEmployee.Name = "ddlEmployee"
        Me.ddlEmployee.ShowOverflowIndicator = True
        Me.ddlEmployee.Size = New System.Drawing.Size(211, 22)
        Me.ddlEmployee.TabIndex = 18
        '
        'UltraLabel3
        '
        Me.UltraLabel3.Location = New System.Drawing.Point(7, 6)
        Me.UltraLabel3.Name = "UltraLabel3"
        Me.UltraLabel3.Size = New System.Drawing.Size(221, 15)
        Me.UltraLabel3.TabIndex = 12
        Me.UltraLabel3.Text = "View Type:"
        '
        'ddlViewType
        '
        Me.ddlViewType.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.ddlViewType.Location = New System.Drawing.Point(35, 27)
        Me.ddlViewType.MaxDropDownItems = 15
        Me.ddlViewType.Name = "ddlViewType"
        Me.ddlViewType.ShowOverflowIndicator = True
        Me.ddlViewType.Size = New System.Drawing.Size(211, 22)
        Me.ddlViewType.TabIndex = 13
        '
        'lblMsg
        '
        Me.lblMsg.Location = New System.Drawing.Point(6, 360)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(221, 13)
        Me.lblMsg.TabIndex = 6
        Me.lblMsg.Text = "Chart Type:"
        '
        'ddlChartTypes
        '
        Me.ddlChartTypes.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.ddlChartTypes.Location = New System.Drawing.Point(34, 379)
        Me.ddlChartTypes.MaxDropDownItems = 15
        Me.ddlChartTypes.Name = "ddlChartTypes"
        Me.ddlChartTypes.ShowOverflowIndicator = True
        Me.ddlChartTypes.Size = New System.Drawing.Size(211, 22)
        Me.ddlChartTypes.TabIndex = 8
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance3.BackColor = System.Drawing.Color.White
        Appearance3.BackColor2 = System.Drawing.Color.DarkGray
        Appearance3.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance3.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnOk.Appearance = Appearance3
        Me.btnOk.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance4.BackColor = System.Drawing.Color.Silver
        Appearance4.BackColor2 = System.Drawing.Color.White
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.BackwardDiagonal
        Me.btnOk.HotTrackAppearance = Appearance4
        Me.btnOk.Location = New System.Drawing.Point(88, 446)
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
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance5.BackColor = System.Drawing.Color.White
        Appearance5.BackColor2 = System.Drawing.Color.DarkGray
        Appearance5.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance5.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnCancel.Appearance = Appearance5
        Me.btnCancel.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance6.BackColor = System.Drawing.Color.Silver
        Appearance6.BackColor2 = System.Drawing.Color.White
        Appearance6.BackGradientStyle = Infragistics.Win.GradientStyle.BackwardDiagonal
        Me.btnCancel.HotTrackAppearance = Appearance6
        Me.btnCancel.Location = New System.Drawing.Point(169, 446)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.Text = "{Cancel}"
        Me.btnCancel.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnCancel.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnCancel.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'Charts
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(894, 566)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "Charts"
        Me.Text = "Reporter"
        CType(Me.grpMainContent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpMainContent.ResumeLayout(False)
        CType(Me.grpFormAssistant, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpFormAssistant.ResumeLayout(False)
        Me.spltMain.Panel1.ResumeLayout(False)
        Me.spltMain.Panel2.ResumeLayout(False)
        Me.spltMain.ResumeLayout(False)
        Me.pnlOuter.ResumeLayout(False)
        Me.pnlChart.ResumeLayout(False)
        CType(Me.chtMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlContent.ResumeLayout(False)
        Me.pnlContent.PerformLayout()
        CType(Me.dtpEDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rblSelect, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ddlEmployee, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ddlViewType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ddlChartTypes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlChart As System.Windows.Forms.Panel
    Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents pnlContent As System.Windows.Forms.Panel
    Friend WithEvents lblMsg As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents ddlChartTypes As briteZo.talvilixUserControls.talvilixDropDownList
    Friend WithEvents btnOk As briteZo.talvilixButton
    Friend WithEvents btnCancel As briteZo.talvilixButton
    Private WithEvents chtMain As Infragistics.Win.UltraWinChart.UltraChart
    Friend WithEvents UltraLabel3 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents ddlViewType As briteZo.talvilixUserControls.talvilixDropDownList
    Friend WithEvents rblSelect As Infragistics.Win.UltraWinEditors.UltraOptionSet
    Friend WithEvents lblSelect As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents uceInvoiced As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents uceActual As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents ucePlanned As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents lblView As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblSelection As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents ddlEmployee As briteZo.talvilixUserControls.talvilixDropDownList
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents dtpEDate As briteZo.talvilixUserControls.talvilixDatePicker
    Friend WithEvents uceAvailable As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents chkLegend As briteZo.talvilixUserControls.talvilixCheckBox
End Class
End Namespace
