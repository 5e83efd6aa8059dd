Namespace WinForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WorkflowDesigner
    Inherits briteZo.briteZoForms.cslPopup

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
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WorkflowDesigner))
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.btnAccept = New briteZo.cslButton()
        Me.flgWorkflow = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.btnAddRows = New briteZo.cslButton()
        Me.btnDeleteRow = New briteZo.cslButton()
        CType(Me.flgWorkflow, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(861, 487)
        '
        'btnAccept
        '
        Me.btnAccept.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance1.BackColor = System.Drawing.Color.White
        Appearance1.BackColor2 = System.Drawing.Color.DarkGray
        Appearance1.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance1.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnAccept.Appearance = Appearance1
        Me.btnAccept.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance2.BackColor = System.Drawing.Color.Silver
        Appearance2.BackColor2 = System.Drawing.Color.White
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.BackwardDiagonal
        Me.btnAccept.HotTrackAppearance = Appearance2
        Me.btnAccept.Location = New System.Drawing.Point(780, 487)
        Me.btnAccept.Name = "btnAccept"
        Me.btnAccept.Size = New System.Drawing.Size(75, 23)
        Me.btnAccept.TabIndex = 11
        Me.btnAccept.Text = "{Accept}"
        Me.btnAccept.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAccept.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAccept.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'flgWorkflow
        '
        Me.flgWorkflow.ColumnInfo = "10,1,0,0,0,90,Columns:"
        Me.flgWorkflow.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flgWorkflow.Location = New System.Drawing.Point(0, 31)
        Me.flgWorkflow.Name = "flgWorkflow"
        Me.flgWorkflow.Rows.DefaultSize = 18
        Me.flgWorkflow.Size = New System.Drawing.Size(942, 448)
        Me.flgWorkflow.StyleInfo = resources.GetString("flgWorkflow.StyleInfo")
        Me.flgWorkflow.TabIndex = 12
        Me.flgWorkflow.Tree.LineColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.flgWorkflow.Tree.NodeImageCollapsed = CType(resources.GetObject("flgWorkflow.Tree.NodeImageCollapsed"), System.Drawing.Image)
        Me.flgWorkflow.Tree.NodeImageExpanded = CType(resources.GetObject("flgWorkflow.Tree.NodeImageExpanded"), System.Drawing.Image)
        '
        'btnAddRows
        '
        Me.btnAddRows.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Appearance3.BackColor = System.Drawing.Color.White
        Appearance3.BackColor2 = System.Drawing.Color.DarkGray
        Appearance3.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance3.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnAddRows.Appearance = Appearance3
        Me.btnAddRows.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance4.BackColor = System.Drawing.Color.Silver
        Appearance4.BackColor2 = System.Drawing.Color.White
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.BackwardDiagonal
        Me.btnAddRows.HotTrackAppearance = Appearance4
        Me.btnAddRows.Location = New System.Drawing.Point(12, 487)
        Me.btnAddRows.Name = "btnAddRows"
        Me.btnAddRows.Size = New System.Drawing.Size(75, 23)
        Me.btnAddRows.TabIndex = 13
        Me.btnAddRows.Text = "Add Rows"
        Me.btnAddRows.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAddRows.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAddRows.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'btnDeleteRow
        '
        Me.btnDeleteRow.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Appearance5.BackColor = System.Drawing.Color.White
        Appearance5.BackColor2 = System.Drawing.Color.DarkGray
        Appearance5.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance5.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnDeleteRow.Appearance = Appearance5
        Me.btnDeleteRow.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance6.BackColor = System.Drawing.Color.Silver
        Appearance6.BackColor2 = System.Drawing.Color.White
        Appearance6.BackGradientStyle = Infragistics.Win.GradientStyle.BackwardDiagonal
        Me.btnDeleteRow.HotTrackAppearance = Appearance6
        Me.btnDeleteRow.Location = New System.Drawing.Point(93, 487)
        Me.btnDeleteRow.Name = "btnDeleteRow"
        Me.btnDeleteRow.Size = New System.Drawing.Size(131, 23)
        Me.btnDeleteRow.TabIndex = 14
        Me.btnDeleteRow.Text = "Delete Selected  Row"
        Me.btnDeleteRow.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnDeleteRow.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnDeleteRow.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'WorkflowDesigner
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(942, 516)
        Me.Controls.Add(Me.btnDeleteRow)
        Me.Controls.Add(Me.btnAddRows)
        Me.Controls.Add(Me.flgWorkflow)
        Me.Controls.Add(Me.btnAccept)
        Me.Name = "WorkflowDesigner"
        Me.Text = "Workflow Designer"
        Me.Controls.SetChildIndex(Me.btnClose, 0)
        Me.Controls.SetChildIndex(Me.btnAccept, 0)
        Me.Controls.SetChildIndex(Me.flgWorkflow, 0)
        Me.Controls.SetChildIndex(Me.btnAddRows, 0)
        Me.Controls.SetChildIndex(Me.btnDeleteRow, 0)
        CType(Me.flgWorkflow, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnAccept As briteZo.cslButton
    Friend WithEvents flgWorkflow As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents btnAddRows As briteZo.cslButton
    Friend WithEvents btnDeleteRow As briteZo.cslButton
End Class
End Namespace
