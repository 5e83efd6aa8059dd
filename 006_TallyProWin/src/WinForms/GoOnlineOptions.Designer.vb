Namespace WinForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GoOnlineOptions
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
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ValueListItem1 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem2 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.btnAccept = New briteZo.talvilixButton()
        Me.optOnlineOptions = New briteZo.talvilixOptionSet()
        Me.lblMsg = New briteZo.talvilixUserControls.talvilixLabel()
        Me.TalvilixLabel1 = New briteZo.talvilixUserControls.talvilixLabel()
        CType(Me.optOnlineOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(391, 255)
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
        Me.btnAccept.Location = New System.Drawing.Point(310, 255)
        Me.btnAccept.Name = "btnAccept"
        Me.btnAccept.Size = New System.Drawing.Size(75, 23)
        Me.btnAccept.TabIndex = 10
        Me.btnAccept.Text = "{Accept}"
        Me.btnAccept.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAccept.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAccept.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'optOnlineOptions
        '
        Me.optOnlineOptions.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.optOnlineOptions.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.optOnlineOptions.CheckedIndex = 0
        ValueListItem1.DataValue = "0"
        ValueListItem1.DisplayText = "{Sync_UseOffData}"
        ValueListItem2.DataValue = "1"
        ValueListItem2.DisplayText = "{Sync_UseOnData}"
        Me.optOnlineOptions.Items.Add(ValueListItem1)
        Me.optOnlineOptions.Items.Add(ValueListItem2)
        Me.optOnlineOptions.ItemSpacingVertical = 4
        Me.optOnlineOptions.Location = New System.Drawing.Point(106, 162)
        Me.optOnlineOptions.Name = "optOnlineOptions"
        Me.optOnlineOptions.Size = New System.Drawing.Size(255, 70)
        Me.optOnlineOptions.TabIndex = 11
        Me.optOnlineOptions.Text = "{Sync_UseOffData}"
        '
        'lblMsg
        '
        Me.lblMsg.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance3.TextVAlignAsString = "Middle"
        Me.lblMsg.Appearance = Appearance3
        Me.lblMsg.Location = New System.Drawing.Point(12, 37)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(448, 31)
        Me.lblMsg.TabIndex = 12
        Me.lblMsg.Text = "{Prmpt_SyncOnOpt}"
        '
        'TalvilixLabel1
        '
        Me.TalvilixLabel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance4.TextVAlignAsString = "Middle"
        Me.TalvilixLabel1.Appearance = Appearance4
        Me.TalvilixLabel1.Location = New System.Drawing.Point(35, 74)
        Me.TalvilixLabel1.Name = "TalvilixLabel1"
        Me.TalvilixLabel1.Size = New System.Drawing.Size(395, 74)
        Me.TalvilixLabel1.TabIndex = 13
        Me.TalvilixLabel1.Text = "{SyncOnOpt_0}" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "{SyncOnOpt_1}"
        '
        'GoOnlineOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(472, 284)
        Me.Controls.Add(Me.TalvilixLabel1)
        Me.Controls.Add(Me.lblMsg)
        Me.Controls.Add(Me.optOnlineOptions)
        Me.Controls.Add(Me.btnAccept)
        Me.Header = "{GoOnline} : {Opt_P}"
        Me.Name = "GoOnlineOptions"
        Me.Controls.SetChildIndex(Me.btnClose, 0)
        Me.Controls.SetChildIndex(Me.btnAccept, 0)
        Me.Controls.SetChildIndex(Me.optOnlineOptions, 0)
        Me.Controls.SetChildIndex(Me.lblMsg, 0)
        Me.Controls.SetChildIndex(Me.TalvilixLabel1, 0)
        CType(Me.optOnlineOptions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnAccept As briteZo.talvilixButton
    Friend WithEvents optOnlineOptions As briteZo.talvilixOptionSet
    Friend WithEvents lblMsg As briteZo.talvilixUserControls.talvilixLabel
    Friend WithEvents TalvilixLabel1 As briteZo.talvilixUserControls.talvilixLabel
End Class
End Namespace
