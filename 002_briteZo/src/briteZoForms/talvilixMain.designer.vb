Namespace briteZoForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class talvilixMain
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
        Me.components = New System.ComponentModel.Container()
        Dim UltraExplorerBarGroup1 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup()
        Dim UltraExplorerBarGroup2 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup()
        Dim UltraExplorerBarGroup3 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraToolbar1 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("talvilix_MenuBar")
        Dim UltraToolbar2 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("talvilix_NavBar")
        Dim ControlContainerTool1 As Infragistics.Win.UltraWinToolbars.ControlContainerTool = New Infragistics.Win.UltraWinToolbars.ControlContainerTool("talvilix_NavPane")
        Dim UltraStatusPanel1 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraStatusPanel2 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraStatusPanel3 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraStatusPanel4 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel()
        Dim UltraStatusPanel5 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraStatusPanel6 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.expNav = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar()
        Me.tlbManager = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me._talvilixMain_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._talvilixMain_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._talvilixMain_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._talvilixMain_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me.mdiManager = New Infragistics.Win.UltraWinTabbedMdi.UltraTabbedMdiManager(Me.components)
        Me.stsMain = New Infragistics.Win.UltraWinStatusBar.UltraStatusBar()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.pnlNavContainer = New System.Windows.Forms.Panel()
        Me.lblNavHeader = New briteZo.talvilixUserControls.talvilixLabel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        CType(Me.expNav, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tlbManager, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mdiManager, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.stsMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlNavContainer.SuspendLayout()
        Me.SuspendLayout()
        '
        'expNav
        '
        Me.expNav.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.expNav.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        UltraExplorerBarGroup1.Text = "Cost Ledger"
        UltraExplorerBarGroup2.Text = "Sales Ledger"
        UltraExplorerBarGroup3.Text = "Reports"
        Me.expNav.Groups.AddRange(New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup() {UltraExplorerBarGroup1, UltraExplorerBarGroup2, UltraExplorerBarGroup3})
        Appearance4.BackColor = System.Drawing.Color.White
        Appearance4.BackColor2 = System.Drawing.Color.White
        Me.expNav.GroupSettings.AppearancesSmall.ItemAreaAppearance = Appearance4
        Me.expNav.GroupSettings.BorderStyleItemArea = Infragistics.Win.UIElementBorderStyle.Solid
        Me.expNav.GroupSettings.HeaderVisible = Infragistics.Win.DefaultableBoolean.[True]
        Me.expNav.GroupSettings.ItemAreaInnerMargins.Bottom = 0
        Me.expNav.GroupSettings.ItemAreaInnerMargins.Left = 0
        Me.expNav.GroupSettings.ItemAreaInnerMargins.Right = 0
        Me.expNav.GroupSettings.ItemAreaInnerMargins.Top = 0
        Me.expNav.GroupSettings.ItemAreaOuterMargins.Bottom = 0
        Me.expNav.GroupSettings.ItemAreaOuterMargins.Left = 0
        Me.expNav.GroupSettings.ItemAreaOuterMargins.Right = 0
        Me.expNav.GroupSettings.ItemAreaOuterMargins.Top = 0
        Me.expNav.Location = New System.Drawing.Point(0, 30)
        Me.expNav.Name = "expNav"
        Me.expNav.SettingsKey = ""
        Me.expNav.Size = New System.Drawing.Size(200, 343)
        Me.expNav.TabIndex = 0
        '
        'tlbManager
        '
        Me.tlbManager.DesignerFlags = 1
        Me.tlbManager.DockWithinContainer = Me
        Me.tlbManager.DockWithinContainerBaseType = GetType(System.Windows.Forms.Form)
        Me.tlbManager.RuntimeCustomizationOptions = CType(((Infragistics.Win.UltraWinToolbars.RuntimeCustomizationOptions.AllowUserCloseSharedMainMenus Or Infragistics.Win.UltraWinToolbars.RuntimeCustomizationOptions.AllowUserCloseSharedNonMainMenus) _
            Or Infragistics.Win.UltraWinToolbars.RuntimeCustomizationOptions.AllowMainMenuTransitionEffects), Infragistics.Win.UltraWinToolbars.RuntimeCustomizationOptions)
        Me.tlbManager.SettingsKey = ""
        Me.tlbManager.ShowFullMenusDelay = 500
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        UltraToolbar1.IsMainMenuBar = True
        UltraToolbar1.Settings.AllowCustomize = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.ShowInToolbarList = False
        UltraToolbar1.Text = "Main Menu"
        UltraToolbar2.DockedColumn = 0
        UltraToolbar2.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        UltraToolbar2.DockedRow = 0
        UltraToolbar2.Settings.AllowCustomize = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar2.ShowInToolbarList = False
        UltraToolbar2.Text = "Navigation"
        Me.tlbManager.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar1, UltraToolbar2})
        ControlContainerTool1.Control = Me.pnlNavContainer
        ControlContainerTool1.SharedPropsInternal.Caption = "Navigation"
        Me.tlbManager.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ControlContainerTool1})
        UltraToolbar2.Tools.AddTool("talvilix_NavPane")
        Me.tlbManager.ToolbarSettings.AllowCustomize = Infragistics.Win.DefaultableBoolean.[False]
        '
        '_talvilixMain_Toolbars_Dock_Area_Left
        '
        Me._talvilixMain_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._talvilixMain_Toolbars_Dock_Area_Left.BackColor = System.Drawing.SystemColors.Control
        Me._talvilixMain_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._talvilixMain_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._talvilixMain_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 17)
        Me._talvilixMain_Toolbars_Dock_Area_Left.Name = "_talvilixMain_Toolbars_Dock_Area_Left"
        Me._talvilixMain_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(0, 344)
        Me._talvilixMain_Toolbars_Dock_Area_Left.ToolbarsManager = Me.tlbManager
        '
        '_talvilixMain_Toolbars_Dock_Area_Right
        '
        Me._talvilixMain_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._talvilixMain_Toolbars_Dock_Area_Right.BackColor = System.Drawing.SystemColors.Control
        Me._talvilixMain_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._talvilixMain_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._talvilixMain_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(674, 17)
        Me._talvilixMain_Toolbars_Dock_Area_Right.Name = "_talvilixMain_Toolbars_Dock_Area_Right"
        Me._talvilixMain_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(0, 344)
        Me._talvilixMain_Toolbars_Dock_Area_Right.ToolbarsManager = Me.tlbManager
        '
        '_talvilixMain_Toolbars_Dock_Area_Top
        '
        Me._talvilixMain_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._talvilixMain_Toolbars_Dock_Area_Top.BackColor = System.Drawing.SystemColors.Control
        Me._talvilixMain_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._talvilixMain_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._talvilixMain_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._talvilixMain_Toolbars_Dock_Area_Top.Name = "_talvilixMain_Toolbars_Dock_Area_Top"
        Me._talvilixMain_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(674, 17)
        Me._talvilixMain_Toolbars_Dock_Area_Top.ToolbarsManager = Me.tlbManager
        '
        '_talvilixMain_Toolbars_Dock_Area_Bottom
        '
        Me._talvilixMain_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._talvilixMain_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.SystemColors.Control
        Me._talvilixMain_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._talvilixMain_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._talvilixMain_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 361)
        Me._talvilixMain_Toolbars_Dock_Area_Bottom.Name = "_talvilixMain_Toolbars_Dock_Area_Bottom"
        Me._talvilixMain_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(674, 0)
        Me._talvilixMain_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.tlbManager
        '
        'mdiManager
        '
        Me.mdiManager.MdiParent = Me
        Me.mdiManager.SettingsKey = ""
        '
        'stsMain
        '
        Me.stsMain.Location = New System.Drawing.Point(0, 361)
        Me.stsMain.Name = "stsMain"
        Appearance6.TextHAlignAsString = "Left"
        UltraStatusPanel1.Appearance = Appearance6
        UltraStatusPanel1.Key = "UserName"
        UltraStatusPanel1.Padding = New System.Drawing.Size(4, 0)
        UltraStatusPanel1.Width = 150
        Appearance7.TextHAlignAsString = "Center"
        UltraStatusPanel2.Appearance = Appearance7
        UltraStatusPanel2.Key = "UserNo"
        UltraStatusPanel2.Width = 40
        Appearance8.TextHAlignAsString = "Center"
        UltraStatusPanel3.Appearance = Appearance8
        UltraStatusPanel3.Key = "AccessLevel"
        UltraStatusPanel3.Width = 40
        UltraStatusPanel4.Key = "Activity"
        UltraStatusPanel4.Padding = New System.Drawing.Size(4, 0)
        UltraStatusPanel4.SizingMode = Infragistics.Win.UltraWinStatusBar.PanelSizingMode.Spring
        Appearance1.TextHAlignAsString = "Center"
        UltraStatusPanel5.Appearance = Appearance1
        UltraStatusPanel5.Key = "CompanyCode"
        UltraStatusPanel5.Width = 110
        Appearance2.TextHAlignAsString = "Center"
        UltraStatusPanel6.Appearance = Appearance2
        UltraStatusPanel6.DateTimeFormat = "d"
        UltraStatusPanel6.Style = Infragistics.Win.UltraWinStatusBar.PanelStyle.Date
        UltraStatusPanel6.WrapText = Infragistics.Win.DefaultableBoolean.[False]
        Me.stsMain.Panels.AddRange(New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel() {UltraStatusPanel1, UltraStatusPanel2, UltraStatusPanel3, UltraStatusPanel4, UltraStatusPanel5, UltraStatusPanel6})
        Me.stsMain.Size = New System.Drawing.Size(674, 23)
        Me.stsMain.TabIndex = 5
        Me.stsMain.WrapText = False
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(206, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.Splitter1.Location = New System.Drawing.Point(200, 18)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(1, 343)
        Me.Splitter1.TabIndex = 8
        Me.Splitter1.TabStop = False
        '
        'pnlNavContainer
        '
        Me.pnlNavContainer.Controls.Add(Me.expNav)
        Me.pnlNavContainer.Controls.Add(Me.lblNavHeader)
        Me.pnlNavContainer.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlNavContainer.Location = New System.Drawing.Point(0, 18)
        Me.pnlNavContainer.Name = "pnlNavContainer"
        Me.pnlNavContainer.Size = New System.Drawing.Size(200, 343)
        Me.pnlNavContainer.TabIndex = 14
        '
        'lblNavHeader
        '
        Me.lblNavHeader.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance3.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Appearance3.BorderColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(206, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.lblNavHeader.Appearance = Appearance3
        Me.lblNavHeader.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.Solid
        Me.lblNavHeader.BorderStyleOuter = Infragistics.Win.UIElementBorderStyle.Solid
        Me.lblNavHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNavHeader.Location = New System.Drawing.Point(-1, -2)
        Me.lblNavHeader.Name = "lblNavHeader"
        Me.lblNavHeader.Padding = New System.Drawing.Size(13, 6)
        Me.lblNavHeader.Size = New System.Drawing.Size(202, 32)
        Me.lblNavHeader.TabIndex = 0
        Me.lblNavHeader.Text = "Navigation"
        Me.lblNavHeader.UseMnemonic = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(206, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 17)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(674, 1)
        Me.Panel1.TabIndex = 20
        '
        'talvilixMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(674, 384)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.pnlNavContainer)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me._talvilixMain_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._talvilixMain_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._talvilixMain_Toolbars_Dock_Area_Bottom)
        Me.Controls.Add(Me.stsMain)
        Me.Controls.Add(Me._talvilixMain_Toolbars_Dock_Area_Top)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.IsMdiContainer = True
        Me.Name = "talvilixMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Loading..."
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.expNav, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tlbManager, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mdiManager, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.stsMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlNavContainer.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents pnlNavContainer As Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblNavHeader As briteZo.talvilixUserControls.talvilixLabel
    Friend WithEvents _talvilixMain_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _talvilixMain_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _talvilixMain_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _talvilixMain_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents mdiManager As Infragistics.Win.UltraWinTabbedMdi.UltraTabbedMdiManager
    Friend WithEvents stsMain As Infragistics.Win.UltraWinStatusBar.UltraStatusBar
    Friend WithEvents expNav As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar
    Friend WithEvents tlbManager As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
End Class
End Namespace
