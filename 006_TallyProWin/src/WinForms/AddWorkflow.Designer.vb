Namespace WinForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AddWorkflow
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
        Me.btnAccept = New briteZo.cslButton()
        Me.lblDocument = New Infragistics.Win.Misc.UltraLabel()
        Me.ddlWorkflow = New briteZo.cslUserControls.cslDropDownList()
        Me.lblAppObject = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel()
        Me.dtpStartDate = New briteZo.cslUserControls.cslDatePicker()
        Me.ddlDefaultUser = New briteZo.cslUserControls.cslDropDownList()
        Me.lblObjectKey = New Infragistics.Win.Misc.UltraLabel()
        Me.pgbWorkflow = New System.Windows.Forms.ProgressBar()
        CType(Me.ddlWorkflow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtpStartDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ddlDefaultUser, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(354, 187)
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
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.ForwardDiagonal
        Me.btnAccept.HotTrackAppearance = Appearance2
        Me.btnAccept.Location = New System.Drawing.Point(273, 187)
        Me.btnAccept.Name = "btnAccept"
        Me.btnAccept.Size = New System.Drawing.Size(75, 23)
        Me.btnAccept.TabIndex = 12
        Me.btnAccept.Text = "{Accept}"
        Me.btnAccept.UseFlatMode = Infragistics.Win.DefaultableBoolean.True
        Me.btnAccept.UseHotTracking = Infragistics.Win.DefaultableBoolean.True
        Me.btnAccept.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'lblDocument
        '
        Me.lblDocument.Location = New System.Drawing.Point(22, 56)
        Me.lblDocument.Name = "lblDocument"
        Me.lblDocument.Size = New System.Drawing.Size(84, 22)
        Me.lblDocument.TabIndex = 14
        Me.lblDocument.Text = "Workflow"
        '
        'ddlWorkflow
        '
        Me.ddlWorkflow.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.ddlWorkflow.Location = New System.Drawing.Point(112, 56)
        Me.ddlWorkflow.MaxDropDownItems = 15
        Me.ddlWorkflow.Name = "ddlWorkflow"
        Me.ddlWorkflow.ShowOverflowIndicator = True
        Me.ddlWorkflow.Size = New System.Drawing.Size(287, 22)
        Me.ddlWorkflow.TabIndex = 13
        '
        'lblAppObject
        '
        Me.lblAppObject.Location = New System.Drawing.Point(22, 195)
        Me.lblAppObject.Name = "lblAppObject"
        Me.lblAppObject.Size = New System.Drawing.Size(84, 22)
        Me.lblAppObject.TabIndex = 15
        Me.lblAppObject.Text = "AppObject"
        Me.lblAppObject.Visible = False
        '
        'UltraLabel1
        '
        Me.UltraLabel1.Location = New System.Drawing.Point(22, 95)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(84, 22)
        Me.UltraLabel1.TabIndex = 16
        Me.UltraLabel1.Text = "Start Date"
        '
        'UltraLabel2
        '
        Me.UltraLabel2.Location = New System.Drawing.Point(22, 133)
        Me.UltraLabel2.Name = "UltraLabel2"
        Me.UltraLabel2.Size = New System.Drawing.Size(84, 22)
        Me.UltraLabel2.TabIndex = 17
        Me.UltraLabel2.Text = "Default User"
        '
        'dtpStartDate
        '
        Me.dtpStartDate.FormatString = "d/MM/yyyy"
        Me.dtpStartDate.Location = New System.Drawing.Point(112, 95)
        Me.dtpStartDate.MaskInput = "{LOC}dd/mm/yyyy"
        Me.dtpStartDate.Name = "dtpStartDate"
        Me.dtpStartDate.Size = New System.Drawing.Size(142, 22)
        Me.dtpStartDate.TabIndex = 18
        '
        'ddlDefaultUser
        '
        Me.ddlDefaultUser.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.ddlDefaultUser.Location = New System.Drawing.Point(112, 133)
        Me.ddlDefaultUser.MaxDropDownItems = 15
        Me.ddlDefaultUser.Name = "ddlDefaultUser"
        Me.ddlDefaultUser.ShowOverflowIndicator = True
        Me.ddlDefaultUser.Size = New System.Drawing.Size(236, 22)
        Me.ddlDefaultUser.TabIndex = 19
        '
        'lblObjectKey
        '
        Me.lblObjectKey.Location = New System.Drawing.Point(112, 194)
        Me.lblObjectKey.Name = "lblObjectKey"
        Me.lblObjectKey.Size = New System.Drawing.Size(84, 22)
        Me.lblObjectKey.TabIndex = 20
        Me.lblObjectKey.Text = "ObjectKey"
        Me.lblObjectKey.Visible = False
        '
        'pgbWorkflow
        '
        Me.pgbWorkflow.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pgbWorkflow.Location = New System.Drawing.Point(12, 186)
        Me.pgbWorkflow.Name = "pgbWorkflow"
        Me.pgbWorkflow.Size = New System.Drawing.Size(242, 23)
        Me.pgbWorkflow.TabIndex = 21
        Me.pgbWorkflow.Visible = False
        '
        'AddWorkflow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(435, 216)
        Me.Controls.Add(Me.pgbWorkflow)
        Me.Controls.Add(Me.lblObjectKey)
        Me.Controls.Add(Me.ddlDefaultUser)
        Me.Controls.Add(Me.dtpStartDate)
        Me.Controls.Add(Me.UltraLabel2)
        Me.Controls.Add(Me.UltraLabel1)
        Me.Controls.Add(Me.lblAppObject)
        Me.Controls.Add(Me.lblDocument)
        Me.Controls.Add(Me.ddlWorkflow)
        Me.Controls.Add(Me.btnAccept)
        Me.Name = "AddWorkflow"
        Me.Text = "Select Workflow"
        Me.Controls.SetChildIndex(Me.btnClose, 0)
        Me.Controls.SetChildIndex(Me.btnAccept, 0)
        Me.Controls.SetChildIndex(Me.ddlWorkflow, 0)
        Me.Controls.SetChildIndex(Me.lblDocument, 0)
        Me.Controls.SetChildIndex(Me.lblAppObject, 0)
        Me.Controls.SetChildIndex(Me.UltraLabel1, 0)
        Me.Controls.SetChildIndex(Me.UltraLabel2, 0)
        Me.Controls.SetChildIndex(Me.dtpStartDate, 0)
        Me.Controls.SetChildIndex(Me.ddlDefaultUser, 0)
        Me.Controls.SetChildIndex(Me.lblObjectKey, 0)
        Me.Controls.SetChildIndex(Me.pgbWorkflow, 0)
        CType(Me.ddlWorkflow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtpStartDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ddlDefaultUser, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnAccept As briteZo.cslButton
    Friend WithEvents lblDocument As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents ddlWorkflow As briteZo.cslUserControls.cslDropDownList
    Friend WithEvents lblAppObject As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents dtpStartDate As briteZo.cslUserControls.cslDatePicker
    Friend WithEvents ddlDefaultUser As briteZo.cslUserControls.cslDropDownList
    Friend WithEvents lblObjectKey As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents pgbWorkflow As System.Windows.Forms.ProgressBar
End Class
End Namespace
