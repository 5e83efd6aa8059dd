' Filters a grid of batches by year, period and source. InitialiseLayout fills the year and period
' dropdowns from TpApp tables, selects the current company's year and period, and loads a source
' list whose first entry combines all seven codes. Before each query, BeforeGetData turns these
' selections into named SQL constraints on DataViewInst. Show All drops the year and period
' constraints, but a source constraint is always applied. Only the Go button requeries the grid.
Imports TallyProCommon

Namespace UserControls.GridPanels
Public Class Batches

    Public Overrides Sub InitialiseLayout()
        briteZo.briteZoUI.MakeImageButton(btnGo, "talvilix_Go.png")

        Dim dt As DataTable = Nothing

        dt = TpApp.GetYearEnds
        For Each dr As DataRow In dt.Rows
            Dim item As New Infragistics.Win.ValueListItem
            item.DataValue = dr("PYear")
            item.DisplayText = dr("Description")
            ddlYears.Items.Add(item)
        Next
        Try
            ' Setting the year can raise ddlYears_ValueChanged, which fills the periods. If
            ' setting the value throws, the exception is swallowed and the dropdown is left as it
            ' was.
            ddlYears.Value = Classes.AppVars.ThisTpApp.CurrentTpCompany.YearNumber
        Catch ex As Exception
        End Try

        dt = TpApp.GetPeriodEnds(Classes.AppVars.ThisTpApp.CurrentTpCompany.YearNumber)
        ' The clear here stops a second copy of the periods if the year change above has already
        ' filled the list.
        ddlPeriods.Items.Clear()
        For Each dr As DataRow In dt.Rows
            Dim item As New Infragistics.Win.ValueListItem
            item.DataValue = dr("Period")
            item.DisplayText = dr("Description")
            ddlPeriods.Items.Add(item)
        Next
        Try
            ddlPeriods.Value = Classes.AppVars.ThisTpApp.CurrentTpCompany.PeriodNumber
        Catch ex As Exception
        End Try

        pnlDates.Enabled = True

        chkShowAll.Checked = False

        'Populate Source dropdown
        Dim lvl(,) As String = Nothing
        ' Row 0 holds the SQL list value and row 1 the display text, across 8 columns.
        ReDim lvl(1, 7)
        lvl(0, 0) = "'SI','PI','BR','BP','NJ','IJ','CJ'" : lvl(1, 0) = "{AllPost}"
        lvl(0, 1) = "'SI'" : lvl(1, 1) = "Sales Invoices"
        lvl(0, 2) = "'PI'" : lvl(1, 2) = "Purchase Invoices"
        lvl(0, 3) = "'BR'" : lvl(1, 3) = "Bank Receipts"
        lvl(0, 4) = "'BP'" : lvl(1, 4) = "Bank Payments"
        lvl(0, 5) = "'NJ'" : lvl(1, 5) = "Nominal Journals"
        lvl(0, 6) = "'IJ'" : lvl(1, 6) = "Integrated Journals"
        lvl(0, 7) = "'CJ'" : lvl(1, 7) = "Cost Journals"
        With ddlSource
            .SetList(lvl)
            ' Selects the combined entry, so the default filter covers every source code.
            .Value = "'SI','PI','BR','BP','NJ','IJ','CJ'"
        End With

    End Sub

    Public Overrides Sub BeforeGetData(Optional ByVal IgnorePanelConstraints As Boolean = False)

        Dim sCol As String

        If Not chkShowAll.Checked Then

            ' Year constraint...
            If Not IsNothing(ddlYears.Value) Then
                sCol = "Year"
                ' For example, year 3 gives "[tYear] = 3".
                DataViewInst.AddSqlConstraint(sCol, "[tYear] = " & ddlYears.Value.ToString)
            End If

            ' Period constraint...
            If Not IsNothing(ddlPeriods.Value) Then
                sCol = "Period"
                DataViewInst.AddSqlConstraint(sCol, "[tPeriod] = " & ddlPeriods.Value.ToString)
            End If
        Else
            ' Only the date constraints are removed. The source filter below still applies.
            DataViewInst.RemoveSqlConstraint("Year")
            DataViewInst.RemoveSqlConstraint("Period")
        End If


        ' Source constraint...
        If ddlSource.Value = "*" Then
            sCol = "Source"
            DataViewInst.AddSqlConstraint(sCol, "ISNULL(tSource, '') <> ''")
        Else
            sCol = "Source"
            DataViewInst.AddSqlConstraint(sCol, "tSource IN (" & ddlSource.Value & ")")
        End If

    End Sub

    Private Sub btnGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGo.Click
        ' Simply requery the grid...
        DataGrid.GetData()
    End Sub


    Private Sub chkShowAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        pnlDates.Enabled = Not chkShowAll.Checked
        ' Don't auto-requery...
    End Sub

    Public Overrides Function GetPrintHeaderText() As String
        Return ""

    End Function

    Private Sub ddlYears_ValueChanged(sender As Object, e As EventArgs) Handles ddlYears.ValueChanged
        If IsNothing(ddlYears.Value) Then Return

        ' CByte needs the year value to be within 0 to 255.
        Dim dt As DataTable = TpApp.GetPeriodEnds(CByte(ddlYears.Value))
        ' The previous period selection is not restored after the list is refilled.
        ddlPeriods.Items.Clear()
        For Each dr As DataRow In dt.Rows
            Dim item As New Infragistics.Win.ValueListItem
            item.DataValue = dr("Period")
            item.DisplayText = dr("Description")
            ddlPeriods.Items.Add(item)
        Next
    End Sub
End Class
End Namespace
