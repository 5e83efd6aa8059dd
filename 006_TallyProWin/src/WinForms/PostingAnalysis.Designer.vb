Namespace WinForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PostingAnalysis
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
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance38 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance53 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance56 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance59 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance60 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance61 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance62 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.btnAccept = New briteZo.cslButton()
        Me.grdAnalysis = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.gcbCodes = New briteZo.cslUserControls.cslGridComboBox()
        Me.lblCodes = New Infragistics.Win.Misc.UltraLabel()
        Me.btnDeleteRow = New briteZo.cslButton()
        CType(Me.grdAnalysis, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcbCodes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(361, 309)
        Me.btnClose.TabIndex = 6
        '
        'btnAccept
        '
        Me.btnAccept.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance6.BackColor = System.Drawing.Color.White
        Appearance6.BackColor2 = System.Drawing.Color.DarkGray
        Appearance6.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance6.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnAccept.Appearance = Appearance6
        Me.btnAccept.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance8.BackColor = System.Drawing.Color.Silver
        Appearance8.BackColor2 = System.Drawing.Color.White
        Appearance8.BackGradientStyle = Infragistics.Win.GradientStyle.VerticalBump
        Me.btnAccept.HotTrackAppearance = Appearance8
        Me.btnAccept.Location = New System.Drawing.Point(280, 309)
        Me.btnAccept.Name = "btnAccept"
        Me.btnAccept.Size = New System.Drawing.Size(75, 23)
        Me.btnAccept.TabIndex = 5
        Me.btnAccept.Text = "Accept"
        Me.btnAccept.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAccept.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnAccept.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'grdAnalysis
        '
        Appearance38.BackColor = System.Drawing.SystemColors.Window
        Appearance38.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.grdAnalysis.DisplayLayout.Appearance = Appearance38
        Me.grdAnalysis.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.grdAnalysis.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance53.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance53.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance53.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance53.BorderColor = System.Drawing.SystemColors.Window
        Me.grdAnalysis.DisplayLayout.GroupByBox.Appearance = Appearance53
        Appearance56.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdAnalysis.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance56
        Me.grdAnalysis.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance59.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance59.BackColor2 = System.Drawing.SystemColors.Control
        Appearance59.BackGradientStyle = Infragistics.Win.GradientStyle.Elliptical
        Appearance59.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdAnalysis.DisplayLayout.GroupByBox.PromptAppearance = Appearance59
        Me.grdAnalysis.DisplayLayout.MaxColScrollRegions = 1
        Me.grdAnalysis.DisplayLayout.MaxRowScrollRegions = 1
        Appearance60.BackColor = System.Drawing.SystemColors.Window
        Appearance60.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grdAnalysis.DisplayLayout.Override.ActiveCellAppearance = Appearance60
        Appearance61.BackColor = System.Drawing.SystemColors.HighlightText
        Appearance61.ForeColor = System.Drawing.SystemColors.MenuText
        Me.grdAnalysis.DisplayLayout.Override.ActiveRowAppearance = Appearance61
        Me.grdAnalysis.DisplayLayout.Override.AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.NotAllowed
        Me.grdAnalysis.DisplayLayout.Override.AllowColSwapping = Infragistics.Win.UltraWinGrid.AllowColSwapping.NotAllowed
        Me.grdAnalysis.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.grdAnalysis.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance62.BackColor = System.Drawing.SystemColors.Window
        Me.grdAnalysis.DisplayLayout.Override.CardAreaAppearance = Appearance62
        Appearance1.BorderColor = System.Drawing.Color.Silver
        Appearance1.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.grdAnalysis.DisplayLayout.Override.CellAppearance = Appearance1
        Me.grdAnalysis.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.grdAnalysis.DisplayLayout.Override.CellPadding = 0
        Appearance2.BackColor = System.Drawing.SystemColors.Control
        Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance2.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Elliptical
        Appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.grdAnalysis.DisplayLayout.Override.GroupByRowAppearance = Appearance2
        Appearance3.TextHAlignAsString = "Left"
        Me.grdAnalysis.DisplayLayout.Override.HeaderAppearance = Appearance3
        Me.grdAnalysis.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance4.BackColor = System.Drawing.SystemColors.Window
        Appearance4.BorderColor = System.Drawing.Color.Silver
        Me.grdAnalysis.DisplayLayout.Override.RowAppearance = Appearance4
        Me.grdAnalysis.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance5.BackColor = System.Drawing.SystemColors.ControlLight
        Me.grdAnalysis.DisplayLayout.Override.TemplateAddRowAppearance = Appearance5
        Me.grdAnalysis.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.grdAnalysis.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.grdAnalysis.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdAnalysis.Location = New System.Drawing.Point(0, 31)
        Me.grdAnalysis.Name = "grdAnalysis"
        Me.grdAnalysis.Size = New System.Drawing.Size(442, 270)
        Me.grdAnalysis.TabIndex = 11
        Me.grdAnalysis.Text = "UltraGrid1"
        '
        'gcbCodes
        '
        Me.gcbCodes.AllowNull = False
        Appearance9.BackColor = System.Drawing.SystemColors.Window
        Appearance9.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.gcbCodes.DisplayLayout.Appearance = Appearance9
        Me.gcbCodes.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
        Me.gcbCodes.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.gcbCodes.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance10.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance10.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance10.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance10.BorderColor = System.Drawing.SystemColors.Window
        Me.gcbCodes.DisplayLayout.GroupByBox.Appearance = Appearance10
        Appearance11.ForeColor = System.Drawing.SystemColors.GrayText
        Me.gcbCodes.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance11
        Me.gcbCodes.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance12.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance12.BackColor2 = System.Drawing.SystemColors.Control
        Appearance12.BackGradientStyle = Infragistics.Win.GradientStyle.Elliptical
        Appearance12.ForeColor = System.Drawing.SystemColors.GrayText
        Me.gcbCodes.DisplayLayout.GroupByBox.PromptAppearance = Appearance12
        Me.gcbCodes.DisplayLayout.MaxColScrollRegions = 1
        Me.gcbCodes.DisplayLayout.MaxRowScrollRegions = 1
        Appearance13.BackColor = System.Drawing.SystemColors.Window
        Appearance13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.gcbCodes.DisplayLayout.Override.ActiveCellAppearance = Appearance13
        Appearance14.BackColor = System.Drawing.SystemColors.Highlight
        Appearance14.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.gcbCodes.DisplayLayout.Override.ActiveRowAppearance = Appearance14
        Me.gcbCodes.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.gcbCodes.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance15.BackColor = System.Drawing.SystemColors.Window
        Me.gcbCodes.DisplayLayout.Override.CardAreaAppearance = Appearance15
        Appearance16.BorderColor = System.Drawing.Color.Silver
        Appearance16.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.gcbCodes.DisplayLayout.Override.CellAppearance = Appearance16
        Me.gcbCodes.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.gcbCodes.DisplayLayout.Override.CellPadding = 0
        Appearance17.BackColor = System.Drawing.SystemColors.Control
        Appearance17.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance17.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance17.BackGradientStyle = Infragistics.Win.GradientStyle.Elliptical
        Appearance17.BorderColor = System.Drawing.SystemColors.Window
        Me.gcbCodes.DisplayLayout.Override.GroupByRowAppearance = Appearance17
        Appearance18.TextHAlignAsString = "Left"
        Me.gcbCodes.DisplayLayout.Override.HeaderAppearance = Appearance18
        Me.gcbCodes.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.gcbCodes.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance19.BackColor = System.Drawing.SystemColors.Window
        Appearance19.BorderColor = System.Drawing.Color.Silver
        Me.gcbCodes.DisplayLayout.Override.RowAppearance = Appearance19
        Me.gcbCodes.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance20.BackColor = System.Drawing.SystemColors.ControlLight
        Me.gcbCodes.DisplayLayout.Override.TemplateAddRowAppearance = Appearance20
        Me.gcbCodes.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.gcbCodes.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.gcbCodes.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.gcbCodes.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.gcbCodes.Location = New System.Drawing.Point(171, 127)
        Me.gcbCodes.LookupId = Nothing
        Me.gcbCodes.Name = "gcbCodes"
        Me.gcbCodes.Size = New System.Drawing.Size(103, 34)
        Me.gcbCodes.TabIndex = 14
        Me.gcbCodes.Text = "CslGridComboBox1"
        Me.gcbCodes.Visible = False
        '
        'lblCodes
        '
        Me.lblCodes.Enabled = False
        Me.lblCodes.Location = New System.Drawing.Point(190, 308)
        Me.lblCodes.Name = "lblCodes"
        Me.lblCodes.Size = New System.Drawing.Size(84, 22)
        Me.lblCodes.TabIndex = 39
        Me.lblCodes.Text = "Codes"
        Me.lblCodes.Visible = False
        '
        'btnDeleteRow
        '
        Me.btnDeleteRow.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Appearance21.BackColor = System.Drawing.Color.White
        Appearance21.BackColor2 = System.Drawing.Color.DarkGray
        Appearance21.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance21.BorderColor = System.Drawing.Color.SlateBlue
        Me.btnDeleteRow.Appearance = Appearance21
        Me.btnDeleteRow.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Appearance22.BackColor = System.Drawing.Color.Silver
        Appearance22.BackColor2 = System.Drawing.Color.White
        Appearance22.BackGradientStyle = Infragistics.Win.GradientStyle.VerticalBump
        Me.btnDeleteRow.HotTrackAppearance = Appearance22
        Me.btnDeleteRow.Location = New System.Drawing.Point(12, 309)
        Me.btnDeleteRow.Name = "btnDeleteRow"
        Me.btnDeleteRow.Size = New System.Drawing.Size(95, 23)
        Me.btnDeleteRow.TabIndex = 40
        Me.btnDeleteRow.Text = "Delete Row(s)"
        Me.btnDeleteRow.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnDeleteRow.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnDeleteRow.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'PostingAnalysis
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(442, 338)
        Me.Controls.Add(Me.btnDeleteRow)
        Me.Controls.Add(Me.lblCodes)
        Me.Controls.Add(Me.gcbCodes)
        Me.Controls.Add(Me.grdAnalysis)
        Me.Controls.Add(Me.btnAccept)
        Me.Name = "PostingAnalysis"
        Me.Text = "Posting Validation"
        Me.Controls.SetChildIndex(Me.btnClose, 0)
        Me.Controls.SetChildIndex(Me.btnAccept, 0)
        Me.Controls.SetChildIndex(Me.grdAnalysis, 0)
        Me.Controls.SetChildIndex(Me.gcbCodes, 0)
        Me.Controls.SetChildIndex(Me.lblCodes, 0)
        Me.Controls.SetChildIndex(Me.btnDeleteRow, 0)
        CType(Me.grdAnalysis, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcbCodes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnAccept As briteZo.cslButton
    Friend WithEvents grdAnalysis As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents gcbCodes As briteZo.cslUserControls.cslGridComboBox
    Friend WithEvents lblCodes As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents btnDeleteRow As briteZo.cslButton
End Class
End Namespace
