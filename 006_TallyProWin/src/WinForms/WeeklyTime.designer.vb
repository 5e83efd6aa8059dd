Namespace WinForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WeeklyTime
    Inherits briteZo.briteZoForms.talvilixCustomForm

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
        Me.components = New System.ComponentModel.Container()
        Dim ValueListItem1 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.pnlDay = New System.Windows.Forms.Panel()
        Me.svwDay = New Infragistics.Win.UltraWinSchedule.UltraDayView()
        Me.ultraCalendarInfo1 = New Infragistics.Win.UltraWinSchedule.UltraCalendarInfo(Me.components)
        Me.ultraCalendarLook1 = New Infragistics.Win.UltraWinSchedule.UltraCalendarLook(Me.components)
        Me.ultraSchedulePrintDocument1 = New Infragistics.Win.UltraWinSchedule.UltraSchedulePrintDocument(Me.components)
        Me.UltraPrintPreviewDialog1 = New Infragistics.Win.Printing.UltraPrintPreviewDialog(Me.components)
        Me.pnlContent = New System.Windows.Forms.Panel()
        Me.lblMsg = New Infragistics.Win.Misc.UltraLabel()
        Me.rblType = New Infragistics.Win.UltraWinEditors.UltraOptionSet()
        Me.btnOk = New briteZo.talvilixButton()
        Me.btnCancel = New briteZo.talvilixButton()
        Me.lblPopulate = New Infragistics.Win.Misc.UltraLabel()
        CType(Me.grpMainContent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpMainContent.SuspendLayout()
        CType(Me.grpFormAssistant, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpFormAssistant.SuspendLayout()
        Me.spltMain.Panel1.SuspendLayout()
        Me.spltMain.Panel2.SuspendLayout()
        Me.spltMain.SuspendLayout()
        Me.pnlOuter.SuspendLayout()
        Me.pnlDay.SuspendLayout()
        CType(Me.svwDay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlContent.SuspendLayout()
        CType(Me.rblType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpMainContent
        '
        Me.grpMainContent.ContentPadding.Top = 2
        Me.grpMainContent.Controls.Add(Me.pnlDay)
        Me.grpMainContent.Size = New System.Drawing.Size(620, 685)
        '
        'grpFormAssistant
        '
        Me.grpFormAssistant.ContentPadding.Top = 2
        Me.grpFormAssistant.Controls.Add(Me.pnlContent)
        Me.grpFormAssistant.Controls.Add(Me.lblPopulate)
        Me.grpFormAssistant.Size = New System.Drawing.Size(266, 685)
        '
        'spltMain
        '
        Me.spltMain.Size = New System.Drawing.Size(890, 685)
        Me.spltMain.SplitterDistance = 620
        '
        'pnlOuter
        '
        Me.pnlOuter.Size = New System.Drawing.Size(890, 685)
        '
        'pnlDay
        '
        Me.pnlDay.Controls.Add(Me.svwDay)
        Me.pnlDay.Location = New System.Drawing.Point(10, 17)
        Me.pnlDay.Name = "pnlDay"
        Me.pnlDay.Size = New System.Drawing.Size(393, 283)
        Me.pnlDay.TabIndex = 0
        Me.pnlDay.Visible = False
        '
        'svwDay
        '
        Me.svwDay.CalendarInfo = Me.ultraCalendarInfo1
        Me.svwDay.CalendarLook = Me.ultraCalendarLook1
        Me.svwDay.Location = New System.Drawing.Point(0, 3)
        Me.svwDay.MaximumVisibleDays = 7
        Me.svwDay.Name = "svwDay"
        Me.svwDay.ShowClickToAddIndicator = Infragistics.Win.DefaultableBoolean.[False]
        Me.svwDay.Size = New System.Drawing.Size(224, 168)
        Me.svwDay.TabIndex = 0
        Me.svwDay.Text = "UltraDayView1"
        '
        'ultraCalendarInfo1
        '
        Me.ultraCalendarInfo1.AllowRecurringAppointments = True
        '
        'ultraCalendarLook1
        '
        Me.ultraCalendarLook1.ViewStyle = Infragistics.Win.UltraWinSchedule.ViewStyle.Office2007
        '
        'UltraPrintPreviewDialog1
        '
        Me.UltraPrintPreviewDialog1.Document = Me.ultraSchedulePrintDocument1
        Me.UltraPrintPreviewDialog1.Name = "UltraPrintPreviewDialog1"
        '
        'pnlContent
        '
        Me.pnlContent.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlContent.Controls.Add(Me.lblMsg)
        Me.pnlContent.Controls.Add(Me.rblType)
        Me.pnlContent.Controls.Add(Me.btnOk)
        Me.pnlContent.Controls.Add(Me.btnCancel)
        Me.pnlContent.Location = New System.Drawing.Point(2, 33)
        Me.pnlContent.Name = "pnlContent"
        Me.pnlContent.Size = New System.Drawing.Size(262, 553)
        Me.pnlContent.TabIndex = 14
        '
        'lblMsg
        '
        Me.lblMsg.Location = New System.Drawing.Point(3, 3)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(221, 40)
        Me.lblMsg.TabIndex = 11
        Me.lblMsg.Text = "{Prmpt_PopTs}"
        '
        'rblType
        '
        Me.rblType.BackColor = System.Drawing.Color.Transparent
        Me.rblType.BackColorInternal = System.Drawing.Color.Transparent
        Me.rblType.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        ValueListItem1.DataValue = "2"
        ValueListItem1.DisplayText = "Load from Scheduler"
        Me.rblType.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem1})
        Me.rblType.ItemSpacingVertical = 7
        Me.rblType.Location = New System.Drawing.Point(12, 49)
        Me.rblType.Name = "rblType"
        Me.rblType.Size = New System.Drawing.Size(170, 25)
        Me.rblType.TabIndex = 12
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance1.BackColor = System.Drawing.Color.White
        Appearance1.BackColor2 = System.Drawing.Color.DarkGray
        Appearance1.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance1.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnOk.Appearance = Appearance1
        Me.btnOk.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance2.BackColor = System.Drawing.Color.Silver
        Appearance2.BackColor2 = System.Drawing.Color.White
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.BackwardDiagonal
        Me.btnOk.HotTrackAppearance = Appearance2
        Me.btnOk.Location = New System.Drawing.Point(87, 95)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 9
        Me.btnOk.Text = "{Accept}"
        Me.btnOk.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnOk.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnOk.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance3.BackColor = System.Drawing.Color.White
        Appearance3.BackColor2 = System.Drawing.Color.DarkGray
        Appearance3.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance3.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnCancel.Appearance = Appearance3
        Me.btnCancel.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance4.BackColor = System.Drawing.Color.Silver
        Appearance4.BackColor2 = System.Drawing.Color.White
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.BackwardDiagonal
        Me.btnCancel.HotTrackAppearance = Appearance4
        Me.btnCancel.Location = New System.Drawing.Point(168, 95)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.Text = "{Cancel}"
        Me.btnCancel.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnCancel.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnCancel.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'lblPopulate
        '
        Appearance5.BackColor = System.Drawing.Color.White
        Appearance5.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer))
        Appearance5.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance5.FontData.BoldAsString = "True"
        Appearance5.ForeColor = System.Drawing.Color.SteelBlue
        Appearance5.TextVAlignAsString = "Middle"
        Me.lblPopulate.Appearance = Appearance5
        Me.lblPopulate.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblPopulate.InnerBorderPadding = New System.Drawing.Size(5, 0)
        Me.lblPopulate.Location = New System.Drawing.Point(2, 4)
        Me.lblPopulate.Name = "lblPopulate"
        Me.lblPopulate.Size = New System.Drawing.Size(262, 23)
        Me.lblPopulate.TabIndex = 13
        Me.lblPopulate.Text = "{PopTs}"
        '
        'WeeklyTime
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(894, 713)
        Me.Name = "WeeklyTime"
        Me.Text = "Scheduler"
        CType(Me.grpMainContent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpMainContent.ResumeLayout(False)
        CType(Me.grpFormAssistant, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpFormAssistant.ResumeLayout(False)
        Me.spltMain.Panel1.ResumeLayout(False)
        Me.spltMain.Panel2.ResumeLayout(False)
        Me.spltMain.ResumeLayout(False)
        Me.pnlOuter.ResumeLayout(False)
        Me.pnlDay.ResumeLayout(False)
        CType(Me.svwDay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlContent.ResumeLayout(False)
        CType(Me.rblType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlDay As System.Windows.Forms.Panel
    Friend WithEvents svwDay As Infragistics.Win.UltraWinSchedule.UltraDayView
    Friend WithEvents ultraCalendarInfo1 As Infragistics.Win.UltraWinSchedule.UltraCalendarInfo
    Friend WithEvents ultraCalendarLook1 As Infragistics.Win.UltraWinSchedule.UltraCalendarLook
    Friend WithEvents ultraSchedulePrintDocument1 As Infragistics.Win.UltraWinSchedule.UltraSchedulePrintDocument
    Private WithEvents UltraPrintPreviewDialog1 As Infragistics.Win.Printing.UltraPrintPreviewDialog
    Friend WithEvents pnlContent As System.Windows.Forms.Panel
    Friend WithEvents btnOk As briteZo.talvilixButton
    Friend WithEvents btnCancel As briteZo.talvilixButton
    Friend WithEvents lblPopulate As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblMsg As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents rblType As Infragistics.Win.UltraWinEditors.UltraOptionSet
End Class
End Namespace
