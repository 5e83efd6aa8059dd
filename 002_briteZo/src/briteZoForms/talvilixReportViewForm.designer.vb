Namespace briteZoForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class talvilixReportViewForm
    Inherits Global.briteZo.briteZoForms.talvilixChildForm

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
        Me.ctlReportGrid = New briteZo.talvilixUserControls.talvilixReportViewGrid()
        CType(Me.grpMainContent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpFormAssistant, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spltMain.Panel1.SuspendLayout()
        Me.spltMain.Panel2.SuspendLayout()
        Me.spltMain.SuspendLayout()
        Me.pnlOuter.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpMainContent
        '
        Me.grpMainContent.ContentPadding.Top = 2
        Me.grpMainContent.Controls.Add(Me.ctlReportGrid)
        '
        'grpFormAssistant
        '
        Me.grpFormAssistant.ContentPadding.Top = 2
        '
        'talvilixReportViewForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(678, 367)
        Me.Name = "talvilixReportViewForm"
        Me.Text = "talvilixReportViewForm"
        CType(Me.grpMainContent, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpFormAssistant, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spltMain.Panel1.ResumeLayout(False)
        Me.spltMain.Panel2.ResumeLayout(False)
        Me.spltMain.ResumeLayout(False)
        Me.pnlOuter.ResumeLayout(False)
        Me.ResumeLayout(False)

        '
        'ctlReportGrid
        '
        Me.ctlReportGrid.ReportViewInst = Nothing
        Me.ctlReportGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlReportGrid.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ctlReportGrid.Location = New System.Drawing.Point(2, 2)
        Me.ctlReportGrid.Name = "ctlReportGrid"
        Me.ctlReportGrid.Size = New System.Drawing.Size(400, 335)
        Me.ctlReportGrid.TabIndex = 0

    End Sub
    Friend WithEvents ctlReportGrid As talvilixUserControls.talvilixReportViewGrid
End Class
End Namespace
