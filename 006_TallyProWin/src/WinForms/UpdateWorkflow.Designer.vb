Imports Infragistics.Win.Misc
Imports briteZo
Imports briteZo.talvilixUserControls

Namespace WinForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UpdateWorkflow
    Inherits briteZoForms.talvilixPopup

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
        Me.btnAccept = New briteZo.talvilixButton()
        Me.lblActualKey = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel()
        Me.dtpActionDate = New briteZo.talvilixUserControls.talvilixDatePicker()
        Me.ddlActionUser = New briteZo.talvilixUserControls.talvilixDropDownList()
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel3 = New Infragistics.Win.Misc.UltraLabel()
        Me.ddlActionDue = New briteZo.talvilixUserControls.talvilixDropDownList()
        Me.UltraLabel4 = New Infragistics.Win.Misc.UltraLabel()
        Me.ddlAction = New briteZo.talvilixUserControls.talvilixDropDownList()
        Me.UltraLabel5 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtComments = New briteZo.talvilixUserControls.talvilixTextBox()
        Me.chkDates = New briteZo.talvilixUserControls.talvilixCheckBox()
        Me.UltraLabel6 = New Infragistics.Win.Misc.UltraLabel()
        CType(Me.dtpActionDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ddlActionUser, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ddlActionDue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ddlAction, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtComments, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(354, 336)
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
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.HorizontalBump
        Me.btnAccept.HotTrackAppearance = Appearance2
        Me.btnAccept.Location = New System.Drawing.Point(273, 336)
        Me.btnAccept.Name = "btnAccept"
        Me.btnAccept.Size = New System.Drawing.Size(75, 23)
        Me.btnAccept.TabIndex = 12
        Me.btnAccept.Text = "{Accept}"
        Me.btnAccept.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAccept.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAccept.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'lblActualKey
        '
        Me.lblActualKey.Location = New System.Drawing.Point(12, 337)
        Me.lblActualKey.Name = "lblActualKey"
        Me.lblActualKey.Size = New System.Drawing.Size(84, 22)
        Me.lblActualKey.TabIndex = 15
        Me.lblActualKey.Text = "ActualKey"
        Me.lblActualKey.Visible = False
        '
        'UltraLabel1
        '
        Me.UltraLabel1.Location = New System.Drawing.Point(22, 57)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(84, 22)
        Me.UltraLabel1.TabIndex = 16
        Me.UltraLabel1.Text = "Action Date"
        '
        'dtpActionDate
        '
        Me.dtpActionDate.FormatString = "d/MM/yyyy"
        Me.dtpActionDate.Location = New System.Drawing.Point(112, 57)
        Me.dtpActionDate.MaskInput = "{LOC}dd/mm/yyyy"
        Me.dtpActionDate.Name = "dtpActionDate"
        Me.dtpActionDate.Size = New System.Drawing.Size(142, 22)
        Me.dtpActionDate.TabIndex = 18
        '
        'ddlActionUser
        '
        Me.ddlActionUser.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.ddlActionUser.Location = New System.Drawing.Point(112, 95)
        Me.ddlActionUser.MaxDropDownItems = 15
        Me.ddlActionUser.Name = "ddlActionUser"
        Me.ddlActionUser.ShowOverflowIndicator = True
        Me.ddlActionUser.Size = New System.Drawing.Size(236, 22)
        Me.ddlActionUser.TabIndex = 19
        '
        'UltraLabel2
        '
        Me.UltraLabel2.Location = New System.Drawing.Point(22, 95)
        Me.UltraLabel2.Name = "UltraLabel2"
        Me.UltraLabel2.Size = New System.Drawing.Size(84, 22)
        Me.UltraLabel2.TabIndex = 17
        Me.UltraLabel2.Text = "Action User"
        '
        'UltraLabel3
        '
        Me.UltraLabel3.Location = New System.Drawing.Point(22, 133)
        Me.UltraLabel3.Name = "UltraLabel3"
        Me.UltraLabel3.Size = New System.Drawing.Size(74, 22)
        Me.UltraLabel3.TabIndex = 21
        Me.UltraLabel3.Text = "Action Due"
        '
        'ddlActionDue
        '
        Me.ddlActionDue.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.ddlActionDue.Location = New System.Drawing.Point(112, 133)
        Me.ddlActionDue.MaxDropDownItems = 15
        Me.ddlActionDue.Name = "ddlActionDue"
        Me.ddlActionDue.ShowOverflowIndicator = True
        Me.ddlActionDue.Size = New System.Drawing.Size(236, 22)
        Me.ddlActionDue.TabIndex = 22
        '
        'UltraLabel4
        '
        Me.UltraLabel4.Location = New System.Drawing.Point(22, 172)
        Me.UltraLabel4.Name = "UltraLabel4"
        Me.UltraLabel4.Size = New System.Drawing.Size(84, 22)
        Me.UltraLabel4.TabIndex = 23
        Me.UltraLabel4.Text = "Action"
        '
        'ddlAction
        '
        Me.ddlAction.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.ddlAction.Location = New System.Drawing.Point(112, 172)
        Me.ddlAction.MaxDropDownItems = 15
        Me.ddlAction.Name = "ddlAction"
        Me.ddlAction.ShowOverflowIndicator = True
        Me.ddlAction.Size = New System.Drawing.Size(236, 22)
        Me.ddlAction.TabIndex = 24
        '
        'UltraLabel5
        '
        Me.UltraLabel5.Location = New System.Drawing.Point(22, 209)
        Me.UltraLabel5.Name = "UltraLabel5"
        Me.UltraLabel5.Size = New System.Drawing.Size(84, 22)
        Me.UltraLabel5.TabIndex = 25
        Me.UltraLabel5.Text = "Comments"
        '
        'txtComments
        '
        Me.txtComments.AcceptsReturn = True
        Me.txtComments.AlwaysInEditMode = True
        Me.txtComments.ButtonText = Nothing
        Me.txtComments.ForceUpperCase = False
        Me.txtComments.HasButton = False
        Me.txtComments.IsHyperlink = False
        Me.txtComments.Location = New System.Drawing.Point(112, 209)
        Me.txtComments.MaxLength = 500
        Me.txtComments.Multiline = True
        Me.txtComments.MultiLineDropDown = False
        Me.txtComments.MultiLineDropDownRowSpan = CType(0, Byte)
        Me.txtComments.MultiLineNormal = True
        Me.txtComments.Name = "txtComments"
        Me.txtComments.Scrollbars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtComments.ShowOverflowIndicator = True
        Me.txtComments.Size = New System.Drawing.Size(299, 74)
        Me.txtComments.TabIndex = 26
        '
        'chkDates
        '
        Me.chkDates.BackColor = System.Drawing.Color.Transparent
        Me.chkDates.BackColorInternal = System.Drawing.Color.Transparent
        Me.chkDates.Location = New System.Drawing.Point(112, 297)
        Me.chkDates.Name = "chkDates"
        Me.chkDates.Size = New System.Drawing.Size(120, 20)
        Me.chkDates.TabIndex = 27
        '
        'UltraLabel6
        '
        Me.UltraLabel6.Location = New System.Drawing.Point(22, 295)
        Me.UltraLabel6.Name = "UltraLabel6"
        Me.UltraLabel6.Size = New System.Drawing.Size(84, 28)
        Me.UltraLabel6.TabIndex = 28
        Me.UltraLabel6.Text = "Recalculate Dates"
        '
        'UpdateWorkflow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(435, 365)
        Me.Controls.Add(Me.lblActualKey)
        Me.Controls.Add(Me.UltraLabel6)
        Me.Controls.Add(Me.chkDates)
        Me.Controls.Add(Me.txtComments)
        Me.Controls.Add(Me.btnAccept)
        Me.Controls.Add(Me.UltraLabel5)
        Me.Controls.Add(Me.UltraLabel4)
        Me.Controls.Add(Me.ddlAction)
        Me.Controls.Add(Me.UltraLabel3)
        Me.Controls.Add(Me.ddlActionDue)
        Me.Controls.Add(Me.dtpActionDate)
        Me.Controls.Add(Me.UltraLabel1)
        Me.Controls.Add(Me.UltraLabel2)
        Me.Controls.Add(Me.ddlActionUser)
        Me.Name = "UpdateWorkflow"
        Me.Text = "Update Workflow Phase"
        Me.Controls.SetChildIndex(Me.ddlActionUser, 0)
        Me.Controls.SetChildIndex(Me.UltraLabel2, 0)
        Me.Controls.SetChildIndex(Me.UltraLabel1, 0)
        Me.Controls.SetChildIndex(Me.dtpActionDate, 0)
        Me.Controls.SetChildIndex(Me.btnClose, 0)
        Me.Controls.SetChildIndex(Me.ddlActionDue, 0)
        Me.Controls.SetChildIndex(Me.UltraLabel3, 0)
        Me.Controls.SetChildIndex(Me.ddlAction, 0)
        Me.Controls.SetChildIndex(Me.UltraLabel4, 0)
        Me.Controls.SetChildIndex(Me.UltraLabel5, 0)
        Me.Controls.SetChildIndex(Me.btnAccept, 0)
        Me.Controls.SetChildIndex(Me.txtComments, 0)
        Me.Controls.SetChildIndex(Me.chkDates, 0)
        Me.Controls.SetChildIndex(Me.UltraLabel6, 0)
        Me.Controls.SetChildIndex(Me.lblActualKey, 0)
        CType(Me.dtpActionDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ddlActionUser, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ddlActionDue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ddlAction, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtComments, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnAccept As briteZo.talvilixButton
    Friend WithEvents lblActualKey As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents dtpActionDate As briteZo.talvilixUserControls.talvilixDatePicker
    Friend WithEvents ddlActionUser As briteZo.talvilixUserControls.talvilixDropDownList
    Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel3 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents ddlActionDue As briteZo.talvilixUserControls.talvilixDropDownList
    Friend WithEvents UltraLabel4 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents ddlAction As briteZo.talvilixUserControls.talvilixDropDownList
    Friend WithEvents UltraLabel5 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtComments As briteZo.talvilixUserControls.talvilixTextBox
    Friend WithEvents chkDates As briteZo.talvilixUserControls.talvilixCheckBox
    Friend WithEvents UltraLabel6 As Infragistics.Win.Misc.UltraLabel
End Class
End Namespace
