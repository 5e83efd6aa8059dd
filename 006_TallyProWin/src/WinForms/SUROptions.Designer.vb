Namespace WinForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SUROptions
    Inherits briteZo.briteZoForms.cslCustomForm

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
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel
        Me.lblCaptureInfo = New Infragistics.Win.Misc.UltraLabel
        Me.lblPeriod = New Infragistics.Win.Misc.UltraLabel
        Me.dtpRunDate = New briteZo.cslUserControls.cslDatePicker
        Me.btnAccept = New briteZo.cslButton
        CType(Me.grpMainContent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpMainContent.SuspendLayout()
        CType(Me.grpFormAssistant, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spltMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spltMain.Panel1.SuspendLayout()
        Me.spltMain.Panel2.SuspendLayout()
        Me.spltMain.SuspendLayout()
        Me.pnlOuter.SuspendLayout()
        CType(Me.dtpRunDate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpMainContent
        '
        Me.grpMainContent.BorderStyle = Infragistics.Win.Misc.GroupBoxBorderStyle.RoundedFlat
        Me.grpMainContent.ContentPadding.Top = 2
        Me.grpMainContent.Controls.Add(Me.UltraLabel1)
        Me.grpMainContent.Controls.Add(Me.lblCaptureInfo)
        Me.grpMainContent.Controls.Add(Me.lblPeriod)
        Me.grpMainContent.Controls.Add(Me.dtpRunDate)
        Me.grpMainContent.Controls.Add(Me.btnAccept)
        Me.grpMainContent.Size = New System.Drawing.Size(730, 586)
        '
        'grpFormAssistant
        '
        Me.grpFormAssistant.BorderStyle = Infragistics.Win.Misc.GroupBoxBorderStyle.RoundedFlat
        Me.grpFormAssistant.ContentPadding.Top = 2
        Me.grpFormAssistant.Size = New System.Drawing.Size(266, 586)
        '
        'spltMain
        '
        Me.spltMain.Size = New System.Drawing.Size(1000, 586)
        Me.spltMain.SplitterDistance = 730
        '
        'pnlOuter
        '
        Me.pnlOuter.Size = New System.Drawing.Size(1000, 586)
        '
        'UltraLabel1
        '
        Me.UltraLabel1.Enabled = False
        Me.UltraLabel1.Location = New System.Drawing.Point(38, 155)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(375, 38)
        Me.UltraLabel1.TabIndex = 142
        Me.UltraLabel1.Text = "Click ""Accept"" to generate the report. The report will be emailed to the address y" & _
            "ou have saved on file."
        '
        'lblCaptureInfo
        '
        Me.lblCaptureInfo.Enabled = False
        Me.lblCaptureInfo.Location = New System.Drawing.Point(38, 104)
        Me.lblCaptureInfo.Name = "lblCaptureInfo"
        Me.lblCaptureInfo.Size = New System.Drawing.Size(375, 38)
        Me.lblCaptureInfo.TabIndex = 140
        '
        'lblPeriod
        '
        Me.lblPeriod.Enabled = False
        Me.lblPeriod.Location = New System.Drawing.Point(38, 22)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(354, 22)
        Me.lblPeriod.TabIndex = 139
        Me.lblPeriod.Text = "Select the Monday of the last week of the required date range"
        '
        'dtpRunDate
        '
        Me.dtpRunDate.AutoSize = False
        Me.dtpRunDate.FormatString = "dd MMM yyyy"
        Me.dtpRunDate.Location = New System.Drawing.Point(38, 50)
        Me.dtpRunDate.Name = "dtpRunDate"
        Me.dtpRunDate.Size = New System.Drawing.Size(354, 41)
        Me.dtpRunDate.TabIndex = 138
        '
        'btnAccept
        '
        Appearance12.BackColor = System.Drawing.Color.White
        Appearance12.BackColor2 = System.Drawing.Color.DarkGray
        Appearance12.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance12.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnAccept.Appearance = Appearance12
        Me.btnAccept.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance9.BackColor = System.Drawing.Color.Silver
        Appearance9.BackColor2 = System.Drawing.Color.White
        Appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.ForwardDiagonal
        Me.btnAccept.HotTrackAppearance = Appearance9
        Me.btnAccept.Location = New System.Drawing.Point(338, 220)
        Me.btnAccept.Name = "btnAccept"
        Me.btnAccept.Size = New System.Drawing.Size(75, 23)
        Me.btnAccept.TabIndex = 141
        Me.btnAccept.Text = "{Accept}"
        Me.btnAccept.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAccept.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAccept.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'SUROptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(721, 463)
        Me.Header = "Staff Utilisation Report - Options"
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "SUROptions"
        Me.Text = "Staff Utilisation Report - Options"
        CType(Me.grpMainContent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpMainContent.ResumeLayout(False)
        CType(Me.grpFormAssistant, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spltMain.Panel1.ResumeLayout(False)
        Me.spltMain.Panel2.ResumeLayout(False)
        CType(Me.spltMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spltMain.ResumeLayout(False)
        Me.pnlOuter.ResumeLayout(False)
        CType(Me.dtpRunDate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblCaptureInfo As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblPeriod As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents dtpRunDate As briteZo.cslUserControls.cslDatePicker
    Friend WithEvents btnAccept As briteZo.cslButton
End Class
End Namespace
