' Implements the navigation and set-up of a five-tab report wizard whose settings live in the
' report options object _ro. On the first Shown event, SetDropDowns fills every list. Depending on
' the mode, SetReportDefinition then copies a saved definition from _ro onto the controls, and the
' wizard jumps to column selection, jumps to the output tab, or starts a new report on tab 0.
' btnNext and btnBack keep exactly one tab enabled at a time and advance only when CheckTabData
' accepts the current tab. The last tab calls ProduceReport. The column buttons move and reorder
' items in the grouped and reporting list views, except when the source is "G". SetDropDowns must
' run before SetReportDefinition, because the restore reads ddlGraphTypes.Enabled, which
' SetDropDowns sets, and sets values on lists that SetDropDowns fills.
#Region "Imports"

Imports C1.Win.C1FlexGrid
Imports C1.C1Excel
Imports C1.Win.C1Report
Imports C1.C1Preview
Imports briteZo.briteZoForms.talvilixPopup
Imports TallyProCommon.Classes
Imports TallyProCommon
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinGrid.DocumentExport

#End Region

Namespace WinForms
Partial Public Class ReportWizard2
    Inherits briteZo.briteZoForms.cslPopup

#Region "Declarations"

#End Region

#Region "Methods"

    ''' <summary>
    ''' Copies the saved definition in _ro onto the wizard controls, field by field, looking
    ''' controls up by composed names such as "chkDR" &amp; key, so every key or position in _ro
    ''' needs a control of that name in the given panel or the CType call fails.
    ''' </summary>
    Private Sub SetReportDefinition()

        Dim l As Integer
        Dim d As String
        Dim cbo As Infragistics.Win.UltraWinEditors.UltraComboEditor
        Dim r = _ro
        ' Only the first letter of the company costing type's name is used in the view-name
        ' prefix.
        Dim costingType = AppVars.ThisTpApp.CurrentTpCompany.CostingType.ToString.Substring(0, 1)
        Dim ds = _ro.DataSource
        ' View names carry a prefix "zzz" + costing letter + source + "_0_" (shared) or "_<company
        ' number>_" (company-specific), and one trailing character; e.g. with costing letter A,
        ' source R and company 7, "zzzAR_7_Sales_" becomes "Sales". SetDropDowns applies the same
        ' transform, so the text set below matches an item's display text.
        ds = ds.Replace("zzz" & costingType & _ro.Source & "_0_", "")
        ds = ds.Replace("zzz" & costingType & _ro.Source & "_" & AppVars.ThisTpApp.CurrentTpCompany.Number.ToString & "_", "")
        ' The stripped name must be non-empty, or Substring with length -1 throws.
        ds = ds.Substring(0, ds.Length - 1)
        ds = CType(AppVars.ThisApp, fenmeVex.talvilixApplication).TranslateText(ds)
        ddlDataViews.Text = ds           'SET DATA SOURCE

        ' Other currency values leave the list on whatever SetDropDowns left selected.
        If r.ReportingCurrency > 0 OrElse r.ReportingCurrency = -3 Then
            ddlCurrency.Value = r.ReportingCurrency  'SET REPORT CURRENCY
        End If
        If r.EscalationYear > 0 Then
            ddlEscalationRate.Value = r.EscalationYear  'SET ESCALATION RATE
        End If

        'SET DATA COLUMN VALUES
        For l = 1 To 5
            d = "ddlLevel" & l.ToString
            cbo = tlpData.Controls(d)

        Next


        If Not IsNothing(r.DataRows) Then
            ' Each saved data row ticks its checkbox; key 0 has only a checkbox, while keys above
            ' 0 also restore the chosen baseline in the matching ddlBaseline list.
            For Each dr As ReportOptions.DataRow In r.DataRows
                'COST BASELINES
                d = "chkDR" & dr.Key.ToString
                CType(tlpCosts1.Controls(d), briteZo.talvilixUserControls.talvilixCheckBox).Checked = True
                If dr.Key > 0 Then
                    d = "ddlBaseline" & dr.Key.ToString
                    CType(tlpCosts2.Controls(d), briteZo.talvilixUserControls.talvilixDropDownList).Value = dr.BaselineKey
                End If
            Next
        End If


        'REPORTING PERIOD
        If r.StartDate > dtpFrom.MinDate Then
            dtpFrom.Value = r.StartDate
        End If
        If r.EndDate > dtpTo.MinDate Then
            dtpTo.Value = r.EndDate
        End If
        If r.EffectiveDate > dtpEffective.MinDate Then
            dtpEffective.Value = r.EffectiveDate
        End If

        chkPositions.Checked = r.RestrictPositions

        'SET DATA OUTPUT RULES
        Dim c As Integer = 0
        If Not IsNothing(r.CalcOutputs) Then
            ' Outputs are placed by position, the first into ddlDataOutput1 and so on;
            ' SetDropDowns fills four such lists, so more saved outputs than panel controls would
            ' fail on a missing name.
            For Each co As ReportOptions.CalcOutput In r.CalcOutputs
                c += 1
                d = "ddlDataOutput" & c.ToString
                CType(tlpProduction.Controls(d), briteZo.talvilixUserControls.talvilixDropDownList).Value = co.Type
                d = "nipDataOutput" & c.ToString
                CType(tlpProduction.Controls(d), NumericUpDown).Value = co.Number
                d = "chkTotalColumn" & c.ToString
                CType(tlpProduction.Controls(d), briteZo.talvilixUserControls.talvilixCheckBox).Checked = co.TotalColumn

            Next
        End If
        ckhTotalFinalColumn.Checked = r.FinalColumn

        'output format
        If Not IsNothing(r.Format) Then
            ddlFormat.Value = r.Format
        End If


        'page header and footer
        txtHeader.Text = General.NullS(r.PageHeader)
        txtFooter.Text = General.NullS(r.PageFooter)
        ' The footer is only ever enabled here, for source "G"; other sources keep its designer
        ' state.
        If r.Source = "G" Then txtFooter.Enabled = True


        'graphics
        If Not IsNothing(r.EndGraphic) Then
            ddlGraphics.Text = r.EndGraphic
        End If

        ' _ro and r are the same object; this overrides the index 1 that the Shown handler forces
        ' for source "G".
        rblDataType.CheckedIndex = _ro.ValuesType
        chkMergeCells.Checked = _ro.MergeCells
        chkRotate.Checked = _ro.Rotate


        ' ddlGraphTypes is disabled for source "R", so the graph type is restored only for chart
        ' sources.
        If ddlGraphTypes.Enabled Then
            ddlGraphTypes.Value = r.GraphType
        End If

        ' Clears only the local alias; _ro keeps the definition.
        r = Nothing
    End Sub

    ''' <summary>
    ''' Runs its set-up once; without the _shown guard a repeated Shown would add every list item a
    ''' second time. All tabs are disabled and then exactly one is enabled for the mode. If
    ''' CheckTabData(0) fails in design mode, every tab stays disabled.
    ''' </summary>
    Private Sub ReportWizard_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown

        If _shown = True Then Exit Sub

        SetDropDowns()
        _shown = True

        ' For source "G" the grouping tab becomes a stacking tab, and the values type defaults to
        ' index 1.
        If _ro.Source = "G" Then
            tab1.Tabs(2).Text = "Stacking"
            lblGroupedColumns.Text = "Stacked Column:"
            lblReportingColumns.Enabled = False
            rblDataType.CheckedIndex = 1
        End If

        Dim cnt As Integer
        For cnt = 0 To 4
            tab1.Tabs(cnt).Enabled = False
        Next

        ' Hiding tab 3 makes both Next and Back skip between tabs 2 and 4.
        tab1.Tabs(3).Visible = False

        ' Design mode edits a saved report: the data source is fixed, so tab 0 is locked, Back is
        ' disabled and saving defaults to overwriting it.
        If IsDesignMode Then
            SetReportDefinition()
            If CheckTabData(0) Then
                SetAvailableColumns()
                tab1.Tabs(1).Enabled = True
                tab1.SelectedTab = tab1.Tabs(1)
                tab1.Tabs(0).Enabled = False
                btnBack.Enabled = False
                ddlSave.Text = "Overwrite"
            End If

            Exit Sub
        End If

        If IsRunMode Or IsAdhocMode Then
            ' Ad hoc mode goes straight to the output tab without loading a saved definition; run
            ' mode loads it first.
            If Not IsAdhocMode Then
                SetReportDefinition()
            End If
            tab1.Tabs(4).Enabled = True
            tab1.SelectedTab = tab1.Tabs(4)
            tab1.Tabs(3).Enabled = False
            btnBack.Enabled = False
            btnNext.Text = "Produce"
            Exit Sub
        End If
        ' New report: start on the data-source tab with nothing behind it.
        tab1.Tabs(0).Enabled = True
        btnBack.Enabled = False
        btnNext.Enabled = True
    End Sub

    ''' <summary>
    ''' Fills every list with its items and default selection; it adds without clearing, so it must
    ''' run only once per form.
    ''' </summary>
    Private Sub SetDropDowns()


        'DATA TAB
        Dim ct = AppVars.ThisTpApp.CurrentTpCompany.CostingType
        Dim s As String = ct.ToString.Substring(0, 1)
        Dim v = TpApp.GetReportViews(_ro.Source)
        Dim u As Integer
        Dim i As Integer
        Dim dv As String
        If Not IsNothing(v) Then
            ' A null view list leaves ddlDataViews empty.
            u = v.GetUpperBound(0)
            For i = 0 To u
                dv = v(i)
                dv = dv.Replace("zzz" & s & _ro.Source & "_0_", "")
                dv = dv.Replace("zzz" & s & _ro.Source & "_" & AppVars.ThisTpApp.CurrentTpCompany.Number.ToString & "_", "")
                dv = dv.Substring(0, dv.Length - 1)
                dv = CType(AppVars.ThisApp, fenmeVex.talvilixApplication).TranslateText(dv)

                'check for duplicates
                Dim cnt = ddlDataViews.Items.Count
                Dim chk As Boolean = False
                For y = 1 To cnt
                    If ddlDataViews.Items.Item(y - 1).DisplayText = dv Then
                        chk = True
                        Exit For
                    End If
                Next
                If chk = False Then
                    ddlDataViews.Items.Add(New Infragistics.Win.ValueListItem(v(i), dv))
                End If
            Next
        End If

        ' Reporting period defaults to the current calendar year, 1 Jan to 31 Dec.
        dtpFrom.Value = DateSerial(Year(Date.Today), 1, 1)
        dtpTo.Value = DateSerial(Year(Date.Today), 12, 31)
        chkPositions.Checked = True

        'DATA OUTPUT TAB
        Dim t As String
        ' Each of the four output lists offers Months (0), Quarters (1) and Years (2); the
        ' defaults are 0, 1, 2 for lists 1 to 3 and 0 again for list 4, since IIf maps i = 4 to 0.
        For i = 1 To 4
            t = "ddlDataOutput" & i.ToString
            With CType(tlpProduction.Controls(t), briteZo.talvilixUserControls.talvilixDropDownList)
                .Items.Add(New Infragistics.Win.ValueListItem(0, "Months"))
                .Items.Add(New Infragistics.Win.ValueListItem(1, "Quarters"))
                .Items.Add(New Infragistics.Win.ValueListItem(2, "Years"))
                .SelectedIndex = IIf(i = 4, 0, i - 1)
            End With
        Next

        SetOutputFields(False)

        'FORMAT TAB
        With ddlFormat
            ' Source "R" offers the grid, a printed report, PDF and XPS, and other sources offer
            ' chart and image formats. Index 0 selects Grid or Chart.
            If _ro.Source = "R" Then
                .Items.Add("Grid") : .Items.Add("Report") : .Items.Add("PDF") : .Items.Add("XPS")
            Else
                .Items.Add("Chart")
                .Items.Add("PNG")
                .Items.Add("BMP")
                .Items.Add("JPEG")
                .Items.Add("GIF")
            End If

            .SelectedIndex = 0
        End With

        'graphics
        Dim sd As String = "W"
        Dim i2 As Integer
        Dim u2 As Integer
        Dim ref2 As String = "0"
        ' The result is a 2-D array with values in row 0 and display text in row 1, one column per
        ' document, so the loop runs over columns 0 to GetUpperBound(1); "None" with value "0" is
        ' always first and stays the default.
        Dim doc2(,) As String = TpApp.GetStandardDocuments(sd, ref2)
        ddlGraphics.Items.Add(New Infragistics.Win.ValueListItem("0", "None"))
        If Not IsNothing(doc2) Then
            i2 = doc2.GetUpperBound(1)
            u2 = 0
            Do While u2 <= i2

                ddlGraphics.Items.Add(New Infragistics.Win.ValueListItem(doc2(0, u2), doc2(1, u2)))

                u2 += 1
            Loop
        End If
        ddlGraphics.SelectedIndex = 0

        ' Report sources get grid options and no graph types; other sources lose cell merging and
        ' rotation and get graph types instead.
        If _ro.Source = "R" Then
            ddlGraphTypes.Enabled = False
        Else
            chkMergeCells.Enabled = False
            chkRotate.Visible = False
            chkRotateLabel.Visible = False
            SetGraphTypes()
        End If


        'ACCESS TAB
        With ddlSave
            .Items.Add("No")
            .Items.Add("Me Only")
            .Items.Add("Everyone")
            .Items.Add("Overwrite")
            .SelectedIndex = 0
        End With
        ' Roles are filled only under the module access-level model; otherwise ddlAccessRoles
        ' stays empty with no selection.
        If AppVars.ThisApp.UserAccessSecurityModel = briteZo.talvilixAppVars.AccessSecurityModel.ModuleAccessLevel Then
            Dim doc(,) As String = TpApp.GetUserAccessLevels
            ddlAccessRoles.Items.Add(New Infragistics.Win.ValueListItem("0", "None"))
            If Not IsNothing(doc) Then
                i = doc.GetUpperBound(1)
                u = 0
                Do While u <= i

                    ddlAccessRoles.Items.Add(New Infragistics.Win.ValueListItem(doc(0, u), doc(1, u)))

                    u += 1
                Loop
            End If

            ddlAccessRoles.SelectedIndex = 0
        End If

        ' Same value/display layout as the documents above, with "None" first as the default.
        Dim do3(,) As String = TpApp.GetDataFilters
        ddlDataFilters.Items.Add(New Infragistics.Win.ValueListItem("0", "None"))
        If Not IsNothing(do3) Then
            Dim in3 As Integer = do3.GetUpperBound(1)
            Dim u3 As Integer = 0
            Do While u3 <= in3

                ddlDataFilters.Items.Add(New Infragistics.Win.ValueListItem(do3(0, u3), do3(1, u3)))

                u3 += 1
            Loop
        End If

        ddlDataFilters.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Each step validates the current tab with CheckTabData before moving; on failure the user
    ''' stays where they are. Moving enables the next tab, selects it, then disables the one left,
    ''' keeping a single enabled tab.
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click

        Select Case tab1.ActiveTab.Index

            Case 0
                If CheckTabData(0) Then
                    SetAvailableColumns()
                    tab1.Tabs(1).Enabled = True
                    tab1.SelectedTab = tab1.Tabs(1)
                    tab1.Tabs(0).Enabled = False
                    btnBack.Enabled = True
                End If

            Case 1
                If CheckTabData(1) Then
                    ' The chosen columns are processed here, before tab 2 is shown.
                    SetSelectedColumns()
                    tab1.Tabs(2).Enabled = True
                    tab1.SelectedTab = tab1.Tabs(2)
                    tab1.Tabs(1).Enabled = False
                    btnBack.Enabled = True
                End If

            Case 2
                If CheckTabData(2) Then
                    ' Tab 3 is hidden in the Shown handler, so this normally goes to tab 4, and
                    ' the button turns into "Produce".
                    If tab1.Tabs(3).Visible = True Then
                        tab1.Tabs(3).Enabled = True
                        tab1.SelectedTab = tab1.Tabs(3)
                        tab1.Tabs(2).Enabled = False
                    Else
                        tab1.Tabs(4).Enabled = True
                        tab1.SelectedTab = tab1.Tabs(4)
                        tab1.Tabs(2).Enabled = False
                        btnNext.Text = "Produce"
                    End If
                End If

            Case 3
                If CheckTabData(3) Then
                    tab1.Tabs(4).Enabled = True
                    tab1.SelectedTab = tab1.Tabs(4)
                    tab1.Tabs(3).Enabled = False
                    btnNext.Text = "Produce"
                End If

            Case 4
                ' Only the final tab produces output, and only after its own validation.
                If CheckTabData(4) Then
                    ProduceReport()
                End If

            Case Else


        End Select


    End Sub

    ''' <summary>
    ''' Reverses btnNext one tab at a time. Design mode cannot return to tab 0, and run mode cannot
    ''' leave the output tab; ad hoc mode can go back from it.
    ''' </summary>
    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click

        Select Case tab1.ActiveTab.Index
            Case 1
                If IsDesignMode Then Exit Sub
                tab1.Tabs(0).Enabled = True
                tab1.SelectedTab = tab1.Tabs(0)
                tab1.Tabs(1).Enabled = False
                btnBack.Enabled = False
            Case 2
                ' Leaving tab 2 clears SetSelectedColumns_Done, so the column state is not kept as
                ' complete while tab 1 is edited again.
                SetSelectedColumns_Done = False
                tab1.Tabs(1).Enabled = True
                tab1.SelectedTab = tab1.Tabs(1)
                tab1.Tabs(2).Enabled = False
                If IsDesignMode Then btnBack.Enabled = False
            Case 3
                tab1.Tabs(2).Enabled = True
                tab1.SelectedTab = tab1.Tabs(2)
                tab1.Tabs(3).Enabled = False
            Case 4
                If IsRunMode Then Exit Sub
                If tab1.Tabs(3).Visible = True Then
                    tab1.Tabs(3).Enabled = True
                    tab1.SelectedTab = tab1.Tabs(3)
                    tab1.Tabs(4).Enabled = False
                Else
                    tab1.Tabs(2).Enabled = True
                    tab1.SelectedTab = tab1.Tabs(2)
                    tab1.Tabs(4).Enabled = False
                End If
                ' Undoes the "Produce" caption set when tab 4 was entered.
                btnNext.Text = "Next >>>"
            Case Else
        End Select

    End Sub

