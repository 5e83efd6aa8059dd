Namespace talvilixUserControls
  <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
  Partial Class talvilixAddressPicker
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
      Me.btnGo = New System.Windows.Forms.PictureBox()
      Me.ddlAddresses = New briteZo.talvilixUserControls.talvilixDropDownList()
      Me.tbxPostcode = New briteZo.talvilixUserControls.talvilixTextBox()
      CType(Me.btnGo, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.ddlAddresses, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.tbxPostcode, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.SuspendLayout()
      '
      'btnGo
      '
      Me.btnGo.Cursor = System.Windows.Forms.Cursors.Hand
      Me.btnGo.Image = My.Resources.Resources.talvilix_Search
      Me.btnGo.InitialImage = Nothing
      Me.btnGo.Location = New System.Drawing.Point(70, 0)
      Me.btnGo.Name = "btnGo"
      Me.btnGo.Size = New System.Drawing.Size(25, 22)
      Me.btnGo.TabIndex = 14
      Me.btnGo.TabStop = False
      '
      'ddlAddresses
      '
      Me.ddlAddresses.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
      Me.ddlAddresses.Location = New System.Drawing.Point(97, 0)
      Me.ddlAddresses.MaxDropDownItems = 15
      Me.ddlAddresses.Name = "ddlAddresses"
      Me.ddlAddresses.ShowOverflowIndicator = True
      Me.ddlAddresses.Size = New System.Drawing.Size(467, 21)
      Me.ddlAddresses.TabIndex = 17
      '
      'tbxPostcode
      '
      Me.tbxPostcode.AcceptsReturn = True
      Me.tbxPostcode.ButtonText = Nothing
      Me.tbxPostcode.ForceUpperCase = False
      Me.tbxPostcode.HasButton = False
      Me.tbxPostcode.IsHyperlink = False
      Me.tbxPostcode.Location = New System.Drawing.Point(0, 0)
      Me.tbxPostcode.MultiLineDropDown = False
      Me.tbxPostcode.MultiLineDropDownRowSpan = 0
      Me.tbxPostcode.MultiLineNormal = False
      Me.tbxPostcode.Name = "tbxPostcode"
      Me.tbxPostcode.ShowOverflowIndicator = True
      Me.tbxPostcode.Size = New System.Drawing.Size(67, 21)
      Me.tbxPostcode.TabIndex = 12
      '
      'talvilixAddressPicker
      '
      Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
      Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
      Me.Controls.Add(Me.ddlAddresses)
      Me.Controls.Add(Me.btnGo)
      Me.Controls.Add(Me.tbxPostcode)
      Me.Name = "talvilixAddressPicker"
      Me.Size = New System.Drawing.Size(564, 26)
      CType(Me.btnGo, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.ddlAddresses, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.tbxPostcode, System.ComponentModel.ISupportInitialize).EndInit()
      Me.ResumeLayout(False)
      Me.PerformLayout()

    End Sub
    Friend WithEvents tbxPostcode As talvilixTextBox
    Friend WithEvents btnGo As PictureBox
    Friend WithEvents ddlAddresses As talvilixDropDownList
  End Class
End Namespace
