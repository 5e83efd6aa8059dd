' Filters a hosted data view by a range of accounting years and periods, plus a source or
' tax-accounting type chosen by the data view's ID. InitialiseLayout binds both year dropdowns to
' year-end data, sets both periods to the current company period and loads the source list.
' Changing either year rebinds its own period dropdown. The Go button checks the range before
' asking the grid for data, and BeforeGetData turns the selections into named SQL constraints on
' the data view.
Imports fenmeVex
Imports fenmeVex.Classes.UI
Imports briteZo.briteZoGeneral
Imports briteZo.briteZoUI
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports TallyProCommon
Imports TallyProCommon.Classes
Imports briteZo.cslUserControls

Namespace UserControls.GridPanels
Public Class AccountingPeriods
  Inherits briteZo.cslUserControls.cslGridPanels.cslGridPanel

  Public Sub New()
    InitializeComponent()
  End Sub
  ''' <summary>
  ''' The years are loaded first because the period lists are bound by the year ValueChanged
  ''' handlers, and the period values below are chosen from those lists.
  ''' </summary>
  Public Overrides Sub InitialiseLayout()
    MakeImageButton(btnGo, "talvilix_Go.png")
    GetYears(ddlYearFrom)
    GetYears(ddlYearTo)
    ddlPeriodFrom.Value = AppVars.ThisTpApp.CurrentTpCompany.PeriodNumber
    ddlPeriodTo.Value = AppVars.ThisTpApp.CurrentTpCompany.PeriodNumber
    pnlDates.Enabled = True
    Select Case DataViewInst.ID
      Case "DTV_Transactions_ByNominalLedger"
        ' Row 0 holds each value and row 1 its caption. Column 0 is the "all" entry, whose value
        ' is every code, quoted and comma-separated, so it can go straight into the IN list built
        ' in BeforeGetData.
        Dim SourceData(1, 6) As String
        SourceData(0, 0) = "'BP','BR','IJ','SI','PI','NJ'"
        SourceData(1, 0) = "{AllPost}"
        SourceData(0, 1) = "'BP'"
        SourceData(1, 1) = "Bank Payments"
        SourceData(0, 2) = "'BR'"
        SourceData(1, 2) = "Bank Receipts"
        SourceData(0, 3) = "'IJ'"
        SourceData(1, 3) = "Integrated Journals"
        SourceData(0, 4) = "'SI'"
        SourceData(1, 4) = "Sales Invoices"
        SourceData(0, 5) = "'PI'"
        SourceData(1, 5) = "Purchase Invoices"
        SourceData(0, 6) = "'NJ'"
        SourceData(1, 6) = "Nominal Journals"
        With ddlSource
          .SetList(SourceData)
          .Value = "'BP','BR','IJ','SI','PI','NJ'"
        End With

      Case "DTV_Transactions_ByTaxLedger"
        ' These values are placed unquoted after "tType = " in BeforeGetData, so they must stay
        ' numeric text.
        Dim SourceData(1, 1) As String
        SourceData(0, 0) = "1"
        SourceData(1, 0) = "Standard Accounting"
        SourceData(0, 1) = "2"
        SourceData(1, 1) = "Cash Accounting"
        With ddlSource
          .SetList(SourceData)
          .Value = "1"
        End With

    End Select
  End Sub

  ''' <summary>
  ''' Checks run in order and stop at the first failure. Periods are compared only when the years
  ''' are equal, so year 3 period 10 to year 4 period 2 passes.
  ''' </summary>
  Private Sub btnGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGo.Click

    If ddlYearFrom.Value = Nothing Then
      Call ShowError("Please select the 'Year From' value.")
      Exit Sub
    End If
    If ddlPeriodFrom.Value = Nothing Then
      Call ShowError("Please select the 'Period From' value.")
      Exit Sub
    End If
    If ddlYearTo.Value = Nothing Then
      Call ShowError("Please select the 'Year To' value.")
      Exit Sub
    End If
    If ddlPeriodTo.Value = Nothing Then
      Call ShowError("Please select the 'Period To' value.")
      Exit Sub
    End If
    If ddlYearFrom.Value > ddlYearTo.Value Then
      Call ShowError("The 'Year From' value is later than the 'Year To' value.")
      Exit Sub
    End If
    If ddlYearFrom.Value = ddlYearTo.Value Then
      If ddlPeriodFrom.Value > ddlPeriodTo.Value Then
        Call ShowError("The 'Period From' value is later than the 'Period To' value.")
        Exit Sub
      End If
    End If
    DataGrid.GetData()
  End Sub

  Public Overrides Function GetPrintHeaderText() As String
    Return "Year:" & ddlYearFrom.Text & ", Period:" & ddlPeriodFrom.Text &
      " - Year:" & ddlYearTo.Text & ", Period:" & ddlPeriodTo.Text
  End Function
  ''' <summary>
  ''' Each call rebinds the dropdown and then tries to select the current company year.
  ''' </summary>
  Private Sub GetYears(ByRef DropDown As cslComboBox)

    ' ReSharper disable RedundantAssignment
    Dim ListData As DataTable = TallyProCommon.TpApp.GetYearEnds
    ' ReSharper restore RedundantAssignment
    With DropDown
      .DataSource = ListData
      .ValueMember = "PYear"
      .DisplayMember = "PYear"
      .DisplayLayout.AutoFitStyle = AutoFitStyle.ResizeAllColumns
      ' Column index 2 of the first band is hidden, so the bound table must have at least three
      ' columns.
      .DisplayLayout.Bands(0).Columns(2).Hidden = True
      ' Any error from selecting the current year is ignored, which leaves the dropdown's
      ' selection unchanged.
      Try
        DropDown.Value = AppVars.ThisTpApp.CurrentTpCompany.YearNumber
      Catch ex As Exception

      End Try
    End With
  End Sub
  Private Sub GetPeriods(ByVal YearNo As Integer, ByRef DropDown As cslComboBox)
    ' CByte throws an overflow error for a year outside 0 to 255.
    Dim ListData As DataTable = TpApp.GetPeriodEnds(CByte(YearNo))
    With DropDown
      .DataSource = ListData
      .ValueMember = "Period"
      .DisplayMember = "Period"
      .DisplayLayout.AutoFitStyle = AutoFitStyle.ResizeAllColumns
      .DisplayLayout.Bands(0).Columns(2).Hidden = True
    End With
  End Sub

  Private Sub ddlYearFrom_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddlYearFrom.ValueChanged
    GetPeriods(ddlYearFrom.Value, ddlPeriodFrom)
  End Sub

  Private Sub ddlYearTo_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ddlYearTo.ValueChanged
    GetPeriods(ddlYearTo.Value, ddlPeriodTo)
  End Sub

  Public Overrides Sub BeforeGetData(Optional ByVal IgnorePanelConstraints As Boolean = False)
    If Not IsNothing(ddlYearFrom.Value) And Not IsNothing(ddlPeriodFrom.Value) Then
      ' With year 2 and period 5, this keeps rows with year 2 and period 5 or later, or any year
      ' after 2. Year 3 period 1 passes through the OR.
      DataViewInst.AddSqlConstraint("PeriodFrom", "(([tYear] >= " & ddlYearFrom.Value.ToString & " AND [tPeriod] >= " & ddlPeriodFrom.Value.ToString & ") OR [tYear] > " & ddlYearFrom.Value.ToString & " )")
    End If
    If Not IsNothing(ddlYearTo.Value) And Not IsNothing(ddlPeriodTo.Value) Then
      ' This mirrors the lower bound: rows up to the given period of the end year, or any earlier
      ' year.
      DataViewInst.AddSqlConstraint("PeriodTo", "(([tYear] <= " & ddlYearTo.Value.ToString & " AND [tPeriod] <= " & ddlPeriodTo.Value.ToString & ") OR [tYear] < " & ddlYearTo.Value.ToString & " )")
    End If
    Select Case DataViewInst.ID
      Case "DTV_Transactions_ByNominalLedger"
        ' The value is already a quoted list, for example 'BP' giving "tSource IN ('BP')".
        DataViewInst.AddSqlConstraint("Source", "tSource IN (" & ddlSource.Value & ")")
      Case "DTV_Transactions_ByTaxLedger"
        DataViewInst.AddSqlConstraint("Type", "tType = " & ddlSource.Value)
    End Select

  End Sub

End Class
End Namespace