#Region "Column selection"

    ''' <summary>
    ''' Moves the active grouped column to the end of the reporting list and leaves it selected and
    ''' active there. It does nothing for source "G" or when no item is active.
    ''' </summary>
    Private Sub btnRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRight.Click
        If _ro.Source = "G" Then Exit Sub
        Dim li As Infragistics.Win.UltraWinListView.UltraListViewItem
        li = ulvGroupedColumns.ActiveItem
        If Not IsNothing(li) Then
            ulvGroupedColumns.Items.RemoveAt(li.Index)
            ulvReportingColumns.Focus()
            ulvReportingColumns.Items.Insert(ulvReportingColumns.Items.Count, li)
            CType(ulvReportingColumns, Infragistics.Win.ISelectionManager).SelectItem(li, True)
            li.Activate()
        End If
    End Sub

    Private Sub btnLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLeft.Click
        If _ro.Source = "G" Then Exit Sub
        Dim li As Infragistics.Win.UltraWinListView.UltraListViewItem
        li = ulvReportingColumns.ActiveItem
        If Not IsNothing(li) Then
            ulvReportingColumns.Items.RemoveAt(li.Index)
            ulvGroupedColumns.Focus()
            ulvGroupedColumns.Items.Insert(ulvGroupedColumns.Items.Count, li)
            CType(ulvGroupedColumns, Infragistics.Win.ISelectionManager).SelectItem(li, True)
            li.Activate()
        End If
    End Sub

    ''' <summary>
    ''' Works on whichever list has an active item that is also selected, checking the grouped list
    ''' first; an item at index 0 cannot move up.
    ''' </summary>
    Private Sub btnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.Click
        If _ro.Source = "G" Then Exit Sub
        Dim lv As Infragistics.Win.UltraWinListView.UltraListView = Nothing
        Dim liS As Infragistics.Win.UltraWinListView.UltraListViewItem
        liS = ulvGroupedColumns.ActiveItem
        If Not IsNothing(liS) Then
            If liS.IsSelected Then lv = ulvGroupedColumns
        End If

        If IsNothing(lv) Then
            liS = ulvReportingColumns.ActiveItem
            If Not IsNothing(liS) Then
                If liS.IsSelected Then lv = ulvReportingColumns
            End If
        End If

        If Not IsNothing(lv) Then
            lv.Focus()
            With CType(lv, Infragistics.Win.ISelectionManager)
                Dim index As Integer = liS.Index
                If index >= 1 Then
                    lv.Items.RemoveAt(index)
                    lv.Items.Insert(index - 1, liS)
                    .SelectItem(liS, True)
                    liS.Activate()
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' The index must be at most Count - 2, i.e. not last; with five items, index 3 moves to 4 and
    ''' index 4 stays put.
    ''' </summary>
    Private Sub btnDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.Click
        If _ro.Source = "G" Then Exit Sub
        Dim lv As Infragistics.Win.UltraWinListView.UltraListView = Nothing
        Dim liS As Infragistics.Win.UltraWinListView.UltraListViewItem
        liS = ulvGroupedColumns.ActiveItem
        If Not IsNothing(liS) Then
            If liS.IsSelected Then lv = ulvGroupedColumns
        End If

        If IsNothing(lv) Then
            liS = ulvReportingColumns.ActiveItem
            If Not IsNothing(liS) Then
                If liS.IsSelected Then lv = ulvReportingColumns
            End If
        End If

        If Not IsNothing(lv) Then
            lv.Focus()
            With CType(lv, Infragistics.Win.ISelectionManager)
                Dim index As Integer = liS.Index
                If index <= lv.Items.Count - 2 Then
                    lv.Items.RemoveAt(index)
                    lv.Items.Insert(index + 1, liS)
                    .SelectItem(liS, True)
                    liS.Activate()
                End If
            End With
        End If
    End Sub


#End Region

    ''' <summary>
    ''' Opens the publish settings dialog on the report's existing options, or on new ones when none
    ''' exist; only OK assigns the dialog's options back to _ro, and the dialog is disposed either
    ''' way.
    ''' </summary>
    Private Sub lnkPageSetup_LinkClicked(ByVal sender As System.Object, ByVal e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles lnkPageSetup.LinkClicked
        Dim d As Publish

        d = New Publish
        If IsNothing(_ro.PublishOptions) Then
            d._po = New PublishOptions
        Else
            d._po = _ro.PublishOptions
        End If


        If d.ShowDialog = DialogResult.OK Then
            _ro.PublishOptions = d._po
        End If


        d.Dispose()
        d = Nothing
    End Sub


#End Region




End Class
End Namespace
