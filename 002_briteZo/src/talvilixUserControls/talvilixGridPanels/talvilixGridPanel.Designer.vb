Namespace talvilixUserControls.talvilixGridPanels
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class talvilixGridPanel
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
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.lblDiv = New Infragistics.Win.Misc.UltraLabel()
        Me.SuspendLayout()
        '
        'lblDiv
        '
        Appearance1.BackColor = System.Drawing.Color.CornflowerBlue
        Me.lblDiv.Appearance = Appearance1
        Me.lblDiv.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblDiv.Location = New System.Drawing.Point(0, 43)
        Me.lblDiv.Name = "lblDiv"
        Me.lblDiv.Size = New System.Drawing.Size(523, 1)
        Me.lblDiv.TabIndex = 0
        '
        'talvilixGridPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Controls.Add(Me.lblDiv)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "talvilixGridPanel"
        Me.Size = New System.Drawing.Size(523, 44)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblDiv As Infragistics.Win.Misc.UltraLabel

End Class
End Namespace
