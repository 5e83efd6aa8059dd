Namespace WinForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Scheduler
	Inherits briteZo.briteZoForms.cslCustomForm

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso Not Me.components Is Nothing Then
			Me.components.Dispose()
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
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ValueListItem1 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem2 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem3 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.pnlDay = New System.Windows.Forms.Panel()
        Me.svwDay = New Infragistics.Win.UltraWinSchedule.UltraDayView()
        Me.ultraCalendarInfo1 = New Infragistics.Win.UltraWinSchedule.UltraCalendarInfo(Me.components)
        Me.ultraCalendarLook1 = New Infragistics.Win.UltraWinSchedule.UltraCalendarLook(Me.components)
        Me.pnlWeek = New System.Windows.Forms.Panel()
        Me.svwWeek = New Infragistics.Win.UltraWinSchedule.UltraWeekView()
        Me.pnlMonth = New System.Windows.Forms.Panel()
        Me.svwMonth = New Infragistics.Win.UltraWinSchedule.UltraMonthViewSingle()
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel()
        Me.pnlSelection = New System.Windows.Forms.Panel()
        Me.UltraLabel5 = New Infragistics.Win.Misc.UltraLabel()
        Me.umeMonth = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.UltraLabel4 = New Infragistics.Win.Misc.UltraLabel()
        Me.umeWeek = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.UltraLabel3 = New Infragistics.Win.Misc.UltraLabel()
        Me.rblSelect = New Infragistics.Win.UltraWinEditors.UltraOptionSet()
        Me.ulvEmployees = New Infragistics.Win.UltraWinListView.UltraListView()
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel()
        Me.lblSelect = New Infragistics.Win.Misc.UltraLabel()
        Me.btnOk = New briteZo.cslButton()
        Me.btnCancel = New briteZo.cslButton()
        Me.ultraSchedulePrintDocument1 = New Infragistics.Win.UltraWinSchedule.UltraSchedulePrintDocument(Me.components)
        Me.UltraPrintPreviewDialog1 = New Infragistics.Win.Printing.UltraPrintPreviewDialog(Me.components)
        Me.ultraMonthViewMulti1 = New Infragistics.Win.UltraWinSchedule.UltraMonthViewMulti()
        Me.UltraLabel6 = New Infragistics.Win.Misc.UltraLabel()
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
        Me.pnlWeek.SuspendLayout()
        CType(Me.svwWeek, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMonth.SuspendLayout()
        CType(Me.svwMonth, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSelection.SuspendLayout()
        CType(Me.umeMonth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.umeWeek, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rblSelect, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ulvEmployees, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ultraMonthViewMulti1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpMainContent
        '
        Me.grpMainContent.ContentPadding.Top = 2
        Me.grpMainContent.Controls.Add(Me.pnlMonth)
        Me.grpMainContent.Controls.Add(Me.pnlWeek)
        Me.grpMainContent.Controls.Add(Me.pnlDay)
        Me.grpMainContent.Size = New System.Drawing.Size(620, 685)
        '
        'grpFormAssistant
        '
        Me.grpFormAssistant.ContentPadding.Top = 2
        Me.grpFormAssistant.Controls.Add(Me.UltraLabel6)
        Me.grpFormAssistant.Controls.Add(Me.ultraMonthViewMulti1)
        Me.grpFormAssistant.Controls.Add(Me.pnlSelection)
        Me.grpFormAssistant.Controls.Add(Me.UltraLabel2)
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
        'pnlWeek
        '
        Me.pnlWeek.Controls.Add(Me.svwWeek)
        Me.pnlWeek.Location = New System.Drawing.Point(114, 77)
        Me.pnlWeek.Name = "pnlWeek"
        Me.pnlWeek.Size = New System.Drawing.Size(393, 283)
        Me.pnlWeek.TabIndex = 1
        Me.pnlWeek.Visible = False
        '
        'svwWeek
        '
        Me.svwWeek.CalendarInfo = Me.ultraCalendarInfo1
        Me.svwWeek.CalendarLook = Me.ultraCalendarLook1
        Me.svwWeek.Location = New System.Drawing.Point(3, 3)
        Me.svwWeek.MaximumOwnersInView = 4
        Me.svwWeek.Name = "svwWeek"
        Me.svwWeek.OwnerDisplayStyle = Infragistics.Win.UltraWinSchedule.OwnerDisplayStyle.Separate
        Me.svwWeek.OwnerNavigationStyle = Infragistics.Win.UltraWinSchedule.OwnerNavigationStyle.OwnersPage
        Me.svwWeek.ShowClickToAddIndicator = Infragistics.Win.DefaultableBoolean.[False]
        Me.svwWeek.Size = New System.Drawing.Size(300, 225)
        Me.svwWeek.TabIndex = 3
        '
        'pnlMonth
        '
        Me.pnlMonth.Controls.Add(Me.svwMonth)
        Me.pnlMonth.Location = New System.Drawing.Point(108, 67)
        Me.pnlMonth.Name = "pnlMonth"
        Me.pnlMonth.Size = New System.Drawing.Size(393, 283)
        Me.pnlMonth.TabIndex = 2
        Me.pnlMonth.Visible = False
        '
        'svwMonth
        '
        Me.svwMonth.CalendarInfo = Me.ultraCalendarInfo1
        Me.svwMonth.CalendarLook = Me.ultraCalendarLook1
        Me.svwMonth.Location = New System.Drawing.Point(0, 0)
        Me.svwMonth.Name = "svwMonth"
        Me.svwMonth.OwnerNavigationStyle = Infragistics.Win.UltraWinSchedule.OwnerNavigationStyle.OwnersPage
        Me.svwMonth.ShowClickToAddIndicator = Infragistics.Win.DefaultableBoolean.[False]
        Me.svwMonth.Size = New System.Drawing.Size(309, 238)
        Me.svwMonth.TabIndex = 2
        '
        'UltraLabel2
        '
        Appearance1.BackColor = System.Drawing.Color.White
        Appearance1.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer))
        Appearance1.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance1.FontData.BoldAsString = "True"
        Appearance1.ForeColor = System.Drawing.Color.SteelBlue
        Appearance1.TextVAlignAsString = "Middle"
        Me.UltraLabel2.Appearance = Appearance1
        Me.UltraLabel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.UltraLabel2.InnerBorderPadding = New System.Drawing.Size(5, 0)
        Me.UltraLabel2.Location = New System.Drawing.Point(2, 4)
        Me.UltraLabel2.Name = "UltraLabel2"
        Me.UltraLabel2.Size = New System.Drawing.Size(262, 23)
        Me.UltraLabel2.TabIndex = 7
        Me.UltraLabel2.Text = "Scheduler Options"
        '
        'pnlSelection
        '
        Me.pnlSelection.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlSelection.Controls.Add(Me.UltraLabel5)
        Me.pnlSelection.Controls.Add(Me.umeMonth)
        Me.pnlSelection.Controls.Add(Me.UltraLabel4)
        Me.pnlSelection.Controls.Add(Me.umeWeek)
        Me.pnlSelection.Controls.Add(Me.UltraLabel3)
        Me.pnlSelection.Controls.Add(Me.rblSelect)
        Me.pnlSelection.Controls.Add(Me.ulvEmployees)
        Me.pnlSelection.Controls.Add(Me.UltraLabel1)
        Me.pnlSelection.Controls.Add(Me.lblSelect)
        Me.pnlSelection.Controls.Add(Me.btnOk)
        Me.pnlSelection.Controls.Add(Me.btnCancel)
        Me.pnlSelection.Location = New System.Drawing.Point(2, 27)
        Me.pnlSelection.Name = "pnlSelection"
        Me.pnlSelection.Size = New System.Drawing.Size(262, 470)
        Me.pnlSelection.TabIndex = 12
        '
        'UltraLabel5
        '
        Me.UltraLabel5.Location = New System.Drawing.Point(34, 380)
        Me.UltraLabel5.Name = "UltraLabel5"
        Me.UltraLabel5.Size = New System.Drawing.Size(149, 19)
        Me.UltraLabel5.TabIndex = 30
        Me.UltraLabel5.Text = "Employees per Month"
        '
        'umeMonth
        '
        Me.umeMonth.Location = New System.Drawing.Point(189, 376)
        Me.umeMonth.MaskInput = "n"
        Me.umeMonth.MaxValue = 4
        Me.umeMonth.MinValue = 1
        Me.umeMonth.Name = "umeMonth"
        Me.umeMonth.Size = New System.Drawing.Size(56, 22)
        Me.umeMonth.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.Always
        Me.umeMonth.TabIndex = 29
        '
        'UltraLabel4
        '
        Me.UltraLabel4.Location = New System.Drawing.Point(34, 355)
        Me.UltraLabel4.Name = "UltraLabel4"
        Me.UltraLabel4.Size = New System.Drawing.Size(149, 19)
        Me.UltraLabel4.TabIndex = 28
        Me.UltraLabel4.Text = "Employees per Week"
        '
        'umeWeek
        '
        Me.umeWeek.Location = New System.Drawing.Point(189, 351)
        Me.umeWeek.MaskInput = "n"
        Me.umeWeek.MaxValue = 6
        Me.umeWeek.MinValue = 1
        Me.umeWeek.Name = "umeWeek"
        Me.umeWeek.Size = New System.Drawing.Size(56, 22)
        Me.umeWeek.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.Always
        Me.umeWeek.TabIndex = 27
        '
        'UltraLabel3
        '
        Me.UltraLabel3.Location = New System.Drawing.Point(7, 326)
        Me.UltraLabel3.Name = "UltraLabel3"
        Me.UltraLabel3.Size = New System.Drawing.Size(221, 19)
        Me.UltraLabel3.TabIndex = 26
        Me.UltraLabel3.Text = "Visibility"
        '
        'rblSelect
        '
        Me.rblSelect.BackColor = System.Drawing.Color.Transparent
        Me.rblSelect.BackColorInternal = System.Drawing.Color.Transparent
        Me.rblSelect.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        ValueListItem1.DataValue = "1"
        ValueListItem1.DisplayText = "Single Employee"
        ValueListItem2.DataValue = "2"
        ValueListItem2.DisplayText = "Multiple Employees - Separate"
        ValueListItem3.DataValue = "3"
        ValueListItem3.DisplayText = "Mulitple Employees - Grouped"
        Me.rblSelect.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem1, ValueListItem2, ValueListItem3})
        Me.rblSelect.ItemSpacingVertical = 7
        Me.rblSelect.Location = New System.Drawing.Point(34, 31)
        Me.rblSelect.Name = "rblSelect"
        Me.rblSelect.Size = New System.Drawing.Size(170, 67)
        Me.rblSelect.TabIndex = 25
        '
        'ulvEmployees
        '
        Me.ulvEmployees.ItemSettings.SelectionType = Infragistics.Win.UltraWinListView.SelectionType.None
        Me.ulvEmployees.Location = New System.Drawing.Point(34, 152)
        Me.ulvEmployees.Name = "ulvEmployees"
        Me.ulvEmployees.Size = New System.Drawing.Size(211, 154)
        Me.ulvEmployees.TabIndex = 23
        Me.ulvEmployees.View = Infragistics.Win.UltraWinListView.UltraListViewStyle.Details
        Me.ulvEmployees.ViewSettingsList.CheckBoxStyle = Infragistics.Win.UltraWinListView.CheckBoxStyle.CheckBox
        Me.ulvEmployees.ViewSettingsList.MultiColumn = False
        '
        'UltraLabel1
        '
        Me.UltraLabel1.Location = New System.Drawing.Point(7, 6)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(221, 19)
        Me.UltraLabel1.TabIndex = 22
        Me.UltraLabel1.Text = "Selection"
        '
        'lblSelect
        '
        Me.lblSelect.Location = New System.Drawing.Point(7, 116)
        Me.lblSelect.Name = "lblSelect"
        Me.lblSelect.Size = New System.Drawing.Size(221, 19)
        Me.lblSelect.TabIndex = 15
        Me.lblSelect.Text = "Select Employees:"
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance2.BackColor = System.Drawing.Color.White
        Appearance2.BackColor2 = System.Drawing.Color.DarkGray
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance2.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnOk.Appearance = Appearance2
        Me.btnOk.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance3.BackColor = System.Drawing.Color.Silver
        Appearance3.BackColor2 = System.Drawing.Color.White
        Appearance3.BackGradientStyle = Infragistics.Win.GradientStyle.BackwardDiagonal
        Me.btnOk.HotTrackAppearance = Appearance3
        Me.btnOk.Location = New System.Drawing.Point(89, 426)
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
        Appearance4.BackColor = System.Drawing.Color.White
        Appearance4.BackColor2 = System.Drawing.Color.DarkGray
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance4.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnCancel.Appearance = Appearance4
        Me.btnCancel.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance5.BackColor = System.Drawing.Color.Silver
        Appearance5.BackColor2 = System.Drawing.Color.White
        Appearance5.BackGradientStyle = Infragistics.Win.GradientStyle.BackwardDiagonal
        Me.btnCancel.HotTrackAppearance = Appearance5
        Me.btnCancel.Location = New System.Drawing.Point(170, 426)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.Text = "{Cancel}"
        Me.btnCancel.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnCancel.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnCancel.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'UltraPrintPreviewDialog1
        '
        Me.UltraPrintPreviewDialog1.Document = Me.ultraSchedulePrintDocument1
        Me.UltraPrintPreviewDialog1.Name = "UltraPrintPreviewDialog1"
        '
        'ultraMonthViewMulti1
        '
        Me.ultraMonthViewMulti1.BackColor = System.Drawing.SystemColors.Window
        Me.ultraMonthViewMulti1.CalendarInfo = Me.ultraCalendarInfo1
        Me.ultraMonthViewMulti1.CalendarLook = Me.ultraCalendarLook1
        Me.ultraMonthViewMulti1.Location = New System.Drawing.Point(55, 530)
        Me.ultraMonthViewMulti1.Name = "ultraMonthViewMulti1"
        Me.ultraMonthViewMulti1.ResizeMode = Infragistics.Win.UltraWinSchedule.ResizeMode.AutoSize
        Me.ultraMonthViewMulti1.Size = New System.Drawing.Size(160, 152)
        Me.ultraMonthViewMulti1.TabIndex = 3
        '
        'UltraLabel6
        '
        Appearance6.BackColor = System.Drawing.Color.White
        Appearance6.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer))
        Appearance6.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance6.FontData.BoldAsString = "True"
        Appearance6.ForeColor = System.Drawing.Color.SteelBlue
        Appearance6.TextVAlignAsString = "Middle"
        Me.UltraLabel6.Appearance = Appearance6
        Me.UltraLabel6.InnerBorderPadding = New System.Drawing.Size(5, 0)
        Me.UltraLabel6.Location = New System.Drawing.Point(3, 501)
        Me.UltraLabel6.Name = "UltraLabel6"
        Me.UltraLabel6.Size = New System.Drawing.Size(261, 23)
        Me.UltraLabel6.TabIndex = 8
        Me.UltraLabel6.Text = "Calendar"
        '
        'Scheduler
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(894, 713)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "Scheduler"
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
        Me.pnlWeek.ResumeLayout(False)
        CType(Me.svwWeek, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMonth.ResumeLayout(False)
        CType(Me.svwMonth, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSelection.ResumeLayout(False)
        Me.pnlSelection.PerformLayout()
        CType(Me.umeMonth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.umeWeek, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rblSelect, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ulvEmployees, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ultraMonthViewMulti1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlDay As System.Windows.Forms.Panel
    Friend WithEvents pnlWeek As System.Windows.Forms.Panel
    Friend WithEvents svwWeek As Infragistics.Win.UltraWinSchedule.UltraWeekView
    Friend WithEvents pnlMonth As System.Windows.Forms.Panel
    Friend WithEvents svwDay As Infragistics.Win.UltraWinSchedule.UltraDayView
    Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents pnlSelection As System.Windows.Forms.Panel
    Friend WithEvents btnOk As briteZo.cslButton
    Friend WithEvents btnCancel As briteZo.cslButton
    Friend WithEvents lblSelect As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents ultraCalendarInfo1 As Infragistics.Win.UltraWinSchedule.UltraCalendarInfo
    Friend WithEvents ultraCalendarLook1 As Infragistics.Win.UltraWinSchedule.UltraCalendarLook
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents ulvEmployees As Infragistics.Win.UltraWinListView.UltraListView
    Friend WithEvents rblSelect As Infragistics.Win.UltraWinEditors.UltraOptionSet
    Friend WithEvents UltraLabel3 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents umeWeek As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents UltraLabel5 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents umeMonth As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents UltraLabel4 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents svwMonth As Infragistics.Win.UltraWinSchedule.UltraMonthViewSingle
    Friend WithEvents ultraSchedulePrintDocument1 As Infragistics.Win.UltraWinSchedule.UltraSchedulePrintDocument
    Private WithEvents UltraPrintPreviewDialog1 As Infragistics.Win.Printing.UltraPrintPreviewDialog
    Friend WithEvents ultraMonthViewMulti1 As Infragistics.Win.UltraWinSchedule.UltraMonthViewMulti
    Friend WithEvents UltraLabel6 As Infragistics.Win.Misc.UltraLabel
End Class
End Namespace
