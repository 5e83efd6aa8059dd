Namespace WinForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Action
    Inherits briteZo.briteZoForms.talvilixPopup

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
        Me.components = New System.ComponentModel.Container
        Dim Appearance As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.btnAccept = New briteZo.talvilixButton
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkToDo = New briteZo.talvilixUserControls.talvilixCheckBox
        Me.lblAppObject = New Infragistics.Win.Misc.UltraLabel
        Me.txtAction1 = New briteZo.talvilixUserControls.talvilixTextBox
        Me.UltraLabel4 = New Infragistics.Win.Misc.UltraLabel
        Me.UltraLabel3 = New Infragistics.Win.Misc.UltraLabel
        Me.dtpDateTime1 = New briteZo.talvilixUserControls.talvilixDatePicker
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel
        Me.ddlActionType1 = New briteZo.talvilixUserControls.talvilixDropDownList
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel
        Me.ddlUser1 = New briteZo.talvilixUserControls.talvilixDropDownList
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.chkAddToScheduler = New briteZo.talvilixUserControls.talvilixCheckBox
        Me.chkSendEmail = New briteZo.talvilixUserControls.talvilixCheckBox
        Me.chkNextAction = New briteZo.talvilixUserControls.talvilixCheckBox
        Me.txtAction2 = New briteZo.talvilixUserControls.talvilixTextBox
        Me.UltraLabel5 = New Infragistics.Win.Misc.UltraLabel
        Me.UltraLabel6 = New Infragistics.Win.Misc.UltraLabel
        Me.dtpDateTime2 = New briteZo.talvilixUserControls.talvilixDatePicker
        Me.UltraLabel7 = New Infragistics.Win.Misc.UltraLabel
        Me.ddlActionType2 = New briteZo.talvilixUserControls.talvilixDropDownList
        Me.UltraLabel8 = New Infragistics.Win.Misc.UltraLabel
        Me.ddlUser2 = New briteZo.talvilixUserControls.talvilixDropDownList
        Me.ultraCalendarInfo1 = New Infragistics.Win.UltraWinSchedule.UltraCalendarInfo(Me.components)
        Me.GroupBox1.SuspendLayout()
        CType(Me.txtAction1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtpDateTime1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ddlActionType1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ddlUser1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.txtAction2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtpDateTime2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ddlActionType2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ddlUser2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(504, 483)
        '
        'btnAccept
        '
        Me.btnAccept.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance.BackColor = System.Drawing.Color.White
        Appearance.BackColor2 = System.Drawing.Color.DarkGray
        Appearance.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnAccept.Appearance = Appearance
        Me.btnAccept.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance2.BackColor = System.Drawing.Color.Silver
        Appearance2.BackColor2 = System.Drawing.Color.White
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.VerticalBump
        Me.btnAccept.HotTrackAppearance = Appearance2
        Me.btnAccept.Location = New System.Drawing.Point(423, 483)
        Me.btnAccept.Name = "btnAccept"
        Me.btnAccept.Size = New System.Drawing.Size(75, 23)
        Me.btnAccept.TabIndex = 11
        Me.btnAccept.Text = "{Accept}"
        Me.btnAccept.UseFlatMode = Infragistics.Win.DefaultableBoolean.True
        Me.btnAccept.UseHotTracking = Infragistics.Win.DefaultableBoolean.True
        Me.btnAccept.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkToDo)
        Me.GroupBox1.Controls.Add(Me.lblAppObject)
        Me.GroupBox1.Controls.Add(Me.txtAction1)
        Me.GroupBox1.Controls.Add(Me.UltraLabel4)
        Me.GroupBox1.Controls.Add(Me.UltraLabel3)
        Me.GroupBox1.Controls.Add(Me.dtpDateTime1)
        Me.GroupBox1.Controls.Add(Me.UltraLabel2)
        Me.GroupBox1.Controls.Add(Me.ddlActionType1)
        Me.GroupBox1.Controls.Add(Me.UltraLabel1)
        Me.GroupBox1.Controls.Add(Me.ddlUser1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 37)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(561, 207)
        Me.GroupBox1.TabIndex = 12
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "This Action (Done)"
        '
        'chkToDo
        '
        Me.chkToDo.BackColor = System.Drawing.Color.Transparent
        Me.chkToDo.BackColorInternal = System.Drawing.Color.Transparent
        Me.chkToDo.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkToDo.Location = New System.Drawing.Point(421, 28)
        Me.chkToDo.Name = "chkToDo"
        Me.chkToDo.Size = New System.Drawing.Size(120, 20)
        Me.chkToDo.TabIndex = 23
        Me.chkToDo.Text = "Mark As 'To Do'"
        '
        'lblAppObject
        '
        Me.lblAppObject.Location = New System.Drawing.Point(457, 58)
        Me.lblAppObject.Name = "lblAppObject"
        Me.lblAppObject.Size = New System.Drawing.Size(84, 22)
        Me.lblAppObject.TabIndex = 10
        Me.lblAppObject.Text = "AppObject"
        Me.lblAppObject.Visible = False
        '
        'txtAction1
        '
        Me.txtAction1.AcceptsReturn = True
        Me.txtAction1.AlwaysInEditMode = True
        Me.txtAction1.ButtonText = Nothing
        Me.txtAction1.ForceUpperCase = False
        Me.txtAction1.HasButton = False
        Me.txtAction1.IsHyperlink = False
        Me.txtAction1.Location = New System.Drawing.Point(111, 114)
        Me.txtAction1.MaxLength = 350
        Me.txtAction1.Multiline = True
        Me.txtAction1.MultiLineDropDown = False
        Me.txtAction1.MultiLineDropDownRowSpan = CType(0, Byte)
        Me.txtAction1.MultiLineNormal = True
        Me.txtAction1.Name = "txtAction1"
        Me.txtAction1.Scrollbars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtAction1.ShowOverflowIndicator = True
        Me.txtAction1.Size = New System.Drawing.Size(430, 74)
        Me.txtAction1.TabIndex = 9
        '
        'UltraLabel4
        '
        Me.UltraLabel4.Location = New System.Drawing.Point(21, 114)
        Me.UltraLabel4.Name = "UltraLabel4"
        Me.UltraLabel4.Size = New System.Drawing.Size(84, 22)
        Me.UltraLabel4.TabIndex = 8
        Me.UltraLabel4.Text = "Action"
        '
        'UltraLabel3
        '
        Me.UltraLabel3.Location = New System.Drawing.Point(21, 86)
        Me.UltraLabel3.Name = "UltraLabel3"
        Me.UltraLabel3.Size = New System.Drawing.Size(84, 22)
        Me.UltraLabel3.TabIndex = 7
        Me.UltraLabel3.Text = "Date / Time"
        '
        'dtpDateTime1
        '
        Me.dtpDateTime1.FormatString = "ddd d/MM/yyyy HH:mm"
        Me.dtpDateTime1.Location = New System.Drawing.Point(111, 86)
        Me.dtpDateTime1.MaskInput = "{LOC}dd/mm/yyyy hh:mm"
        Me.dtpDateTime1.Name = "dtpDateTime1"
        Me.dtpDateTime1.Size = New System.Drawing.Size(175, 22)
        Me.dtpDateTime1.TabIndex = 6
        '
        'UltraLabel2
        '
        Me.UltraLabel2.Location = New System.Drawing.Point(21, 58)
        Me.UltraLabel2.Name = "UltraLabel2"
        Me.UltraLabel2.Size = New System.Drawing.Size(84, 22)
        Me.UltraLabel2.TabIndex = 5
        Me.UltraLabel2.Text = "Action Type"
        '
        'ddlActionType1
        '
        Me.ddlActionType1.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.ddlActionType1.Location = New System.Drawing.Point(111, 58)
        Me.ddlActionType1.MaxDropDownItems = 15
        Me.ddlActionType1.Name = "ddlActionType1"
        Me.ddlActionType1.ShowOverflowIndicator = True
        Me.ddlActionType1.Size = New System.Drawing.Size(175, 22)
        Me.ddlActionType1.TabIndex = 4
        '
        'UltraLabel1
        '
        Me.UltraLabel1.Location = New System.Drawing.Point(21, 30)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(84, 22)
        Me.UltraLabel1.TabIndex = 3
        Me.UltraLabel1.Text = "User"
        '
        'ddlUser1
        '
        Me.ddlUser1.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.ddlUser1.Location = New System.Drawing.Point(111, 30)
        Me.ddlUser1.MaxDropDownItems = 15
        Me.ddlUser1.Name = "ddlUser1"
        Me.ddlUser1.ShowOverflowIndicator = True
        Me.ddlUser1.Size = New System.Drawing.Size(175, 22)
        Me.ddlUser1.TabIndex = 2
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkAddToScheduler)
        Me.GroupBox2.Controls.Add(Me.chkSendEmail)
        Me.GroupBox2.Controls.Add(Me.chkNextAction)
        Me.GroupBox2.Controls.Add(Me.txtAction2)
        Me.GroupBox2.Controls.Add(Me.UltraLabel5)
        Me.GroupBox2.Controls.Add(Me.UltraLabel6)
        Me.GroupBox2.Controls.Add(Me.dtpDateTime2)
        Me.GroupBox2.Controls.Add(Me.UltraLabel7)
        Me.GroupBox2.Controls.Add(Me.ddlActionType2)
        Me.GroupBox2.Controls.Add(Me.UltraLabel8)
        Me.GroupBox2.Controls.Add(Me.ddlUser2)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 254)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(561, 207)
        Me.GroupBox2.TabIndex = 13
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Next Action (To Do)"
        '
        'chkAddToScheduler
        '
        Me.chkAddToScheduler.BackColor = System.Drawing.Color.Transparent
        Me.chkAddToScheduler.BackColorInternal = System.Drawing.Color.Transparent
        Me.chkAddToScheduler.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAddToScheduler.Location = New System.Drawing.Point(418, 86)
        Me.chkAddToScheduler.Name = "chkAddToScheduler"
        Me.chkAddToScheduler.Size = New System.Drawing.Size(123, 20)
        Me.chkAddToScheduler.TabIndex = 24
        Me.chkAddToScheduler.Text = "Add To Scheduler"
        '
        'chkSendEmail
        '
        Me.chkSendEmail.BackColor = System.Drawing.Color.Transparent
        Me.chkSendEmail.BackColorInternal = System.Drawing.Color.Transparent
        Me.chkSendEmail.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkSendEmail.Checked = True
        Me.chkSendEmail.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSendEmail.Location = New System.Drawing.Point(452, 58)
        Me.chkSendEmail.Name = "chkSendEmail"
        Me.chkSendEmail.Size = New System.Drawing.Size(89, 20)
        Me.chkSendEmail.TabIndex = 23
        Me.chkSendEmail.Text = "Send Email"
        '
        'chkNextAction
        '
        Me.chkNextAction.BackColor = System.Drawing.Color.Transparent
        Me.chkNextAction.BackColorInternal = System.Drawing.Color.Transparent
        Me.chkNextAction.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkNextAction.Checked = True
        Me.chkNextAction.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkNextAction.Location = New System.Drawing.Point(411, 30)
        Me.chkNextAction.Name = "chkNextAction"
        Me.chkNextAction.Size = New System.Drawing.Size(130, 20)
        Me.chkNextAction.TabIndex = 22
        Me.chkNextAction.Text = "Record Next Action"
        '
        'txtAction2
        '
        Me.txtAction2.AcceptsReturn = True
        Me.txtAction2.AlwaysInEditMode = True
        Me.txtAction2.ButtonText = Nothing
        Me.txtAction2.ForceUpperCase = False
        Me.txtAction2.HasButton = False
        Me.txtAction2.IsHyperlink = False
        Me.txtAction2.Location = New System.Drawing.Point(111, 114)
        Me.txtAction2.MaxLength = 350
        Me.txtAction2.Multiline = True
        Me.txtAction2.MultiLineDropDown = False
        Me.txtAction2.MultiLineDropDownRowSpan = CType(0, Byte)
        Me.txtAction2.MultiLineNormal = True
        Me.txtAction2.Name = "txtAction2"
        Me.txtAction2.Scrollbars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtAction2.ShowOverflowIndicator = True
        Me.txtAction2.Size = New System.Drawing.Size(430, 74)
        Me.txtAction2.TabIndex = 9
        '
        'UltraLabel5
        '
        Me.UltraLabel5.Location = New System.Drawing.Point(21, 114)
        Me.UltraLabel5.Name = "UltraLabel5"
        Me.UltraLabel5.Size = New System.Drawing.Size(84, 22)
        Me.UltraLabel5.TabIndex = 8
        Me.UltraLabel5.Text = "Action"
        '
        'UltraLabel6
        '
        Me.UltraLabel6.Location = New System.Drawing.Point(21, 86)
        Me.UltraLabel6.Name = "UltraLabel6"
        Me.UltraLabel6.Size = New System.Drawing.Size(84, 22)
        Me.UltraLabel6.TabIndex = 7
        Me.UltraLabel6.Text = "Date / Time"
        '
        'dtpDateTime2
        '
        Me.dtpDateTime2.FormatString = "ddd d/MM/yyyy HH:mm"
        Me.dtpDateTime2.Location = New System.Drawing.Point(111, 86)
        Me.dtpDateTime2.MaskInput = "{LOC}dd/mm/yyyy hh:mm"
        Me.dtpDateTime2.Name = "dtpDateTime2"
        Me.dtpDateTime2.Size = New System.Drawing.Size(175, 22)
        Me.dtpDateTime2.TabIndex = 6
        '
        'UltraLabel7
        '
        Me.UltraLabel7.Location = New System.Drawing.Point(21, 58)
        Me.UltraLabel7.Name = "UltraLabel7"
        Me.UltraLabel7.Size = New System.Drawing.Size(84, 22)
        Me.UltraLabel7.TabIndex = 5
        Me.UltraLabel7.Text = "Action Type"
        '
        'ddlActionType2
        '
        Me.ddlActionType2.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.ddlActionType2.Location = New System.Drawing.Point(111, 58)
        Me.ddlActionType2.MaxDropDownItems = 15
        Me.ddlActionType2.Name = "ddlActionType2"
        Me.ddlActionType2.ShowOverflowIndicator = True
        Me.ddlActionType2.Size = New System.Drawing.Size(175, 22)
        Me.ddlActionType2.TabIndex = 4
        '
        'UltraLabel8
        '
        Me.UltraLabel8.Location = New System.Drawing.Point(21, 30)
        Me.UltraLabel8.Name = "UltraLabel8"
        Me.UltraLabel8.Size = New System.Drawing.Size(84, 22)
        Me.UltraLabel8.TabIndex = 3
        Me.UltraLabel8.Text = "User"
        '
        'ddlUser2
        '
        Me.ddlUser2.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.ddlUser2.Location = New System.Drawing.Point(111, 30)
        Me.ddlUser2.MaxDropDownItems = 15
        Me.ddlUser2.Name = "ddlUser2"
        Me.ddlUser2.ShowOverflowIndicator = True
        Me.ddlUser2.Size = New System.Drawing.Size(175, 22)
        Me.ddlUser2.TabIndex = 2
        '
        'ultraCalendarInfo1
        '
        Me.ultraCalendarInfo1.AllowRecurringAppointments = True
        '
        'Action
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(585, 512)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnAccept)
        Me.Name = "Action"
        Me.Text = "Action"
        Me.Controls.SetChildIndex(Me.btnClose, 0)
        Me.Controls.SetChildIndex(Me.btnAccept, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.GroupBox2, 0)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.txtAction1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtpDateTime1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ddlActionType1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ddlUser1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.txtAction2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtpDateTime2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ddlActionType2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ddlUser2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnAccept As briteZo.talvilixButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents UltraLabel4 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel3 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents dtpDateTime1 As briteZo.talvilixUserControls.talvilixDatePicker
    Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents ddlActionType1 As briteZo.talvilixUserControls.talvilixDropDownList
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents ddlUser1 As briteZo.talvilixUserControls.talvilixDropDownList
    Friend WithEvents txtAction1 As briteZo.talvilixUserControls.talvilixTextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtAction2 As briteZo.talvilixUserControls.talvilixTextBox
    Friend WithEvents UltraLabel5 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel6 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents dtpDateTime2 As briteZo.talvilixUserControls.talvilixDatePicker
    Friend WithEvents UltraLabel7 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents ddlActionType2 As briteZo.talvilixUserControls.talvilixDropDownList
    Friend WithEvents UltraLabel8 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents ddlUser2 As briteZo.talvilixUserControls.talvilixDropDownList
    Friend WithEvents lblAppObject As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents chkNextAction As briteZo.talvilixUserControls.talvilixCheckBox
    Friend WithEvents chkToDo As briteZo.talvilixUserControls.talvilixCheckBox
    Friend WithEvents chkSendEmail As briteZo.talvilixUserControls.talvilixCheckBox
    Friend WithEvents chkAddToScheduler As briteZo.talvilixUserControls.talvilixCheckBox
    Friend WithEvents ultraCalendarInfo1 As Infragistics.Win.UltraWinSchedule.UltraCalendarInfo
End Class
End Namespace
