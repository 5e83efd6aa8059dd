Imports briteZo.talvilixAppVars

Namespace briteZoForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class talvilixGridForm
    Inherits talvilixChildForm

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
        Me.ctlDataGrid = New briteZo.cslUserControls.cslDataGrid()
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
        Me.grpMainContent.ContentPadding.Top = 2
        Me.grpMainContent.Controls.Add(Me.ctlDataGrid)
        '
        'grpFormAssistant
        '
        Me.grpFormAssistant.ContentPadding.Top = 2
        '
        'ctlDataGrid
        '
        Me.ctlDataGrid.DataViewInst = Nothing
        Me.ctlDataGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlDataGrid.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ctlDataGrid.HasBorder = False
        Me.ctlDataGrid.Location = New System.Drawing.Point(2, 2)
        Me.ctlDataGrid.Name = "ctlDataGrid"
        Me.ctlDataGrid.ParentGridForm = Nothing
        Me.ctlDataGrid.Size = New System.Drawing.Size(400, 335)
        Me.ctlDataGrid.TabIndex = 0
        '
        'talvilixGridForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(678, 367)
        Me.Name = "talvilixGridForm"
        Me.Text = "talvilixGridForm"
        CType(Me.grpMainContent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpMainContent.ResumeLayout(False)
        CType(Me.grpFormAssistant, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spltMain.Panel1.ResumeLayout(False)
        Me.spltMain.Panel2.ResumeLayout(False)
        Me.spltMain.ResumeLayout(False)
        Me.pnlOuter.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ctlDataGrid As briteZo.talvilixUserControls.talvilixDataGrid
End Class
End Namespace
