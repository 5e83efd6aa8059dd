Namespace briteZoForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class talvilixReportViewer
    Inherits briteZo.briteZoForms.talvilixChildForm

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
        Me.rptViewer = New Microsoft.Reporting.WinForms.ReportViewer
        CType(Me.grpMainContent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpMainContent.SuspendLayout()
        CType(Me.grpFormAssistant, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spltMain.Panel1.SuspendLayout()
        Me.spltMain.Panel2.SuspendLayout()
        Me.spltMain.SuspendLayout()
        Me.pnlOuter.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpMainContent
        '
        Me.grpMainContent.Controls.Add(Me.rptViewer)
        '
        'spltMain
        '
        '
        'rptViewer
        '
        Me.rptViewer.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rptViewer.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rptViewer.Location = New System.Drawing.Point(2, 2)
        Me.rptViewer.Name = "rptViewer"
        Me.rptViewer.ProcessingMode = Microsoft.Reporting.WinForms.ProcessingMode.Remote
        Me.rptViewer.PromptAreaCollapsed = True
        Me.rptViewer.ShowParameterPrompts = False
        Me.rptViewer.ShowPromptAreaButton = False
        Me.rptViewer.Size = New System.Drawing.Size(400, 334)
        Me.rptViewer.TabIndex = 0
        '
        'talvilixReportViewer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(678, 367)
        Me.Name = "talvilixReportViewer"
        Me.Text = "talvilixReportViewer"
        CType(Me.grpMainContent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpMainContent.ResumeLayout(False)
        CType(Me.grpFormAssistant, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spltMain.Panel1.ResumeLayout(False)
        Me.spltMain.Panel2.ResumeLayout(False)
        Me.spltMain.ResumeLayout(False)
        Me.pnlOuter.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents rptViewer As Microsoft.Reporting.WinForms.ReportViewer
End Class
End Namespace
