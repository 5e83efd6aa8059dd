Namespace WinForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AppointmentsDelete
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
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.btnAccept = New briteZo.cslButton()
        Me.lblMainCode = New briteZo.cslUserControls.cslLabel()
        Me.dtpFromDate = New briteZo.cslUserControls.cslDatePicker()
        Me.dtpToDate = New briteZo.cslUserControls.cslDatePicker()
        Me.CslLabel1 = New briteZo.cslUserControls.cslLabel()
        CType(Me.dtpFromDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtpToDate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(285, 155)
        Me.btnClose.Text = "{Cancel}"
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
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.BackwardDiagonal
        Me.btnAccept.HotTrackAppearance = Appearance2
        Me.btnAccept.Location = New System.Drawing.Point(204, 155)
        Me.btnAccept.Name = "btnAccept"
        Me.btnAccept.Size = New System.Drawing.Size(75, 23)
        Me.btnAccept.TabIndex = 10
        Me.btnAccept.Text = "{Accept}"
        Me.btnAccept.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAccept.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAccept.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'lblMainCode
        '
        Appearance4.BackColor = System.Drawing.Color.Transparent
        Appearance4.ForeColor = System.Drawing.Color.Black
        Me.lblMainCode.Appearance = Appearance4
        Me.lblMainCode.Location = New System.Drawing.Point(24, 57)
        Me.lblMainCode.Name = "lblMainCode"
        Me.lblMainCode.Size = New System.Drawing.Size(169, 23)
        Me.lblMainCode.TabIndex = 11
        Me.lblMainCode.Text = "From Date"
        Me.lblMainCode.UseMnemonic = False
        '
        'dtpFromDate
        '
        Me.dtpFromDate.FormatString = "d/MM/yyyy"
        Me.dtpFromDate.Location = New System.Drawing.Point(208, 57)
        Me.dtpFromDate.Name = "dtpFromDate"
        Me.dtpFromDate.Size = New System.Drawing.Size(125, 22)
        Me.dtpFromDate.TabIndex = 12
        '
        'dtpToDate
        '
        Me.dtpToDate.FormatString = "d/MM/yyyy"
        Me.dtpToDate.Location = New System.Drawing.Point(208, 94)
        Me.dtpToDate.Name = "dtpToDate"
        Me.dtpToDate.Size = New System.Drawing.Size(125, 22)
        Me.dtpToDate.TabIndex = 14
        '
        'CslLabel1
        '
        Appearance3.BackColor = System.Drawing.Color.Transparent
        Appearance3.ForeColor = System.Drawing.Color.Black
        Me.CslLabel1.Appearance = Appearance3
        Me.CslLabel1.Location = New System.Drawing.Point(24, 94)
        Me.CslLabel1.Name = "CslLabel1"
        Me.CslLabel1.Size = New System.Drawing.Size(169, 23)
        Me.CslLabel1.TabIndex = 13
        Me.CslLabel1.Text = "To Date"
        Me.CslLabel1.UseMnemonic = False
        '
        'AppointmentsDelete
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(366, 184)
        Me.Controls.Add(Me.dtpToDate)
        Me.Controls.Add(Me.CslLabel1)
        Me.Controls.Add(Me.dtpFromDate)
        Me.Controls.Add(Me.lblMainCode)
        Me.Controls.Add(Me.btnAccept)
        Me.Header = "Delete Appointments"
        Me.Name = "AppointmentsDelete"
        Me.Controls.SetChildIndex(Me.btnClose, 0)
        Me.Controls.SetChildIndex(Me.btnAccept, 0)
        Me.Controls.SetChildIndex(Me.lblMainCode, 0)
        Me.Controls.SetChildIndex(Me.dtpFromDate, 0)
        Me.Controls.SetChildIndex(Me.CslLabel1, 0)
        Me.Controls.SetChildIndex(Me.dtpToDate, 0)
        CType(Me.dtpFromDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtpToDate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnAccept As briteZo.cslButton
    Friend WithEvents lblMainCode As briteZo.cslUserControls.cslLabel
    Friend WithEvents dtpFromDate As briteZo.cslUserControls.cslDatePicker
    Friend WithEvents dtpToDate As briteZo.cslUserControls.cslDatePicker
    Friend WithEvents CslLabel1 As briteZo.cslUserControls.cslLabel
End Class
End Namespace
