Namespace WinForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RolesAndAccessLevelReport
    Inherits briteZoForms.talvilixCustomForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RolesAndAccessLevelReport))
        Me.pnlGrid = New System.Windows.Forms.Panel()
        Me.flg = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.fleSaveExport = New System.Windows.Forms.SaveFileDialog()
        CType(Me.grpMainContent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpMainContent.SuspendLayout()
        CType(Me.grpFormAssistant, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spltMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spltMain.Panel1.SuspendLayout()
        Me.spltMain.Panel2.SuspendLayout()
        Me.spltMain.SuspendLayout()
        Me.pnlOuter.SuspendLayout()
        Me.pnlGrid.SuspendLayout()
        CType(Me.flg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpMainContent
        '
        Me.grpMainContent.ContentPadding.Top = 2
        Me.grpMainContent.Controls.Add(Me.pnlGrid)
        Me.grpMainContent.Size = New System.Drawing.Size(620, 590)
        '
        'grpFormAssistant
        '
        Me.grpFormAssistant.ContentPadding.Top = 2
        Me.grpFormAssistant.Size = New System.Drawing.Size(266, 590)
        '
        'spltMain
        '
        Me.spltMain.Size = New System.Drawing.Size(890, 590)
        Me.spltMain.SplitterDistance = 620
        '
        'pnlOuter
        '
        Me.pnlOuter.Size = New System.Drawing.Size(890, 590)
        '
        'pnlGrid
        '
        Me.pnlGrid.Controls.Add(Me.flg)
        Me.pnlGrid.Location = New System.Drawing.Point(10, 17)
        Me.pnlGrid.Name = "pnlGrid"
        Me.pnlGrid.Size = New System.Drawing.Size(537, 393)
        Me.pnlGrid.TabIndex = 0
        Me.pnlGrid.Visible = False
        '
        'flg
        '
        Me.flg.ColumnInfo = "1,0,0,0,0,100,Columns:"
        Me.flg.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.flg.Location = New System.Drawing.Point(148, 88)
        Me.flg.Name = "flg"
        Me.flg.Rows.Count = 1
        Me.flg.Rows.DefaultSize = 20
        Me.flg.Size = New System.Drawing.Size(241, 217)
        Me.flg.StyleInfo = resources.GetString("flg.StyleInfo")
        Me.flg.TabIndex = 36
        '
        'fleSaveExport
        '
        Me.fleSaveExport.Filter = "Microsoft Excel Documents (*.xls)|*.xls"
        '
        'RolesAndAccessLevelReport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(894, 618)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "RolesAndAccessLevelReport"
        Me.Text = "Reporter"
        CType(Me.grpMainContent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpMainContent.ResumeLayout(False)
        CType(Me.grpFormAssistant, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spltMain.Panel1.ResumeLayout(False)
        Me.spltMain.Panel2.ResumeLayout(False)
        CType(Me.spltMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spltMain.ResumeLayout(False)
        Me.pnlOuter.ResumeLayout(False)
        Me.pnlGrid.ResumeLayout(False)
        CType(Me.flg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlGrid As System.Windows.Forms.Panel
    Friend WithEvents fleSaveExport As System.Windows.Forms.SaveFileDialog
    Friend WithEvents flg As C1.Win.C1FlexGrid.C1FlexGrid
End Class
End Namespace
