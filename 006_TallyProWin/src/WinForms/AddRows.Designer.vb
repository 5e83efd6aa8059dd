Namespace WinForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AddRows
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
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ValueListItem4 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem5 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Me.btnAccept = New briteZo.cslButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.nudRows = New System.Windows.Forms.NumericUpDown()
        Me.opsOptions = New briteZo.cslOptionSet()
        CType(Me.nudRows, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.opsOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(236, 144)
        '
        'btnAccept
        '
        Me.btnAccept.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance10.BackColor = System.Drawing.Color.White
        Appearance10.BackColor2 = System.Drawing.Color.DarkGray
        Appearance10.BackGradientStyle = Infragistics.Win.GradientStyle.BackwardDiagonal
        Appearance10.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnAccept.Appearance = Appearance10
        Me.btnAccept.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance11.BackColor = System.Drawing.Color.Silver
        Appearance11.BackColor2 = System.Drawing.Color.White
        Appearance11.BackGradientStyle = Infragistics.Win.GradientStyle.VerticalBump
        Me.btnAccept.HotTrackAppearance = Appearance11
        Me.btnAccept.Location = New System.Drawing.Point(155, 144)
        Me.btnAccept.Name = "btnAccept"
        Me.btnAccept.Size = New System.Drawing.Size(75, 23)
        Me.btnAccept.TabIndex = 12
        Me.btnAccept.Text = "{Accept}"
        Me.btnAccept.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAccept.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAccept.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(39, 55)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(125, 13)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Number Of Rows To Add"
        '
        'nudRows
        '
        Me.nudRows.Location = New System.Drawing.Point(209, 53)
        Me.nudRows.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudRows.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudRows.Name = "nudRows"
        Me.nudRows.Size = New System.Drawing.Size(49, 21)
        Me.nudRows.TabIndex = 14
        Me.nudRows.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'opsOptions
        '
        Me.opsOptions.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.opsOptions.CheckedIndex = 0
        ValueListItem4.DataValue = "0"
        ValueListItem4.DisplayText = "Add Above"
        ValueListItem5.DataValue = "1"
        ValueListItem5.DisplayText = "Add Below"
        Me.opsOptions.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem4, ValueListItem5})
        Me.opsOptions.ItemSpacingVertical = 4
        Me.opsOptions.Location = New System.Drawing.Point(42, 90)
        Me.opsOptions.Name = "opsOptions"
        Me.opsOptions.Size = New System.Drawing.Size(170, 22)
        Me.opsOptions.TabIndex = 29
        Me.opsOptions.Text = "Add Above"
        Me.opsOptions.TextIndentation = 3
        '
        'AddRows
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(317, 173)
        Me.Controls.Add(Me.opsOptions)
        Me.Controls.Add(Me.nudRows)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnAccept)
        Me.Header = "Add Rows To Allocation Wizard"
        Me.Name = "AddRows"
        Me.Text = "Add Rows"
        Me.Controls.SetChildIndex(Me.btnClose, 0)
        Me.Controls.SetChildIndex(Me.btnAccept, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.nudRows, 0)
        Me.Controls.SetChildIndex(Me.opsOptions, 0)
        CType(Me.nudRows, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.opsOptions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnAccept As briteZo.cslButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents nudRows As System.Windows.Forms.NumericUpDown
    Friend WithEvents opsOptions As briteZo.cslOptionSet
End Class
End Namespace
