Namespace WinForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NewDocument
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
        Dim ValueListItem1 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem2 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim EditorButton1 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton()
        Me.btnAccept = New briteZo.cslButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lblFilterIndex = New Infragistics.Win.Misc.UltraLabel()
        Me.rblSelect = New Infragistics.Win.UltraWinEditors.UltraOptionSet()
        Me.ddlStandardDocuments = New briteZo.cslUserControls.cslDropDownList()
        Me.txtFileName = New briteZo.cslUserControls.cslTextBox()
        Me.lblAppObject = New Infragistics.Win.Misc.UltraLabel()
        Me.lblDocPath = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txtAuthor = New briteZo.cslUserControls.cslTextBox()
        Me.chkNextAction = New briteZo.cslUserControls.cslCheckBox()
        Me.txtTitle = New briteZo.cslUserControls.cslTextBox()
        Me.UltraLabel6 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel7 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel8 = New Infragistics.Win.Misc.UltraLabel()
        Me.fleOpenFile = New System.Windows.Forms.OpenFileDialog()
        Me.GroupBox1.SuspendLayout()
        CType(Me.rblSelect, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ddlStandardDocuments, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFileName, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.txtAuthor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(454, 319)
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
        Me.btnAccept.Location = New System.Drawing.Point(373, 319)
        Me.btnAccept.Name = "btnAccept"
        Me.btnAccept.Size = New System.Drawing.Size(75, 23)
        Me.btnAccept.TabIndex = 11
        Me.btnAccept.Text = "{Accept}"
        Me.btnAccept.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAccept.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAccept.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblFilterIndex)
        Me.GroupBox1.Controls.Add(Me.rblSelect)
        Me.GroupBox1.Controls.Add(Me.ddlStandardDocuments)
        Me.GroupBox1.Controls.Add(Me.txtFileName)
        Me.GroupBox1.Controls.Add(Me.lblAppObject)
        Me.GroupBox1.Controls.Add(Me.lblDocPath)
        Me.GroupBox1.Controls.Add(Me.UltraLabel1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 37)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(510, 131)
        Me.GroupBox1.TabIndex = 12
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "File"
        '
        'lblFilterIndex
        '
        Me.lblFilterIndex.Location = New System.Drawing.Point(363, 49)
        Me.lblFilterIndex.Name = "lblFilterIndex"
        Me.lblFilterIndex.Size = New System.Drawing.Size(84, 22)
        Me.lblFilterIndex.TabIndex = 32
        Me.lblFilterIndex.Text = "0"
        Me.lblFilterIndex.Visible = False
        '
        'rblSelect
        '
        Me.rblSelect.BackColor = System.Drawing.Color.Transparent
        Me.rblSelect.BackColorInternal = System.Drawing.Color.Transparent
        Me.rblSelect.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.rblSelect.CheckedIndex = 0
        ValueListItem1.DataValue = "F"
        ValueListItem1.DisplayText = "External File"
        ValueListItem2.DataValue = "D"
        ValueListItem2.DisplayText = "Standard Document"
        Me.rblSelect.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem1, ValueListItem2})
        Me.rblSelect.ItemSpacingVertical = 7
        Me.rblSelect.Location = New System.Drawing.Point(111, 29)
        Me.rblSelect.Name = "rblSelect"
        Me.rblSelect.Size = New System.Drawing.Size(185, 51)
        Me.rblSelect.TabIndex = 31
        Me.rblSelect.Text = "External File"
        '
        'ddlStandardDocuments
        '
        Me.ddlStandardDocuments.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.ddlStandardDocuments.Location = New System.Drawing.Point(111, 86)
        Me.ddlStandardDocuments.MaxDropDownItems = 15
        Me.ddlStandardDocuments.Name = "ddlStandardDocuments"
        Me.ddlStandardDocuments.ShowOverflowIndicator = True
        Me.ddlStandardDocuments.Size = New System.Drawing.Size(238, 22)
        Me.ddlStandardDocuments.TabIndex = 12
        Me.ddlStandardDocuments.Visible = False
        '
        'txtFileName
        '
        Me.txtFileName.AcceptsReturn = True
        EditorButton1.Text = "..."
        Me.txtFileName.ButtonsRight.Add(EditorButton1)
        Me.txtFileName.ForceUpperCase = False
        Me.txtFileName.IsHyperlink = False
        Me.txtFileName.Location = New System.Drawing.Point(111, 86)
        Me.txtFileName.MaxLength = 350
        Me.txtFileName.MultiLineDropDown = False
        Me.txtFileName.MultiLineDropDownRowSpan = CType(0, Byte)
        Me.txtFileName.MultiLineNormal = False
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.ShowOverflowIndicator = True
        Me.txtFileName.Size = New System.Drawing.Size(375, 22)
        Me.txtFileName.TabIndex = 11
        '
        'lblAppObject
        '
        Me.lblAppObject.Location = New System.Drawing.Point(363, 30)
        Me.lblAppObject.Name = "lblAppObject"
        Me.lblAppObject.Size = New System.Drawing.Size(84, 22)
        Me.lblAppObject.TabIndex = 10
        Me.lblAppObject.Text = "AppObject"
        Me.lblAppObject.Visible = False
        '
        'lblDocPath
        '
        Me.lblDocPath.Location = New System.Drawing.Point(21, 86)
        Me.lblDocPath.Name = "lblDocPath"
        Me.lblDocPath.Size = New System.Drawing.Size(84, 22)
        Me.lblDocPath.TabIndex = 7
        Me.lblDocPath.Text = "File Name"
        '
        'UltraLabel1
        '
        Me.UltraLabel1.Location = New System.Drawing.Point(21, 30)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(84, 22)
        Me.UltraLabel1.TabIndex = 3
        Me.UltraLabel1.Text = "Source"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtAuthor)
        Me.GroupBox2.Controls.Add(Me.chkNextAction)
        Me.GroupBox2.Controls.Add(Me.txtTitle)
        Me.GroupBox2.Controls.Add(Me.UltraLabel6)
        Me.GroupBox2.Controls.Add(Me.UltraLabel7)
        Me.GroupBox2.Controls.Add(Me.UltraLabel8)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 174)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(510, 123)
        Me.GroupBox2.TabIndex = 13
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Details"
        '
        'txtAuthor
        '
        Me.txtAuthor.AcceptsReturn = True
        Me.txtAuthor.ForceUpperCase = False
        Me.txtAuthor.IsHyperlink = False
        Me.txtAuthor.Location = New System.Drawing.Point(111, 58)
        Me.txtAuthor.MaxLength = 350
        Me.txtAuthor.MultiLineDropDown = False
        Me.txtAuthor.MultiLineDropDownRowSpan = CType(0, Byte)
        Me.txtAuthor.MultiLineNormal = False
        Me.txtAuthor.Name = "txtAuthor"
        Me.txtAuthor.ShowOverflowIndicator = True
        Me.txtAuthor.Size = New System.Drawing.Size(238, 22)
        Me.txtAuthor.TabIndex = 23
        '
        'chkNextAction
        '
        Me.chkNextAction.BackColor = System.Drawing.Color.Transparent
        Me.chkNextAction.BackColorInternal = System.Drawing.Color.Transparent
        Me.chkNextAction.Location = New System.Drawing.Point(111, 86)
        Me.chkNextAction.Name = "chkNextAction"
        Me.chkNextAction.Size = New System.Drawing.Size(120, 20)
        Me.chkNextAction.TabIndex = 22
        Me.chkNextAction.Visible = False
        '
        'txtTitle
        '
        Me.txtTitle.AcceptsReturn = True
        Me.txtTitle.ForceUpperCase = False
        Me.txtTitle.IsHyperlink = False
        Me.txtTitle.Location = New System.Drawing.Point(111, 30)
        Me.txtTitle.MaxLength = 350
        Me.txtTitle.MultiLineDropDown = False
        Me.txtTitle.MultiLineDropDownRowSpan = CType(0, Byte)
        Me.txtTitle.MultiLineNormal = False
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.ShowOverflowIndicator = True
        Me.txtTitle.Size = New System.Drawing.Size(375, 22)
        Me.txtTitle.TabIndex = 9
        '
        'UltraLabel6
        '
        Me.UltraLabel6.Location = New System.Drawing.Point(21, 86)
        Me.UltraLabel6.Name = "UltraLabel6"
        Me.UltraLabel6.Size = New System.Drawing.Size(84, 22)
        Me.UltraLabel6.TabIndex = 7
        Me.UltraLabel6.Text = "Set As Default"
        Me.UltraLabel6.Visible = False
        '
        'UltraLabel7
        '
        Me.UltraLabel7.Location = New System.Drawing.Point(21, 58)
        Me.UltraLabel7.Name = "UltraLabel7"
        Me.UltraLabel7.Size = New System.Drawing.Size(84, 22)
        Me.UltraLabel7.TabIndex = 5
        Me.UltraLabel7.Text = "Author"
        '
        'UltraLabel8
        '
        Me.UltraLabel8.Location = New System.Drawing.Point(21, 30)
        Me.UltraLabel8.Name = "UltraLabel8"
        Me.UltraLabel8.Size = New System.Drawing.Size(84, 22)
        Me.UltraLabel8.TabIndex = 3
        Me.UltraLabel8.Text = "Title"
        '
        'NewDocument
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(535, 348)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnAccept)
        Me.Name = "NewDocument"
        Me.Text = "New Document"
        Me.Controls.SetChildIndex(Me.btnClose, 0)
        Me.Controls.SetChildIndex(Me.btnAccept, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.GroupBox2, 0)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.rblSelect, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ddlStandardDocuments, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFileName, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.txtAuthor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTitle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnAccept As briteZo.cslButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblDocPath As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtTitle As briteZo.cslUserControls.cslTextBox
    Friend WithEvents UltraLabel6 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel7 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel8 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblAppObject As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents chkNextAction As briteZo.cslUserControls.cslCheckBox
    Friend WithEvents txtAuthor As briteZo.cslUserControls.cslTextBox
    Friend WithEvents txtFileName As briteZo.cslUserControls.cslTextBox
    Friend WithEvents ddlStandardDocuments As briteZo.cslUserControls.cslDropDownList
    Friend WithEvents rblSelect As Infragistics.Win.UltraWinEditors.UltraOptionSet
    Friend WithEvents fleOpenFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lblFilterIndex As Infragistics.Win.Misc.UltraLabel
End Class
End Namespace
