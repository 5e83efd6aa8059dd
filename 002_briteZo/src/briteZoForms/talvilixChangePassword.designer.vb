Namespace briteZoForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class talvilixChangePassword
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
        Me.txtNew = New briteZo.talvilixUserControls.talvilixTextBox()
        Me.TalvilixLabel1 = New briteZo.talvilixUserControls.talvilixLabel()
        Me.TalvilixLabel2 = New briteZo.talvilixUserControls.talvilixLabel()
        Me.TalvilixLabel3 = New briteZo.talvilixUserControls.talvilixLabel()
        Me.txtCurrent = New briteZo.talvilixUserControls.talvilixTextBox()
        Me.txtNewRepeat = New briteZo.talvilixUserControls.talvilixTextBox()
        Me.btnGenerateNewPassword = New briteZo.talvilixButton()
        CType(Me.txtNew, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCurrent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNewRepeat, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(329, 164)
        Me.btnClose.TabIndex = 4
        Me.btnClose.Text = "{Cancel}"
        '
        'btnAccept
        '
        Me.btnAccept.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance1.BackColor = System.Drawing.Color.White
        Appearance1.BackColor2 = System.Drawing.Color.DarkGray
        Appearance1.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance1.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnAccept.Appearance = Appearance1
        Me.btnAccept.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance2.BackColor = System.Drawing.Color.Silver
        Appearance2.BackColor2 = System.Drawing.Color.White
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.VerticalBump
        Me.btnAccept.HotTrackAppearance = Appearance2
        Me.btnAccept.Location = New System.Drawing.Point(248, 164)
        Me.btnAccept.Name = "btnAccept"
        Me.btnAccept.Size = New System.Drawing.Size(75, 23)
        Me.btnAccept.TabIndex = 3
        Me.btnAccept.Text = "{Accept}"
        Me.btnAccept.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAccept.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAccept.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'txtNew
        '
        Me.txtNew.AcceptsReturn = True
        Me.txtNew.ButtonText = Nothing
        Me.txtNew.ForceUpperCase = False
        Me.txtNew.HasButton = False
        Me.txtNew.IsHyperlink = False
        Me.txtNew.Location = New System.Drawing.Point(141, 82)
        Me.txtNew.MultiLineDropDown = False
        Me.txtNew.MultiLineDropDownRowSpan = 0
        Me.txtNew.MultiLineNormal = False
        Me.txtNew.Name = "txtNew"
        Me.txtNew.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtNew.ShowOverflowIndicator = True
        Me.txtNew.Size = New System.Drawing.Size(246, 22)
        Me.txtNew.TabIndex = 1
        '
        'TalvilixLabel1
        '
        Me.TalvilixLabel1.Location = New System.Drawing.Point(12, 58)
        Me.TalvilixLabel1.Name = "TalvilixLabel1"
        Me.TalvilixLabel1.Size = New System.Drawing.Size(100, 23)
        Me.TalvilixLabel1.TabIndex = 11
        Me.TalvilixLabel1.Text = "Current Password:"
        Me.TalvilixLabel1.UseMnemonic = False
        '
        'TalvilixLabel2
        '
        Me.TalvilixLabel2.Location = New System.Drawing.Point(12, 86)
        Me.TalvilixLabel2.Name = "TalvilixLabel2"
        Me.TalvilixLabel2.Size = New System.Drawing.Size(100, 23)
        Me.TalvilixLabel2.TabIndex = 12
        Me.TalvilixLabel2.Text = "New Password:"
        Me.TalvilixLabel2.UseMnemonic = False
        '
        'TalvilixLabel3
        '
        Me.TalvilixLabel3.Location = New System.Drawing.Point(12, 114)
        Me.TalvilixLabel3.Name = "TalvilixLabel3"
        Me.TalvilixLabel3.Size = New System.Drawing.Size(123, 23)
        Me.TalvilixLabel3.TabIndex = 13
        Me.TalvilixLabel3.Text = "Repeat New Password:"
        Me.TalvilixLabel3.UseMnemonic = False
        '
        'txtCurrent
        '
        Me.txtCurrent.AcceptsReturn = True
        Me.txtCurrent.ButtonText = Nothing
        Me.txtCurrent.ForceUpperCase = False
        Me.txtCurrent.HasButton = False
        Me.txtCurrent.IsHyperlink = False
        Me.txtCurrent.Location = New System.Drawing.Point(141, 54)
        Me.txtCurrent.MultiLineDropDown = False
        Me.txtCurrent.MultiLineDropDownRowSpan = 0
        Me.txtCurrent.MultiLineNormal = False
        Me.txtCurrent.Name = "txtCurrent"
        Me.txtCurrent.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtCurrent.ShowOverflowIndicator = True
        Me.txtCurrent.Size = New System.Drawing.Size(246, 22)
        Me.txtCurrent.TabIndex = 0
        '
        'txtNewRepeat
        '
        Me.txtNewRepeat.AcceptsReturn = True
        Me.txtNewRepeat.ButtonText = Nothing
        Me.txtNewRepeat.ForceUpperCase = False
        Me.txtNewRepeat.HasButton = False
        Me.txtNewRepeat.IsHyperlink = False
        Me.txtNewRepeat.Location = New System.Drawing.Point(141, 110)
        Me.txtNewRepeat.MultiLineDropDown = False
        Me.txtNewRepeat.MultiLineDropDownRowSpan = 0
        Me.txtNewRepeat.MultiLineNormal = False
        Me.txtNewRepeat.Name = "txtNewRepeat"
        Me.txtNewRepeat.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtNewRepeat.ShowOverflowIndicator = True
        Me.txtNewRepeat.Size = New System.Drawing.Size(246, 22)
        Me.txtNewRepeat.TabIndex = 2
        '
        'btnGenerateNewPassword
        '
        Appearance3.BackColor = System.Drawing.Color.White
        Appearance3.BackColor2 = System.Drawing.Color.DarkGray
        Appearance3.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance3.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnGenerateNewPassword.Appearance = Appearance3
        Me.btnGenerateNewPassword.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance4.BackColor = System.Drawing.Color.Silver
        Appearance4.BackColor2 = System.Drawing.Color.White
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.VerticalBump
        Me.btnGenerateNewPassword.HotTrackAppearance = Appearance4
        Me.btnGenerateNewPassword.Location = New System.Drawing.Point(141, 53)
        Me.btnGenerateNewPassword.Name = "btnGenerateNewPassword"
        Me.btnGenerateNewPassword.Size = New System.Drawing.Size(182, 23)
        Me.btnGenerateNewPassword.TabIndex = 14
        Me.btnGenerateNewPassword.Text = "Generate new password..."
        Me.btnGenerateNewPassword.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnGenerateNewPassword.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnGenerateNewPassword.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.btnGenerateNewPassword.Visible = False
        '
        'talvilixChangePassword
        '
        Me.AcceptButton = Me.btnAccept
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(410, 193)
        Me.Controls.Add(Me.btnGenerateNewPassword)
        Me.Controls.Add(Me.txtNewRepeat)
        Me.Controls.Add(Me.txtCurrent)
        Me.Controls.Add(Me.TalvilixLabel3)
        Me.Controls.Add(Me.TalvilixLabel2)
        Me.Controls.Add(Me.TalvilixLabel1)
        Me.Controls.Add(Me.txtNew)
        Me.Controls.Add(Me.btnAccept)
        Me.Header = "Change Password"
        Me.Name = "talvilixChangePassword"
        Me.Controls.SetChildIndex(Me.btnClose, 0)
        Me.Controls.SetChildIndex(Me.btnAccept, 0)
        Me.Controls.SetChildIndex(Me.txtNew, 0)
        Me.Controls.SetChildIndex(Me.TalvilixLabel1, 0)
        Me.Controls.SetChildIndex(Me.TalvilixLabel2, 0)
        Me.Controls.SetChildIndex(Me.TalvilixLabel3, 0)
        Me.Controls.SetChildIndex(Me.txtCurrent, 0)
        Me.Controls.SetChildIndex(Me.txtNewRepeat, 0)
        Me.Controls.SetChildIndex(Me.btnGenerateNewPassword, 0)
        CType(Me.txtNew, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCurrent, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNewRepeat, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnAccept As talvilixButton
    Friend WithEvents txtNew As talvilixUserControls.talvilixTextBox
    Friend WithEvents TalvilixLabel1 As talvilixUserControls.talvilixLabel
    Friend WithEvents TalvilixLabel2 As talvilixUserControls.talvilixLabel
    Friend WithEvents TalvilixLabel3 As talvilixUserControls.talvilixLabel
    Friend WithEvents txtCurrent As talvilixUserControls.talvilixTextBox
    Friend WithEvents txtNewRepeat As talvilixUserControls.talvilixTextBox
    Friend WithEvents btnGenerateNewPassword As talvilixButton
End Class
End Namespace
