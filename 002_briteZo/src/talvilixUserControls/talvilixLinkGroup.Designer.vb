Imports fenmeVex
Namespace talvilixUserControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class talvilixLinkGroup
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTreeNode1 As Infragistics.Win.UltraWinTree.UltraTreeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(talvilixLinkGroup))
        Dim Override1 As Infragistics.Win.UltraWinTree.Override = New Infragistics.Win.UltraWinTree.Override()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.grpGroup = New Infragistics.Win.Misc.UltraGroupBox()
        Me.treeLinks = New Infragistics.Win.UltraWinTree.UltraTree()
        CType(Me.grpGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpGroup.SuspendLayout()
        CType(Me.treeLinks, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpGroup
        '
        Me.grpGroup.BorderStyle = Infragistics.Win.Misc.GroupBoxBorderStyle.BoxSolid
        Appearance2.BackColor = System.Drawing.Color.White
        Me.grpGroup.ContentAreaAppearance = Appearance2
        Me.grpGroup.Controls.Add(Me.treeLinks)
        Me.grpGroup.Dock = System.Windows.Forms.DockStyle.Fill
        Appearance6.BackColor = System.Drawing.Color.White
        Appearance6.BackColor2 = System.Drawing.Color.LightSteelBlue
        Appearance6.BackGradientStyle = Infragistics.Win.GradientStyle.VerticalBump
        Appearance6.ThemedElementAlpha = Infragistics.Win.Alpha.UseAlphaLevel
        Me.grpGroup.HeaderAppearance = Appearance6
        Me.grpGroup.HeaderBorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.grpGroup.Location = New System.Drawing.Point(0, 0)
        Me.grpGroup.Margin = New System.Windows.Forms.Padding(0)
        Me.grpGroup.Name = "grpGroup"
        Me.grpGroup.Size = New System.Drawing.Size(198, 48)
        Me.grpGroup.TabIndex = 9
        Me.grpGroup.Text = "Group Header"
        '
        'treeLinks
        '
        Me.treeLinks.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.treeLinks.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.treeLinks.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.treeLinks.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.treeLinks.Indent = 15
        Me.treeLinks.Location = New System.Drawing.Point(8, 21)
        Me.treeLinks.Name = "treeLinks"
        Me.treeLinks.NodeConnectorColor = System.Drawing.SystemColors.ControlDark
        Me.treeLinks.NodeConnectorStyle = Infragistics.Win.UltraWinTree.NodeConnectorStyle.None
        UltraTreeNode1.LeftImages.Add(CType(resources.GetObject("UltraTreeNode1.LeftImages"), Object))
        UltraTreeNode1.Text = "Test link 1"
        Me.treeLinks.Nodes.AddRange(New Infragistics.Win.UltraWinTree.UltraTreeNode() {UltraTreeNode1})
        Override1.HotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Appearance1.ForeColor = System.Drawing.Color.RoyalBlue
        Override1.HotTrackingNodeAppearance = Appearance1
        Override1.ItemHeight = 20
        Appearance4.Cursor = System.Windows.Forms.Cursors.Hand
        Appearance4.ForeColor = System.Drawing.Color.RoyalBlue
        Override1.NodeAppearance = Appearance4
        Override1.SelectionType = Infragistics.Win.UltraWinTree.SelectType.None
        Me.treeLinks.Override = Override1
        Me.treeLinks.Scrollable = Infragistics.Win.UltraWinTree.Scrollbar.Automatic
        Me.treeLinks.ScrollBounds = Infragistics.Win.UltraWinTree.ScrollBounds.ScrollToLastItem
        Me.treeLinks.ShowLines = False
        Me.treeLinks.ShowRootLines = False
        Me.treeLinks.Size = New System.Drawing.Size(182, 22)
        Me.treeLinks.TabIndex = 0
        '
        'talvilixLinkGroup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grpGroup)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "talvilixLinkGroup"
        Me.Size = New System.Drawing.Size(198, 48)
        CType(Me.grpGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpGroup.ResumeLayout(False)
        CType(Me.treeLinks, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpGroup As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents treeLinks As Infragistics.Win.UltraWinTree.UltraTree

End Class
End Namespace
