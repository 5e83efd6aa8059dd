Namespace briteZoForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class talvilixEmailRecipient
    Inherits talvilixPopup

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
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.btnAccept = New briteZo.talvilixButton()
        Me.txtAddress = New briteZo.talvilixUserControls.talvilixTextBox()
        Me.txtDisplayName = New briteZo.talvilixUserControls.talvilixTextBox()
        Me.TalvilixLabel1 = New briteZo.talvilixUserControls.talvilixLabel()
        Me.TalvilixLabel2 = New briteZo.talvilixUserControls.talvilixLabel()
        CType(Me.txtAddress, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDisplayName, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(317, 138)
        Me.btnClose.TabIndex = 3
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
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.HorizontalWithMirror
        Me.btnAccept.HotTrackAppearance = Appearance2
        Me.btnAccept.Location = New System.Drawing.Point(236, 138)
        Me.btnAccept.Name = "btnAccept"
        Me.btnAccept.Size = New System.Drawing.Size(75, 23)
        Me.btnAccept.TabIndex = 2
        Me.btnAccept.Text = "{Accept}"
        Me.btnAccept.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAccept.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAccept.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'txtAddress
        '
        Me.txtAddress.AcceptsReturn = True
        Me.txtAddress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAddress.ForceUpperCase = False
        Me.txtAddress.IsHyperlink = False
        Me.txtAddress.Location = New System.Drawing.Point(136, 48)
        Me.txtAddress.MultiLineDropDown = False
        Me.txtAddress.MultiLineDropDownRowSpan = 0
        Me.txtAddress.MultiLineNormal = False
        Me.txtAddress.Name = "txtAddress"
        Me.txtAddress.ShowOverflowIndicator = True
        Me.txtAddress.Size = New System.Drawing.Size(241, 22)
        Me.txtAddress.TabIndex = 0
        '
        'txtDisplayName
        '
        Me.txtDisplayName.AcceptsReturn = True
        Me.txtDisplayName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDisplayName.ForceUpperCase = False
        Me.txtDisplayName.IsHyperlink = False
        Me.txtDisplayName.Location = New System.Drawing.Point(136, 77)
        Me.txtDisplayName.MultiLineDropDown = False
        Me.txtDisplayName.MultiLineDropDownRowSpan = 0
        Me.txtDisplayName.MultiLineNormal = False
        Me.txtDisplayName.Name = "txtDisplayName"
        Me.txtDisplayName.ShowOverflowIndicator = True
        Me.txtDisplayName.Size = New System.Drawing.Size(241, 22)
        Me.txtDisplayName.TabIndex = 1
        '
        'TalvilixLabel1
        '
        Appearance3.TextVAlignAsString = "Middle"
        Me.TalvilixLabel1.Appearance = Appearance3
        Me.TalvilixLabel1.Location = New System.Drawing.Point(14, 48)
        Me.TalvilixLabel1.Name = "TalvilixLabel1"
        Me.TalvilixLabel1.Size = New System.Drawing.Size(116, 22)
        Me.TalvilixLabel1.TabIndex = 13
        Me.TalvilixLabel1.Text = "{Address}:"
        Me.TalvilixLabel1.UseMnemonic = False
        '
        'TalvilixLabel2
        '
        Appearance4.TextVAlignAsString = "Middle"
        Me.TalvilixLabel2.Appearance = Appearance4
        Me.TalvilixLabel2.Location = New System.Drawing.Point(14, 77)
        Me.TalvilixLabel2.Name = "TalvilixLabel2"
        Me.TalvilixLabel2.Size = New System.Drawing.Size(116, 22)
        Me.TalvilixLabel2.TabIndex = 14
        Me.TalvilixLabel2.Text = "{DispName}:"
        Me.TalvilixLabel2.UseMnemonic = False
        '
        'talvilixEmailRecipient
        '
        Me.AcceptButton = Me.btnAccept
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(398, 167)
        Me.Controls.Add(Me.TalvilixLabel2)
        Me.Controls.Add(Me.TalvilixLabel1)
        Me.Controls.Add(Me.txtDisplayName)
        Me.Controls.Add(Me.txtAddress)
        Me.Controls.Add(Me.btnAccept)
        Me.Header = "{AddRecip}"
        Me.Name = "talvilixEmailRecipient"
        Me.Controls.SetChildIndex(Me.btnClose, 0)
        Me.Controls.SetChildIndex(Me.btnAccept, 0)
        Me.Controls.SetChildIndex(Me.txtAddress, 0)
        Me.Controls.SetChildIndex(Me.txtDisplayName, 0)
        Me.Controls.SetChildIndex(Me.TalvilixLabel1, 0)
        Me.Controls.SetChildIndex(Me.TalvilixLabel2, 0)
        CType(Me.txtAddress, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDisplayName, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnAccept As talvilixButton
    Friend WithEvents txtAddress As talvilixUserControls.talvilixTextBox
    Friend WithEvents txtDisplayName As talvilixUserControls.talvilixTextBox
    Friend WithEvents TalvilixLabel1 As talvilixUserControls.talvilixLabel
    Friend WithEvents TalvilixLabel2 As talvilixUserControls.talvilixLabel
End Class
End Namespace
