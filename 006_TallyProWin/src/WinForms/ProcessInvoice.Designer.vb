Namespace WinForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProcessInvoice
    Inherits briteZo.briteZoForms.cslPopup

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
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
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.btnDraft = New briteZo.cslButton()
        Me.btnFinal = New briteZo.cslButton()
        Me.CslLabel22 = New briteZo.cslUserControls.cslLabel()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(255, 144)
        Me.btnClose.Text = "Cancel"
        '
        'btnDraft
        '
        Appearance3.BackColor = System.Drawing.Color.White
        Appearance3.BackColor2 = System.Drawing.Color.DarkGray
        Appearance3.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance3.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnDraft.Appearance = Appearance3
        Me.btnDraft.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance4.BackColor = System.Drawing.Color.Silver
        Appearance4.BackColor2 = System.Drawing.Color.White
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Rectangular
        Me.btnDraft.HotTrackAppearance = Appearance4
        Me.btnDraft.Location = New System.Drawing.Point(134, 70)
        Me.btnDraft.Name = "btnDraft"
        Me.btnDraft.Size = New System.Drawing.Size(105, 23)
        Me.btnDraft.TabIndex = 29
        Me.btnDraft.Text = "Draft Only"
        Me.btnDraft.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnDraft.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnDraft.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'btnFinal
        '
        Appearance1.BackColor = System.Drawing.Color.White
        Appearance1.BackColor2 = System.Drawing.Color.DarkGray
        Appearance1.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance1.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnFinal.Appearance = Appearance1
        Me.btnFinal.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance2.BackColor = System.Drawing.Color.Silver
        Appearance2.BackColor2 = System.Drawing.Color.White
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Rectangular
        Me.btnFinal.HotTrackAppearance = Appearance2
        Me.btnFinal.Location = New System.Drawing.Point(23, 70)
        Me.btnFinal.Name = "btnFinal"
        Me.btnFinal.Size = New System.Drawing.Size(105, 23)
        Me.btnFinal.TabIndex = 30
        Me.btnFinal.Text = "Final"
        Me.btnFinal.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnFinal.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnFinal.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'CslLabel22
        '
        Appearance5.TextVAlignAsString = "Middle"
        Me.CslLabel22.Appearance = Appearance5
        Me.CslLabel22.Location = New System.Drawing.Point(21, 42)
        Me.CslLabel22.Name = "CslLabel22"
        Me.CslLabel22.Size = New System.Drawing.Size(245, 22)
        Me.CslLabel22.TabIndex = 31
        Me.CslLabel22.Text = "How would you like to process this invoice?"
        Me.CslLabel22.UseMnemonic = False
        '
        'ProcessInvoice
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(336, 173)
        Me.Controls.Add(Me.CslLabel22)
        Me.Controls.Add(Me.btnFinal)
        Me.Controls.Add(Me.btnDraft)
        Me.Header = "Process Invoice"
        Me.Name = "ProcessInvoice"
        Me.Text = "Process Invoice"
        Me.Controls.SetChildIndex(Me.btnClose, 0)
        Me.Controls.SetChildIndex(Me.btnDraft, 0)
        Me.Controls.SetChildIndex(Me.btnFinal, 0)
        Me.Controls.SetChildIndex(Me.CslLabel22, 0)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnDraft As briteZo.cslButton
    Friend WithEvents btnFinal As briteZo.cslButton
    Friend WithEvents CslLabel22 As briteZo.cslUserControls.cslLabel
End Class
End Namespace
