' Grid panel that narrows which transactions a data view fetches, by date range and by transaction
' source, with the source choices depending on the data view's ID. InitialiseLayout fills the
' source drop-down and sets the dates to the current month, leaving the date filter off.
' BeforeGetData then turns the checkbox, date pickers and drop-down into named SQL constraints on
' the data view. It adds or removes each constraint by name, so a filter turned off later is taken
' out of the next fetch. Changes apply only when a fetch runs, such as from the Go button, and the
' print header shows the date range only while the date filter is in use.
Imports fenmeVex.DataTypes
Imports fenmeVex
Imports Tools.DataIO
Imports briteZo
Imports Tools


Namespace UserControls.GridPanels
''' <summary>
''' <para>A simple control that allows the user to control the date range of what is visible, plus
''' a few other bits, to do with accounting</para>
''' </summary>
Public Class Accounting
    Inherits briteZo.talvilixUserControls.talvilixGridPanels.talvilixGridPanel


    ''' <summary>
    ''' Initialise layout. Set any picture boxes on buttons. 
    ''' Set defaults.
    ''' </summary>
    Public Overrides Sub InitialiseLayout()


        briteZo.briteZoUI.MakeImageButton(btnGo, "talvilix_Go.png")
        ' The current calendar month is the default range, but it is not applied while Show All is
        ' checked, which the next lines set.
        dteFrom.Value = Tools.TalvilixGeneral.GetFirstDayOfMonth(Date.Now)
        dteTo.Value = Tools.TalvilixGeneral.GetLastDayOfMonth(Date.Now)

        ' The panel is set directly as well as through the checkbox handler, because assigning
        ' True to an already checked box raises no CheckedChanged.
        pnlDates.Enabled = False
        chkShowAll.Checked = True

        ' Row 0 holds the value and row 1 the display label, one column per choice. "*" and "**"
        ' are special values handled in BeforeGetData; every other value is a quoted source code
        ' for an SQL IN list. For an ID not listed below, the array stays Nothing.
        Dim aAllocValues(,) As String
        aAllocValues = Nothing

        Select Case Me.DataViewInst.ID
            Case "DTV_Transactions_BySalesLedger"
                ' Bounds of (1, 5) give 2 rows by 6 columns, so six choices.
                ReDim aAllocValues(1, 5)
                aAllocValues(0, 0) = "*"
                aAllocValues(1, 0) = "All Unallocated"
                aAllocValues(0, 1) = "**"
                aAllocValues(1, 1) = "All Allocated"
                aAllocValues(0, 2) = "'SI'"
                aAllocValues(1, 2) = "Sales Invoices"
                aAllocValues(0, 3) = "'BP'"
                aAllocValues(1, 3) = "Bank Payments"
                aAllocValues(0, 4) = "'BR'"
                aAllocValues(1, 4) = "Bank Receipts"
                aAllocValues(0, 5) = "'IJ'"
                aAllocValues(1, 5) = "Integrated Journals"

            Case "DTV_Transactions_ByPurchaseLedger"
                ReDim aAllocValues(1, 5)
                aAllocValues(0, 0) = "*"
                aAllocValues(1, 0) = "All Unallocated"
                aAllocValues(0, 1) = "**"
                aAllocValues(1, 1) = "All Allocated"
                aAllocValues(0, 2) = "'PI'"
                aAllocValues(1, 2) = "Purchase Invoices"
                aAllocValues(0, 3) = "'BP'"
                aAllocValues(1, 3) = "Bank Payments"
                aAllocValues(0, 4) = "'BR'"
                aAllocValues(1, 4) = "Bank Receipts"
                aAllocValues(0, 5) = "'IJ'"
                aAllocValues(1, 5) = "Integrated Journals"

            ' For the cash ledger the two special values mean reconciled state rather than
            ' allocation, matching the Unreconciled constraint in BeforeGetData.
            Case "DTV_Transactions_ByCashLedger"
                ReDim aAllocValues(1, 4)
                aAllocValues(0, 0) = "*"
                aAllocValues(1, 0) = "All Unreconciled"
                aAllocValues(0, 1) = "**"
                aAllocValues(1, 1) = "All Reconciled & Unreconciled"
                aAllocValues(0, 2) = "'BP'"
                aAllocValues(1, 2) = "Bank Payments"
                aAllocValues(0, 3) = "'BR'"
                aAllocValues(1, 3) = "Bank Receipts"
                aAllocValues(0, 4) = "'IJ'"
                aAllocValues(1, 4) = "Integrated Journals"

            ' The nominal ledger lists every source code, but BeforeGetData has no allocation
            ' constraint for this ID, so here "*" and "**" both just require a non-empty source.
            Case "DTV_Transactions_ByNominalLedger"
                ReDim aAllocValues(1, 10)
                aAllocValues(0, 0) = "*"
                aAllocValues(1, 0) = "All Unallocated"
                aAllocValues(0, 1) = "**"
                aAllocValues(1, 1) = "All Allocated"
                aAllocValues(0, 2) = "'BP'"
                aAllocValues(1, 2) = "Bank Payments"
                aAllocValues(0, 3) = "'BR'"
                aAllocValues(1, 3) = "Bank Receipts"
                aAllocValues(0, 4) = "'IJ'"
                aAllocValues(1, 4) = "Integrated Journals"
                aAllocValues(0, 5) = "'SI'"
                aAllocValues(1, 5) = "Sales Invoices"
                aAllocValues(0, 6) = "'MI'"
                aAllocValues(1, 6) = "Main Contract Invoices"
                aAllocValues(0, 7) = "'PI'"
                aAllocValues(1, 7) = "Purchase Invoices"
                aAllocValues(0, 8) = "'UI'"
                aAllocValues(1, 8) = "Sub Contract Invoices"
                aAllocValues(0, 9) = "'NJ'"
                aAllocValues(1, 9) = "Nominal Journal"
                aAllocValues(0, 10) = "'CJ'"
                aAllocValues(1, 10) = "Cost Journals"

        End Select

        With ddlSource
            .SetList(aAllocValues)
            ' "*" is selected by default, so the first fetch shows only outstanding items for the
            ' sales, purchase and cash ledgers.
            .Value = "*"
        End With

    End Sub

    ''' <summary>
    ''' Before data is got and placed into the datagrid, apply constraints.
    ''' </summary>
    Public Overrides Sub BeforeGetData(Optional ByVal IgnorePanelConstraints As Boolean = False)


        Dim dteFromValue As Date
        Dim dteToValue As Date

        ' Both bounds are inclusive and are added or removed together, so the filter never has
        ' only one end.
        If chkShowAll.Checked = False Then

            ' The picker values are parsed as dates; a value that cannot be parsed throws here,
            ' before any constraint is changed.
            dteFromValue = Date.Parse(dteFrom.Value)
            dteToValue = Date.Parse(dteTo.Value)

            'Add the constraint
            Me.DataViewInst.AddSqlConstraint("TransFrom", "[tDate] >= " & Tools.DataIO.TalvilixData.MakeDateTime(dteFromValue))
            Me.DataViewInst.AddSqlConstraint("TransTo", "[tDate] <= " & Tools.DataIO.TalvilixData.MakeDateTime(dteToValue))

        Else
            'remove any date constraint
            Me.DataViewInst.RemoveSqlConstraint("TransFrom")
            Me.DataViewInst.RemoveSqlConstraint("TransTo")
        End If


        Select Case ddlSource.Value

            Case "*"

                ' An outstanding item needs a source. For the sales and purchase ledgers it also
                ' needs a non-zero ValueBalance, and for the cash ledger tBool must be False or
                ' null.
                Me.DataViewInst.AddSqlConstraint("Source", "ISNULL(tSource, '') <> ''")

                Select Case Me.DataViewInst.ID
                    Case "DTV_Transactions_BySalesLedger", "DTV_Transactions_ByPurchaseLedger"
                        Me.DataViewInst.AddSqlConstraint("Allocated", "ISNULL(ValueBalance, 0) <> 0")
                    Case "DTV_Transactions_ByCashLedger"
                        Me.DataViewInst.AddSqlConstraint("Unreconciled", "ISNULL(tBool, 'False') = 'False'")
                End Select

            ' "**" keeps the non-empty source rule but removes the outstanding-only constraint, so
            ' allocated and unallocated items both appear.
            Case "**"

                Me.DataViewInst.AddSqlConstraint("Source", "ISNULL(tSource, '') <> ''")
                Select Case Me.DataViewInst.ID
                    Case "DTV_Transactions_BySalesLedger", "DTV_Transactions_ByPurchaseLedger"
                        Me.DataViewInst.RemoveSqlConstraint("Allocated")
                    Case "DTV_Transactions_ByCashLedger"
                        Me.DataViewInst.RemoveSqlConstraint("Unreconciled")
                End Select


            ' The value already carries its quotes, so "'BP'" gives "tSource IN ('BP')". The
            ' allocation or reconciled constraint is removed, so every item of that type is shown
            ' whatever its state.
            Case Else
                Me.DataViewInst.AddSqlConstraint("Source", "tSource IN (" & ddlSource.Value & ")")
                'remove the add constraints
                Select Case Me.DataViewInst.ID
                    Case "DTV_Transactions_BySalesLedger", "DTV_Transactions_ByPurchaseLedger"
                        Me.DataViewInst.RemoveSqlConstraint("Allocated")
                    Case "DTV_Transactions_ByCashLedger"
                        Me.DataViewInst.RemoveSqlConstraint("Unreconciled")
                End Select

        End Select


    End Sub

    ''' <summary>
    ''' When go is clicked.
    ''' </summary>
    Private Sub btnGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGo.Click
        ' Re-fetches the grid so the panel's current settings take effect.
        Me.DataGrid.GetData()
    End Sub

    ''' <summary>
    ''' When the show all dates checkbox is checked changed.
    ''' </summary>
    Private Sub chkShowAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        ' The date pickers can be edited only while Show All is unchecked, which matches when
        ' BeforeGetData applies them.
        pnlDates.Enabled = Not chkShowAll.Checked
    End Sub

    ''' <summary>
    ''' Return the necessary print header details. Use the date parms sql constraint that is applied by this control.
    ''' </summary>
    Public Overrides Function GetPrintHeaderText() As String

        ' With no date filter the header is empty; otherwise it is the two formatted picker values
        ' joined as "from - to".
        If chkShowAll.Checked Then
            GetPrintHeaderText = ""
        Else
            GetPrintHeaderText = dteFrom.GetStringValue & " - " & dteTo.GetStringValue
        End If

    End Function


End Class
End Namespace
