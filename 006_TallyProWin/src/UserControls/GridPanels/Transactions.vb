' Lists transactions in a grid, filtered by a date range and a source chosen from a drop-down.
' InitialiseLayout fills the drop-down with source entries that depend on the data view ID and
' records the allowed values. BeforeGetData turns the date pickers, the source and the
' consolidation choice into named SQL constraints on the data view before each fetch. AfterGetData
' then shows or hides the work type column. The Go button fetches the data, and Show All disables
' the date panel and blanks the date range in the print header.
Imports Tools
Imports Tools.DataIO
Imports fenmeVex
Imports briteZo.cslUserControls.cslGridPanels
Imports TallyProCommon.Classes

Namespace UserControls.GridPanels
Public Class Transactions
    Inherits cslGridPanel

#Region " Initialise Layout "

    Public Overrides Sub InitialiseLayout()
        briteZo.briteZoUI.MakeImageButton(btnGo, "talvilix_Go.png")
        dteFrom.Value = Tools.CslGeneral.GetFirstDayOfMonth(Date.Now)
        dteTo.Value = Tools.CslGeneral.GetLastDayOfMonth(Date.Now)

        'intialise Source lookup
        Dim sa(,) As String = New String(0, 0) {}
        ' The "TransPast" and "ExpPast" views get fixed lists and return early, so the config
        ' check and later entries never apply to them.
        If DataViewInst.ID = "TransPast" Then
            ReDim sa(1, 6)
            sa(0, 0) = "'SI'"
            sa(1, 0) = "Sales Invoices"
            sa(0, 1) = "'PI'"
            sa(1, 1) = "Purchase Invoices"
            sa(0, 2) = "'BR'"
            sa(1, 2) = "Bank Receipts"
            sa(0, 3) = "'BP'"
            sa(1, 3) = "Bank Payments"
            sa(0, 4) = "'NJ'"
            sa(1, 4) = "Nominal Journals"
            sa(0, 5) = "'IJ'"
            sa(1, 5) = "Integrated Journals"
            sa(0, 6) = "'CJ'"
            sa(1, 6) = "Cost Journals"

            With ddlSource
                SetSourceList(sa)
                .Value = "'SI'"
            End With

            Return
        ElseIf DataViewInst.ID = "ExpPast" Then
            ReDim sa(1, 0)
            sa(0, 0) = "'EC','EX'"
            sa(1, 0) = "{Exp_P}"
            With ddlSource
                SetSourceList(sa)
                .Value = "'EC','EX'"
                .Enabled = False
            End With
            Return

        End If

        ' iCurrIX is the last filled column, starting at 1 after the All and timesheet entries.
        Dim iCurrIX As Integer = 1
        ReDim sa(1, iCurrIX)
        sa(0, 0) = "*"
        sa(1, 0) = "{AllPost}"
        sa(0, 1) = "'TS'"
        sa(1, 1) = "{Ts_P}"

        If AppVars.ThisTpApp.CurrentTpCompany.GetConfigItem(Of Boolean)("EXPP", True) Then
            iCurrIX += 1
            ' Entries are stored as columns because ReDim Preserve can only resize the last
            ' dimension.
            ReDim Preserve sa(1, iCurrIX)
            sa(0, iCurrIX) = "'EC','EX'"
            sa(1, iCurrIX) = "{Exp_P}"
        End If

        If Me.DataViewInst.ID = "Trans_Emp" Then
            ' The employee view stops here, without the billing, cost, write-off, purchase invoice
            ' and consolidation entries.
            GoTo InitList
        End If

        ' Six more columns follow the current last one: with EXPP true, iCurrIX is 2 and the array
        ' grows to columns 0 to 8; with EXPP false, to columns 0 to 7.
        ReDim Preserve sa(1, iCurrIX + 6)

        sa(0, iCurrIX + 1) = "'BL','CB','SI'"
        sa(1, iCurrIX + 1) = "{Billing_P}"
        sa(0, iCurrIX + 2) = "'PC'"
        sa(1, iCurrIX + 2) = "{OtherCost_P}"
        sa(0, iCurrIX + 3) = "'WO','CW'"
        sa(1, iCurrIX + 3) = "{WriteOff_P}"
        sa(0, iCurrIX + 4) = "'PI'"
        sa(1, iCurrIX + 4) = "Purchase Invoice"

        ' "_Cons" and "_ConsAll" are not SQL lists; BeforeGetData treats them as tokens.
        sa(0, iCurrIX + 5) = "_Cons"
        sa(1, iCurrIX + 5) = "{Consd}"
        sa(0, iCurrIX + 6) = "_ConsAll"
        sa(1, iCurrIX + 6) = "{AllConsd}"

