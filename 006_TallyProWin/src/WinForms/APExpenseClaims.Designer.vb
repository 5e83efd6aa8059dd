Namespace WinForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class APExpenseClaims
    Inherits briteZo.briteZoForms.cslCustomForm

#Region "Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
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
        Me.components = New System.ComponentModel.Container
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.grdData = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.pnlGrid = New System.Windows.Forms.Panel
        Me.cslChildForm_Fill_Panel = New System.Windows.Forms.Panel
        Me.expExcelExport = New Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter(Me.components)
        Me.ugpDialog = New Infragistics.Win.Printing.UltraPrintPreviewDialog(Me.components)
        Me.ugpDoc = New Infragistics.Win.UltraWinGrid.UltraGridPrintDocument(Me.components)
        Me.fleSaveExport = New System.Windows.Forms.SaveFileDialog
        Me.UltraToolbarsManager1 = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me._cslChildForm_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._cslChildForm_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._cslChildForm_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._cslChildForm_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        CType(Me.grpMainContent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpMainContent.SuspendLayout()
        CType(Me.grpFormAssistant, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spltMain.Panel1.SuspendLayout()
        Me.spltMain.Panel2.SuspendLayout()
        Me.spltMain.SuspendLayout()
        Me.pnlOuter.SuspendLayout()
        CType(Me.grdData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlGrid.SuspendLayout()
        Me.cslChildForm_Fill_Panel.SuspendLayout()
        CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpMainContent
        '
        Me.grpMainContent.ContentPadding.Top = 2
        Me.grpMainContent.Controls.Add(Me.pnlGrid)
        Me.grpMainContent.Size = New System.Drawing.Size(550, 591)
        '
        'grpFormAssistant
        '
        Me.grpFormAssistant.ContentPadding.Top = 2
        Me.grpFormAssistant.Size = New System.Drawing.Size(266, 591)
        '
        'spltMain
        '
        Me.spltMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.spltMain.Dock = System.Windows.Forms.DockStyle.None
        Me.spltMain.Location = New System.Drawing.Point(0, 3)
        Me.spltMain.Size = New System.Drawing.Size(820, 591)
        Me.spltMain.SplitterDistance = 550
        '
        'pnlOuter
        '
        Me.pnlOuter.Location = New System.Drawing.Point(2, -1)
        Me.pnlOuter.Size = New System.Drawing.Size(820, 594)
        '
        'grdData
        '
        Me.grdData.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance9.BackColor = System.Drawing.SystemColors.Window
        Appearance9.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.grdData.DisplayLayout.Appearance = Appearance9
        Me.grdData.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.grdData.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance11.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance11.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance11.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance11.BorderColor = System.Drawing.SystemColors.Window
        Me.grdData.DisplayLayout.GroupByBox.Appearance = Appearance11
        Appearance12.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdData.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance12
        Me.grdData.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance2.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance2.BackColor2 = System.Drawing.SystemColors.Control
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance2.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdData.DisplayLayout.GroupByBox.PromptAppearance = Appearance2
        Me.grdData.DisplayLayout.MaxColScrollRegions = 1
        Me.grdData.DisplayLayout.MaxRowScrollRegions = 1
        Appearance3.BackColor = System.Drawing.SystemColors.Window
        Appearance3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grdData.DisplayLayout.Override.ActiveCellAppearance = Appearance3
        Appearance4.BackColor = System.Drawing.SystemColors.HighlightText
        Appearance4.ForeColor = System.Drawing.SystemColors.MenuText
        Me.grdData.DisplayLayout.Override.ActiveRowAppearance = Appearance4
        Me.grdData.DisplayLayout.Override.AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.NotAllowed
        Me.grdData.DisplayLayout.Override.AllowColSwapping = Infragistics.Win.UltraWinGrid.AllowColSwapping.NotAllowed
        Me.grdData.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.grdData.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Me.grdData.DisplayLayout.Override.CardAreaAppearance = Appearance5
        Appearance6.BorderColor = System.Drawing.Color.Silver
        Appearance6.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.grdData.DisplayLayout.Override.CellAppearance = Appearance6
        Me.grdData.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.grdData.DisplayLayout.Override.CellPadding = 0
        Appearance7.BackColor = System.Drawing.SystemColors.Control
        Appearance7.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance7.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance7.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance7.BorderColor = System.Drawing.SystemColors.Window
        Me.grdData.DisplayLayout.Override.GroupByRowAppearance = Appearance7
        Appearance8.TextHAlignAsString = "Left"
        Me.grdData.DisplayLayout.Override.HeaderAppearance = Appearance8
        Me.grdData.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.Color.Silver
        Me.grdData.DisplayLayout.Override.RowAppearance = Appearance1
        Me.grdData.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[True]
        Appearance13.BackColor = System.Drawing.SystemColors.ControlLight
        Me.grdData.DisplayLayout.Override.TemplateAddRowAppearance = Appearance13
        Me.grdData.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.grdData.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.grdData.Location = New System.Drawing.Point(0, 2)
        Me.grdData.Name = "grdData"
        Me.grdData.Size = New System.Drawing.Size(546, 585)
        Me.grdData.TabIndex = 7
        Me.grdData.Text = "UltraGrid1"
        '
        'pnlGrid
        '
        Me.pnlGrid.Controls.Add(Me.grdData)
        Me.pnlGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlGrid.Location = New System.Drawing.Point(2, 2)
        Me.pnlGrid.Name = "pnlGrid"
        Me.pnlGrid.Size = New System.Drawing.Size(546, 587)
        Me.pnlGrid.TabIndex = 1
        '
        'cslChildForm_Fill_Panel
        '
        Me.cslChildForm_Fill_Panel.Controls.Add(Me.pnlOuter)
        Me.cslChildForm_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cslChildForm_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cslChildForm_Fill_Panel.Location = New System.Drawing.Point(0, 24)
        Me.cslChildForm_Fill_Panel.Name = "cslChildForm_Fill_Panel"
        Me.cslChildForm_Fill_Panel.Size = New System.Drawing.Size(824, 595)
        Me.cslChildForm_Fill_Panel.TabIndex = 0
        '
        'ugpDialog
        '
        Me.ugpDialog.Document = Me.ugpDoc
        Me.ugpDialog.Name = "ugpDialog"
        Me.ugpDialog.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2003
        '
        'ugpDoc
        '
        Me.ugpDoc.Grid = Me.grdData
        '
        'fleSaveExport
        '
        Me.fleSaveExport.Filter = "Microsoft Excel Documents (*.xls)|*.xls"
        '
        'UltraToolbarsManager1
        '
        Me.UltraToolbarsManager1.DesignerFlags = 1
        Me.UltraToolbarsManager1.DockWithinContainer = Me
        Me.UltraToolbarsManager1.DockWithinContainerBaseType = GetType(briteZo.briteZoForms.cslCustomForm)
        '
        '_cslChildForm_Toolbars_Dock_Area_Left
        '
        Me._cslChildForm_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._cslChildForm_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.White
        Me._cslChildForm_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._cslChildForm_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._cslChildForm_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 0)
        Me._cslChildForm_Toolbars_Dock_Area_Left.Name = "_cslChildForm_Toolbars_Dock_Area_Left"
        Me._cslChildForm_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(0, 619)
        Me._cslChildForm_Toolbars_Dock_Area_Left.ToolbarsManager = Me.UltraToolbarsManager1
        '
        '_cslChildForm_Toolbars_Dock_Area_Right
        '
        Me._cslChildForm_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._cslChildForm_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.White
        Me._cslChildForm_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._cslChildForm_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._cslChildForm_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(824, 0)
        Me._cslChildForm_Toolbars_Dock_Area_Right.Name = "_cslChildForm_Toolbars_Dock_Area_Right"
        Me._cslChildForm_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(0, 619)
        Me._cslChildForm_Toolbars_Dock_Area_Right.ToolbarsManager = Me.UltraToolbarsManager1
        '
        '_cslChildForm_Toolbars_Dock_Area_Top
        '
        Me._cslChildForm_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._cslChildForm_Toolbars_Dock_Area_Top.BackColor = System.Drawing.Color.White
        Me._cslChildForm_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._cslChildForm_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._cslChildForm_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._cslChildForm_Toolbars_Dock_Area_Top.Name = "_cslChildForm_Toolbars_Dock_Area_Top"
        Me._cslChildForm_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(824, 0)
        Me._cslChildForm_Toolbars_Dock_Area_Top.ToolbarsManager = Me.UltraToolbarsManager1
        '
        '_cslChildForm_Toolbars_Dock_Area_Bottom
        '
        Me._cslChildForm_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._cslChildForm_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.White
        Me._cslChildForm_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._cslChildForm_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._cslChildForm_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 619)
        Me._cslChildForm_Toolbars_Dock_Area_Bottom.Name = "_cslChildForm_Toolbars_Dock_Area_Bottom"
        Me._cslChildForm_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(824, 0)
        Me._cslChildForm_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.UltraToolbarsManager1
        '
        'ExpenseClaims
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(824, 619)
        Me.Controls.Add(Me.cslChildForm_Fill_Panel)
        Me.Controls.Add(Me._cslChildForm_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._cslChildForm_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._cslChildForm_Toolbars_Dock_Area_Top)
        Me.Controls.Add(Me._cslChildForm_Toolbars_Dock_Area_Bottom)
        Me.Name = "ExpenseClaims"
        Me.Text = "TestCustomChild"
        Me.Controls.SetChildIndex(Me._cslChildForm_Toolbars_Dock_Area_Bottom, 0)
        Me.Controls.SetChildIndex(Me._cslChildForm_Toolbars_Dock_Area_Top, 0)
        Me.Controls.SetChildIndex(Me._cslChildForm_Toolbars_Dock_Area_Right, 0)
        Me.Controls.SetChildIndex(Me._cslChildForm_Toolbars_Dock_Area_Left, 0)
        Me.Controls.SetChildIndex(Me.cslChildForm_Fill_Panel, 0)
        CType(Me.grpMainContent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpMainContent.ResumeLayout(False)
        CType(Me.grpFormAssistant, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spltMain.Panel1.ResumeLayout(False)
        Me.spltMain.Panel2.ResumeLayout(False)
        Me.spltMain.ResumeLayout(False)
        Me.pnlOuter.ResumeLayout(False)
        CType(Me.grdData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlGrid.ResumeLayout(False)
        Me.cslChildForm_Fill_Panel.ResumeLayout(False)
        CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlGrid As System.Windows.Forms.Panel
    Friend WithEvents grdData As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents cslChildForm_Fill_Panel As System.Windows.Forms.Panel
    Friend WithEvents expExcelExport As Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter
    Friend WithEvents ugpDialog As Infragistics.Win.Printing.UltraPrintPreviewDialog
    Friend WithEvents ugpDoc As Infragistics.Win.UltraWinGrid.UltraGridPrintDocument
    Friend WithEvents fleSaveExport As System.Windows.Forms.SaveFileDialog
    Friend WithEvents UltraToolbarsManager1 As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents _cslChildForm_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _cslChildForm_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _cslChildForm_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _cslChildForm_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea

#End Region

End Class
End Namespace
