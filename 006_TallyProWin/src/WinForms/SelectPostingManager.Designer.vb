Namespace WinForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelectPostingManager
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
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.btnAccept = New briteZo.cslButton()
        Me.lblDocument = New Infragistics.Win.Misc.UltraLabel()
        Me.ddlPostingManagers = New briteZo.cslUserControls.cslDropDownList()
        CType(Me.ddlPostingManagers, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(263, 127)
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
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.ForwardDiagonal
        Me.btnAccept.HotTrackAppearance = Appearance2
        Me.btnAccept.Location = New System.Drawing.Point(182, 127)
        Me.btnAccept.Name = "btnAccept"
        Me.btnAccept.Size = New System.Drawing.Size(75, 23)
        Me.btnAccept.TabIndex = 13
        Me.btnAccept.Text = "{Accept}"
        Me.btnAccept.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAccept.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAccept.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'lblDocument
        '
        Me.lblDocument.Location = New System.Drawing.Point(23, 48)
        Me.lblDocument.Name = "lblDocument"
        Me.lblDocument.Size = New System.Drawing.Size(299, 22)
        Me.lblDocument.TabIndex = 16
        Me.lblDocument.Text = "Please select a Posting Manager from the list  below:"
        '
        'ddlPostingManagers
        '
        Me.ddlPostingManagers.DisplayMember = "FullName"
        Me.ddlPostingManagers.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.ddlPostingManagers.Location = New System.Drawing.Point(23, 76)
        Me.ddlPostingManagers.MaxDropDownItems = 15
        Me.ddlPostingManagers.Name = "ddlPostingManagers"
        Me.ddlPostingManagers.ShowOverflowIndicator = True
        Me.ddlPostingManagers.Size = New System.Drawing.Size(299, 22)
        Me.ddlPostingManagers.TabIndex = 15
        Me.ddlPostingManagers.ValueMember = "Number"
        '
        'SelectPostingManager
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(344, 156)
        Me.Controls.Add(Me.lblDocument)
        Me.Controls.Add(Me.ddlPostingManagers)
        Me.Controls.Add(Me.btnAccept)
        Me.Header = "Select Posting Manager"
        Me.Name = "SelectPostingManager"
        Me.Text = "Select Posting Manager"
        Me.Controls.SetChildIndex(Me.btnClose, 0)
        Me.Controls.SetChildIndex(Me.btnAccept, 0)
        Me.Controls.SetChildIndex(Me.ddlPostingManagers, 0)
        Me.Controls.SetChildIndex(Me.lblDocument, 0)
        CType(Me.ddlPostingManagers, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnAccept As briteZo.cslButton
    Friend WithEvents lblDocument As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents ddlPostingManagers As briteZo.cslUserControls.cslDropDownList
End Class
End Namespace