InitList:
        With Me.ddlSource
            SetSourceList(sa)
            .Value = "*"
        End With

    End Sub

    ''' <summary>
    ''' Mirrors row 0 of the current list, so BeforeGetData only puts listed values into SQL text.
    ''' </summary>
    Private ReadOnly _sourceValues As New System.Collections.Generic.List(Of String)

    ''' <summary>
    ''' Fills the drop-down and rebuilds the allowed values together, keeping the two in step.
    ''' </summary>
    Private Sub SetSourceList(ByVal sa(,) As String)
        ddlSource.SetList(sa)
        _sourceValues.Clear()
        For i As Integer = 0 To sa.GetUpperBound(1)
            _sourceValues.Add(sa(0, i))
        Next
    End Sub

#End Region

#Region " 'Before Get Data' - Add dates constraints based on date pickers "

    Public Overrides Sub BeforeGetData(Optional ByVal IgnorePanelConstraints As Boolean = False)
        ' Date constraints
        If Not Me.chkShowAll.Checked Then
            ' The picker values are read through their string form and parsed back to dates.
            Dim dFrom As Date = DateTime.Parse(CStr(dteFrom.Value))
            Dim dTo As Date = DateTime.Parse(CStr(dteTo.Value))
            DataViewInst.AddSqlConstraint("TransFrom", "[Date] >= " & CslData.MakeDateTime(dFrom))
            DataViewInst.AddSqlConstraint("TransTo", "[Date] <= " & CslData.MakeDateTime(dTo))
        Else
            ' With Show All on, the named date constraints are removed so an earlier range no
            ' longer filters the fetch.
            DataViewInst.RemoveSqlConstraint("TransFrom")
            DataViewInst.RemoveSqlConstraint("TransTo")
        End If

        ' Source constraints
        Select Case ddlSource.Value
            ' The All and consolidation tokens only require a non-blank source.
            Case "*", "_Cons", "_ConsAll"
                DataViewInst.AddSqlConstraint("Source", "ISNULL(Source, '') <> ''")
            Case Else
                Dim sourceValue As String = CStr(ddlSource.Value)
                ' The value is concatenated into SQL, so only entries from the list pass;
                ' "'BL','CB','SI'" becomes Source IN ('BL','CB','SI'), and anything else becomes 1
                ' = 0, which returns no rows.
                If sourceValue IsNot Nothing AndAlso _sourceValues.Contains(sourceValue) Then
                    DataViewInst.AddSqlConstraint("Source", "Source IN (" & sourceValue & ")")
                Else
                    DataViewInst.AddSqlConstraint("Source", "1 = 0")
                End If
        End Select
        ' "_Cons" gives Consolidated = 9, "_ConsAll" gives 0 or 9, and every other choice gives 0
        ' or 1.
        Select Case ddlSource.Value
            Case "_Cons"
                DataViewInst.AddSqlConstraint("Consolidated", "Consolidated = 9")
            Case "_ConsAll"
                DataViewInst.AddSqlConstraint("Consolidated", "Consolidated IN (0, 9)")
            Case Else
                DataViewInst.AddSqlConstraint("Consolidated", "Consolidated IN (0, 1)")
        End Select
    End Sub

#End Region

    Public Overrides Sub AfterGetData()
        Select Case ddlSource.Value
            ' Work type is shown for timesheets, All and "_ConsAll"; the data view column setting
            ' is used when it exists, otherwise the grid's first band.
            Case "'TS'", "*", "_ConsAll"
                If Not IsNothing(DataViewInst.Columns("WorkTypeDescription")) Then
                    DataViewInst.Columns("WorkTypeDescription").Visible = True
                ElseIf Not IsNothing(DataGrid.grdData.DisplayLayout.Bands(0).Columns("WorkTypeDescription")) Then
                    DataGrid.grdData.DisplayLayout.Bands(0).Columns("WorkTypeDescription").Hidden = False
                End If

            Case Else
                If Not IsNothing(DataViewInst.Columns("WorkTypeDescription")) Then
                    DataViewInst.Columns("WorkTypeDescription").Visible = False
                Else
                    ' Any exception from the grid lookup is swallowed, leaving the column as it
                    ' was.
                    Try
                        If Not IsNothing(DataGrid.grdData.DisplayLayout.Bands(0).Columns("WorkTypeDescription")) Then
                            DataGrid.grdData.DisplayLayout.Bands(0).Columns("WorkTypeDescription").Hidden = True
                        End If
                    Catch ex As Exception
                    End Try
                End If

        End Select
    End Sub

    Private Sub btnGo_Click(sender As Object, e As EventArgs) Handles btnGo.Click
        DataGrid.GetData()
    End Sub

    Private Sub chkShowAll_CheckedChanged(sender As Object, e As EventArgs) Handles chkShowAll.CheckedChanged
        pnlDates.Enabled = Not chkShowAll.Checked
    End Sub

    Public Overrides Function GetPrintHeaderText() As String
        If chkShowAll.Checked Then
            Return ""
        End If
        ' The header shows the picker range, and is empty when Show All is ticked.
        Return dteFrom.GetStringValue & " - " & dteTo.GetStringValue
    End Function
End Class
End Namespace
