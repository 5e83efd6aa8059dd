Namespace WinForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CopyDocument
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
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.btnAccept = New briteZo.cslButton
        Me.txtTitle = New briteZo.cslUserControls.cslTextBox
        Me.fleOpenFile = New System.Windows.Forms.OpenFileDialog
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel
        Me.txtAuthor = New briteZo.cslUserControls.cslTextBox
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel
        Me.UltraLabel3 = New Infragistics.Win.Misc.UltraLabel
        CType(Me.txtTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAuthor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(293, 181)
        Me.btnClose.Text = "{Cancel}"
        '
        'btnAccept
        '
        Me.btnAccept.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance2.BackColor = System.Drawing.Color.White
        Appearance2.BackColor2 = System.Drawing.Color.DarkGray
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance2.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnAccept.Appearance = Appearance2
        Me.btnAccept.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance1.BackColor = System.Drawing.Color.Silver
        Appearance1.BackColor2 = System.Drawing.Color.White
        Appearance1.BackGradientStyle = Infragistics.Win.GradientStyle.BackwardDiagonal
        Me.btnAccept.HotTrackAppearance = Appearance1
        Me.btnAccept.Location = New System.Drawing.Point(212, 181)
        Me.btnAccept.Name = "btnAccept"
        Me.btnAccept.Size = New System.Drawing.Size(75, 23)
        Me.btnAccept.TabIndex = 11
        Me.btnAccept.Text = "{Accept}"
        Me.btnAccept.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAccept.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAccept.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'txtTitle
        '
        Me.txtTitle.AcceptsReturn = True
        Me.txtTitle.ButtonText = Nothing
        Me.txtTitle.ForceUpperCase = False
        Me.txtTitle.HasButton = False
        Me.txtTitle.IsHyperlink = False
        Me.txtTitle.Location = New System.Drawing.Point(85, 98)
        Me.txtTitle.MaxLength = 350
        Me.txtTitle.MultiLineDropDown = False
        Me.txtTitle.MultiLineDropDownRowSpan = CType(0, Byte)
        Me.txtTitle.MultiLineNormal = False
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.ShowOverflowIndicator = True
        Me.txtTitle.Size = New System.Drawing.Size(275, 22)
        Me.txtTitle.TabIndex = 9
        '
        'fleOpenFile
        '
        '
        'UltraLabel1
        '
        Me.UltraLabel1.Location = New System.Drawing.Point(12, 47)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(348, 32)
        Me.UltraLabel1.TabIndex = 12
        Me.UltraLabel1.Text = "A copy will be created based on the selected document. Please enter a new title a" & _
            "nd author below:"
        '
        'txtAuthor
        '
        Me.txtAuthor.AcceptsReturn = True
        Me.txtAuthor.ButtonText = Nothing
        Me.txtAuthor.ForceUpperCase = False
        Me.txtAuthor.HasButton = False
        Me.txtAuthor.IsHyperlink = False
        Me.txtAuthor.Location = New System.Drawing.Point(85, 126)
        Me.txtAuthor.MaxLength = 350
        Me.txtAuthor.MultiLineDropDown = False
        Me.txtAuthor.MultiLineDropDownRowSpan = CType(0, Byte)
        Me.txtAuthor.MultiLineNormal = False
        Me.txtAuthor.Name = "txtAuthor"
        Me.txtAuthor.ShowOverflowIndicator = True
        Me.txtAuthor.Size = New System.Drawing.Size(275, 22)
        Me.txtAuthor.TabIndex = 13
        '
        'UltraLabel2
        '
        Me.UltraLabel2.Location = New System.Drawing.Point(12, 100)
        Me.UltraLabel2.Name = "UltraLabel2"
        Me.UltraLabel2.Size = New System.Drawing.Size(53, 22)
        Me.UltraLabel2.TabIndex = 14
        Me.UltraLabel2.Text = "Title:"
        '
        'UltraLabel3
        '
        Me.UltraLabel3.Location = New System.Drawing.Point(12, 128)
        Me.UltraLabel3.Name = "UltraLabel3"
        Me.UltraLabel3.Size = New System.Drawing.Size(53, 22)
        Me.UltraLabel3.TabIndex = 15
        Me.UltraLabel3.Text = "Author:"
        '
        'CopyDocument
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(374, 210)
        Me.Controls.Add(Me.UltraLabel3)
        Me.Controls.Add(Me.UltraLabel2)
        Me.Controls.Add(Me.txtAuthor)
        Me.Controls.Add(Me.UltraLabel1)
        Me.Controls.Add(Me.btnAccept)
        Me.Controls.Add(Me.txtTitle)
        Me.DoubleBuffered = True
        Me.Header = "Existing documents cannot be edited!"
        Me.Name = "CopyDocument"
        Me.Text = "New Document"
        Me.Controls.SetChildIndex(Me.btnClose, 0)
        Me.Controls.SetChildIndex(Me.txtTitle, 0)
        Me.Controls.SetChildIndex(Me.btnAccept, 0)
        Me.Controls.SetChildIndex(Me.UltraLabel1, 0)
        Me.Controls.SetChildIndex(Me.txtAuthor, 0)
        Me.Controls.SetChildIndex(Me.UltraLabel2, 0)
        Me.Controls.SetChildIndex(Me.UltraLabel3, 0)
        CType(Me.txtTitle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAuthor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnAccept As briteZo.cslButton
    Friend WithEvents txtTitle As briteZo.cslUserControls.cslTextBox
    Friend WithEvents fleOpenFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtAuthor As briteZo.cslUserControls.cslTextBox
    Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel3 As Infragistics.Win.Misc.UltraLabel
End Class
End Namespace
