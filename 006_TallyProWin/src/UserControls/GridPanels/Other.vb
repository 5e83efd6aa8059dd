' Two grid panels narrow the rows their grid loads by adding or removing named SQL constraints on
' the data view just before each fetch. Invoices filters by an inclusive invoice-date range unless
' Show All is checked, and by exported state, then fetches when Go is clicked. PostingsForBatch
' keeps only rows with tLevel1 = 0 unless All Levels is chosen, refetches whenever its dropdown
' changes, and tints deeper-level rows after loading. Constraints stay on the data view by name
' between fetches, so each branch removes the key the other branch adds.
Imports briteZo

Namespace UserControls.GridPanels
Public Class Invoices
    Inherits briteZo.cslUserControls.cslGridPanels.cslGridPanel

    Public Overrides Sub InitialiseLayout()
        briteZoUI.MakeImageButton(btnGo, "talvilix_Go.png")
        dteFrom.Value = Tools.CslGeneral.GetFirstDayOfMonth(DateTime.Now)
        dteTo.Value = Tools.CslGeneral.GetLastDayOfMonth(DateTime.Now)
    End Sub

    ''' <summary>
    ''' Each branch drops the opposite key, or a filter from an earlier fetch would stay in force;
    ''' e.g. moving the filter from 0 to 1 adds NonExported and removes Exported.
    ''' </summary>
    Public Overrides Sub BeforeGetData(Optional ByVal IgnorePanelConstraints As Boolean = False)
        If Not chkShowAll.Checked Then
            Dim datFrom As Date = DateTime.Parse(dteFrom.Value)
            Dim datTo As Date = DateTime.Parse(dteTo.Value)
            DataViewInst.AddSqlConstraint("InvFrom", "[InvoiceDate] >= " & Tools.DataIO.CslData.MakeDateTime(datFrom))
            DataViewInst.AddSqlConstraint("InvTo", "[InvoiceDate] <= " & Tools.DataIO.CslData.MakeDateTime(datTo))
        Else
            DataViewInst.RemoveSqlConstraint("InvFrom")
            DataViewInst.RemoveSqlConstraint("InvTo")
        End If
        ' A value other than 0, 1 or 2 touches neither key, leaving whatever the previous fetch
        ' set.
        Select Case ddlFilter.Value
            Case 0  'Exported Only
                DataViewInst.AddSqlConstraint("Exported", "[Exported] = 'true' ")
                DataViewInst.RemoveSqlConstraint("NonExported")
            Case 1  'Non-ExportedOnly
                ' Rows with a null Exported count as not exported.
                DataViewInst.AddSqlConstraint("NonExported", "[Exported] = 'false' OR [Exported] IS NULL ")
                DataViewInst.RemoveSqlConstraint("Exported")
            Case 2  'Exported/Non-Exported
                DataViewInst.RemoveSqlConstraint("NonExported")
                DataViewInst.RemoveSqlConstraint("Exported")
        End Select
    End Sub
    Private Sub btnGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGo.Click
        DataGrid.GetData()
    End Sub
    Private Sub chkShowAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        ' The dates are ignored while Show All is checked, so the date panel is disabled to match.
        pnlDates.Enabled = Not chkShowAll.Checked
    End Sub
    Public Overrides Function GetPrintHeaderText() As String
        Dim strRetVal As String
        If chkShowAll.Checked Then
            strRetVal = ""
        Else
            ' The header is blank when showing all, otherwise it is the chosen range.
            strRetVal = dteFrom.GetStringValue & " - " & dteTo.GetStringValue
        End If
        Return strRetVal
    End Function
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ddlFilter.SelectedIndex = 2
    End Sub
End Class
Public Class PostingsForBatch
    Inherits briteZo.cslUserControls.cslGridPanels.cslGridPanel

    Public Overrides Sub InitialiseLayout()
        ' The list is indexed (column, row): column 0 holds the value and column 1 the caption,
        ' giving "0" = Main Level and "1" = All Levels.
        Dim arrData(,) As String = Nothing
        ReDim arrData(1, 1)
        arrData(0, 0) = "0"
        arrData(1, 0) = "Main Level"
        arrData(0, 1) = "1"
        arrData(1, 1) = "All Levels"
        With ddlSource
            .SetList(arrData)
            .Value = "0"
        End With
    End Sub

    Private Sub ddlSource_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddlSource.ValueChanged
        DataGrid.GetData()
    End Sub
    Public Overrides Sub BeforeGetData(Optional ByVal IgnorePanelConstraints As Boolean = False)
        ' Any value other than "0" removes the level limit.
        If ddlSource.Value = "0" Then
            DataViewInst.AddSqlConstraint("tLevel1", "tLevel1 = 0")
        Else
            DataViewInst.RemoveSqlConstraint("tLevel1")
        End If
    End Sub

    Public Overrides Sub AfterGetData()
        Dim objRow As Infragistics.Win.UltraWinGrid.UltraGridRow
        ' Rows with tLevel1 above zero can load only when the level limit is off, so the tint
        ' marks them among main-level rows.
        For intRow As Integer = 0 To DataGrid.RowCount - 1
            objRow = DataGrid.grdData.Rows(intRow)
            If objRow.Cells("tLevel1").Value > 0 Then
                objRow.Appearance.BackColor = Color.LemonChiffon
            End If
        Next
    End Sub
End Class
End Namespace
