' Filters a grid of change records by a date range on [ChangeTimestamp]. InitialiseLayout sets the
' range to the current month. Before each load, BeforeGetData turns the range into named SQL
' constraints, or removes them when Show All is checked. The Go button reloads the grid, and the
' print header repeats the active range.
Imports fenmeVex
Imports briteZo
Imports briteZoUI = briteZo.briteZoUI
Imports Data = Tools.DataIO.TalvilixData

Namespace UserControls.GridPanels
Public Class ChangeLog

    'Constructor
    Public Sub New()
        InitializeComponent()
    End Sub

#Region " Setup "

    Public Overrides Sub InitialiseLayout()
        'Setup image buttons for [Go]
        briteZoUI.MakeImageButton(Me.btnGo, "talvilix_Go.png")
        'Initialise data values
        Me.dteFrom.Value = Tools.TalvilixGeneral.GetFirstDayOfMonth(Date.Now)
        Me.dteTo.Value = Tools.TalvilixGeneral.GetLastDayOfMonth(Date.Now)
    End Sub

#End Region

#Region " Event handling "

    Public Overrides Sub BeforeGetData(Optional ByVal IgnorePanelConstraints As Boolean = False)
        'Add constraints from this panel, unless load unconstrained
        If Not Me.chkShowAll.Checked Then
            'Apply dates
            Dim _dateFrom As Date = Date.Parse(Me.dteFrom.Value)
            Dim _dateTo As Date = Date.Parse(Me.dteTo.Value)
            DataViewInst.AddSqlConstraint( _
                "DateFrom", _
                "[ChangeTimestamp] >= " & Data.MakeDateTime(_dateFrom))
            ' The upper bound is midnight after the To day and excludes that instant, so a To of
            ' 31 Jan still keeps a change stamped 31 Jan 23:59.
            DataViewInst.AddSqlConstraint( _
                "DateTo", _
                "[ChangeTimestamp] < " & Data.MakeDateTime(_dateTo.Date.AddDays(1)))
        Else
            'Clear constraints (go unconstrained)
            DataViewInst.RemoveSqlConstraint("DateFrom")
            ' Both constraints are removed by the same names they were added under.
            DataViewInst.RemoveSqlConstraint("DateTo")
        End If
    End Sub

    Private Sub btnGo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGo.Click
        DataGrid.GetData()
    End Sub

    Private Sub chkShowAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        ' The dates are disabled while Show All is on, because BeforeGetData ignores them then.
        Me.pnlDates.Enabled = (Not Me.chkShowAll.Checked)
    End Sub

    Public Overrides Function GetPrintHeaderText() As String
        If Me.chkShowAll.Checked Then
            ' No range is printed when the data is unconstrained.
            Return ""
        Else
            Return dteFrom.GetStringValue & " - " & dteTo.GetStringValue
        End If
    End Function

#End Region

End Class
End Namespace
