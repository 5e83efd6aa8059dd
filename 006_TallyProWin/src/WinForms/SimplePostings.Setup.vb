' Prepares the posting popup for whichever source code _source holds. SetDropDowns fills the
' account combos and the default tax rate, and SetGrid later binds those combos as cell value
' lists. SetGrid builds or reuses the postings table, appends a blank entry row, and shows, hides
' or relabels columns for that source. The loaders use the shared _ds field as a scratch holder
' and clear it after binding, while _bankCodes, _taxRates and _dsCostAccounts keep their data in
' their own fields. The grid's cell-activation handler shows a key hint for whichever column gets
' focus.
Imports briteZo.briteZoForms
Imports TallyProCommon.Models
Imports briteZo.talvilixUserControls

Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid

Namespace WinForms
Partial Public Class SimplePostings
    Inherits talvilixPopup

#Region " Constructors, Destructors, Loaders and Dispose "

#End Region

#Region " Public Properties "

#End Region

#Region " Private Properties "

#End Region

#Region " Methods "

    ''' <summary>
    ''' Loads only the lists the current _source needs. SetLedgers and GetVAT run for every source,
    ''' so the ledger combo and default tax rate exist even where the grid hides the Ledger column.
    ''' An unmatched _source loads nothing further. For SI and PI, cost accounts load only when
    ''' _linkCostLedger is set, which matches SetGrid binding gcbCost under the same test.
    ''' </summary>
    Private Sub SetDropDowns()

        SetLedgers()
        GetVAT()
        Select Case _source
            Case "SI"
                SetSales()
                SetNominal()
                If _linkCostLedger Then SetCost()
            Case "PI"
                SetPurchase()
                SetNominal()
                If _linkCostLedger Then SetCost()
            Case "BR", "BP"
                SetBank()
                SetLines()
                SetNominal()
                SetSales()
                SetPurchase()
            Case "IJ"
                SetNominal()
                SetSales()
                SetPurchase()
                SetBank()
            Case "NJ", "RJ", "SJ"
                SetNominal()
        End Select
    End Sub

    ''' <summary>
    ''' Builds a fixed in-memory table with Code and Description columns holding four ledger letters
    ''' (N, S, P and B) for gcbLedgers, instead of fetching it from Accounting.
    ''' </summary>
    Private Sub SetLedgers()

        Dim values(1) As String
        Dim col As DataColumn

        ' Replaces both the shared _ds and _dt. SetGrid rebuilds _dt later, so after that this
        ' table is reached only through the combo's DataSource.
        _ds = New DataSet()
        _dt = New DataTable("Table")

        col = New DataColumn("Code", GetType(System.String))
        _dt.Columns.Add(col)

        col = New DataColumn("Description", GetType(System.String))
        _dt.Columns.Add(col)

        _ds.Tables.Add(_dt)

        Dim i As Integer = 0
        For n As Integer = 1 To 4
            i += 1
            values(0) = i.ToString()
            Select Case n
                Case 1
                    values(0) = "N"
                    values(1) = "Nominal Ledger"
                Case 2
                    values(0) = "S"
                    values(1) = "Sales Ledger"
                Case 3
                    values(0) = "P"
                    values(1) = "Purchase Ledger"
                Case 4
                    values(0) = "B"
                    values(1) = "Bank/Cash Ledger"
            End Select

            ' Rows.Add fills columns in order from the array, so values(0) goes to Code and
            ' values(1) to Description.
            _ds.Tables(0).Rows.Add(values)
        Next

        With gcbLedgers
            .DataSource = _ds
            .DisplayLayout.Bands(0).Columns(0).Width = 25
            .DisplayLayout.Bands(0).Columns(1).Width = 100
            .Refresh()
        End With

    End Sub

    ''' <summary>
    ''' Offers line numbers 0 to 9, as strings, for the Line column. Only BR and BP call this, and
    ''' only those sources bind _vllLines in SetGrid, so it must run before SetGrid for them.
    ''' </summary>
    Private Sub SetLines()

        _vllLines = New ValueList()

        With _vllLines
            .ValueListItems.Add("0")
            .ValueListItems.Add("1")
            .ValueListItems.Add("2")
            .ValueListItems.Add("3")
            .ValueListItems.Add("4")
            .ValueListItems.Add("5")
            .ValueListItems.Add("6")
            .ValueListItems.Add("7")
            .ValueListItems.Add("8")
            .ValueListItems.Add("9")
        End With

    End Sub

    ''' <summary>
    ''' Binds nominal accounts to gcbNominal and sizes its first three columns, so the returned
    ''' table must have at least three columns. _ds is cleared afterwards because the combo reaches
    ''' the data through its DataSource.
    ''' </summary>
    Private Sub SetNominal()

        _ds = Accounting.GetNominalAccounts()

        With gcbNominal
            .DataSource = _ds
            .DisplayLayout.Bands(0).Columns(0).Width = 25
            .DisplayLayout.Bands(0).Columns(1).Width = 100
            .DisplayLayout.Bands(0).Columns(2).Width = 70
            .Refresh()
        End With

        _ds = Nothing

    End Sub

    ''' <summary>
    ''' Same pattern as SetNominal, but for sales accounts bound to gcbSales.
    ''' </summary>
    Private Sub SetSales()

        _ds = Accounting.GetSalesAccounts()

        With gcbSales
            .DataSource = _ds
            .DisplayLayout.Bands(0).Columns(0).Width = 25
            .DisplayLayout.Bands(0).Columns(1).Width = 100
            .DisplayLayout.Bands(0).Columns(2).Width = 70
            .Refresh()
        End With

        _ds = Nothing

    End Sub

    ''' <summary>
    ''' Unlike the other loaders, this caches cost accounts in _dsCostAccounts, so a second call
    ''' rebinds the same DataSet without fetching again. Only two columns are sized here.
    ''' </summary>
    Private Sub SetCost()

        If _dsCostAccounts Is Nothing Then _dsCostAccounts = Accounting.GetCostAccounts

        With gcbCost
            .DataSource = _dsCostAccounts
            .DisplayLayout.Bands(0).Columns(0).Width = 25
            .DisplayLayout.Bands(0).Columns(1).Width = 100
            .Refresh()
        End With

        _ds = Nothing
    End Sub

    ''' <summary>
    ''' Same pattern as SetNominal, but for purchase accounts bound to gcbPurchase.
    ''' </summary>
    Private Sub SetPurchase()

        _ds = Accounting.GetPurchaseAccounts()

        With gcbPurchase
            .DataSource = _ds
            .DisplayLayout.Bands(0).Columns(0).Width = 25
            .DisplayLayout.Bands(0).Columns(1).Width = 100
            .DisplayLayout.Bands(0).Columns(2).Width = 70
            .Refresh()
        End With

        _ds = Nothing

    End Sub

    ''' <summary>
    ''' Binds bank accounts to gcbBank with the fourth column hidden. It then fills _bankCodes with
    ''' one entry per row, joining column 0 and column 3 with a pipe; for example, a row holding
    ''' 1200 and B1 gives "1200|B1". If the fetch returns Nothing, _bankCodes keeps its earlier
    ''' contents.
    ''' </summary>
    Private Sub SetBank()

        _ds = Accounting.GetBankAccounts()
        With gcbBank
            .DataSource = _ds
            .DisplayLayout.Bands(0).Columns(0).Width = 25
            .DisplayLayout.Bands(0).Columns(1).Width = 100
            .DisplayLayout.Bands(0).Columns(2).Width = 70
            .DisplayLayout.Bands(0).Columns(3).Hidden = True
            .Refresh()
        End With

        If Not IsNothing(_ds) Then
            ' The upper bound of count minus one sizes the array to exactly the row count, so an
            ' empty table gives a zero-length array.
            _bankCodes = New String(_ds.Tables(0).Rows.Count - 1) {}
            For i As Integer = 0 To _ds.Tables(0).Rows.Count - 1
                _bankCodes(i) = _ds.Tables(0).Rows(i).Item(0).ToString() & "|" & _ds.Tables(0).Rows(i).Item(3).ToString()
            Next

        End If
        _ds = Nothing

    End Sub

    ''' <summary>
    ''' Keeps the whole tax table in _taxRates. It takes _defTaxRate from column 2 of the first row
    ''' whose column 0 evaluates to 1, so a row of 1, Standard, 20 gives a default rate of 20. With
    ''' no matching row, _defTaxRate keeps its earlier value.
    ''' </summary>
    Private Sub GetVAT()

        _ds = Accounting.GetTaxAccounts()
        If Not IsNothing(_ds) Then
            _taxRates = _ds.Tables(0)
            For i As Integer = 0 To _taxRates.Rows.Count - 1
                ' Val reads leading numeric text, so "1" and "1.0" both match, and non-numeric
                ' codes give 0 and are skipped.
                If Val(_taxRates.Rows(i).Item(0)) = 1 Then
                    _defTaxRate = Val(_taxRates.Rows(i).Item(2))
                    Exit For
                End If
            Next

        End If
        _ds = Nothing

    End Sub

    ''' <summary>
    ''' Works like the bank part of SetBank, but stores only column 3 of each row, with no code
    ''' prefix, and binds no combo. Whichever of the two methods runs last decides the format of
    ''' _bankCodes.
    ''' </summary>
    Private Sub GetCashLedgers()

        _ds = Accounting.GetBankAccounts()
        If Not IsNothing(_ds) Then
            _bankCodes = New String(_ds.Tables(0).Rows.Count - 1) {}
            For i As Integer = 0 To _ds.Tables(0).Rows.Count - 1
                _bankCodes(i) = _ds.Tables(0).Rows(i).Item(3).ToString()
            Next

        End If
        _ds = Nothing

    End Sub

    ''' <summary>
    ''' Uses _idt as the postings table when one is supplied, otherwise creates an empty table with
    ''' the thirteen columns that the layout code below looks up by name. A supplied _idt must have
    ''' those same column names, or the Columns lookups fail.
    ''' </summary>
    Private Sub SetGrid()

        Dim nr As DataRow
        If IsNothing(_idt) Then

            _dt = New DataTable("Table")
            Dim col As DataColumn

            col = New DataColumn("Date", GetType(System.DateTime))
            _dt.Columns.Add(col)

            col = New DataColumn("CashCode", GetType(System.String))
            _dt.Columns.Add(col)

            col = New DataColumn("Line", GetType(System.Int32))
            _dt.Columns.Add(col)

            col = New DataColumn("Ledger", GetType(System.String))
            _dt.Columns.Add(col)

            col = New DataColumn("Code", GetType(System.String))
            _dt.Columns.Add(col)

            col = New DataColumn("Title", GetType(System.String))
            _dt.Columns.Add(col)

            col = New DataColumn("Reference", GetType(System.String))
            _dt.Columns.Add(col)

            col = New DataColumn("Memo", GetType(System.String))
            _dt.Columns.Add(col)

            col = New DataColumn("Gross", GetType(System.Decimal))
            _dt.Columns.Add(col)

            col = New DataColumn("VAT", GetType(System.Decimal))
            _dt.Columns.Add(col)

            col = New DataColumn("Net", GetType(System.Decimal))
            _dt.Columns.Add(col)

            col = New DataColumn("NominalCode", GetType(System.String))
            _dt.Columns.Add(col)

            col = New DataColumn("CostCode", GetType(System.String))
            _dt.Columns.Add(col)

        Else
            ' The supplied table is assigned, not rebuilt, so the blank row added below and any
            ' grid edits land in _idt itself. For SJ, every carried-in row is redated to
            ' _periodEnd.
            _dt = _idt

            If _source = "SJ" Then
                For Each r As DataRow In _dt.Rows
                    r.Item("Date") = _periodEnd
                Next
            End If
        End If

        'add an empty row for the insert grid
        nr = _dt.NewRow()
        nr!Date = _periodEnd
        nr!Line = 0
        _lDate = _periodEnd
        ' Added last, so when _idt already has rows the blank row sits at the bottom.
        _dt.Rows.Add(nr)

        With grdPostings
            .DataSource = _dt
            ' Row selectors with extended selection let several rows be selected at once.
            .DisplayLayout.Bands(0).Override.RowSelectors = DefaultableBoolean.True
            .DisplayLayout.Bands(0).Override.SelectTypeRow = SelectType.Extended

            .DisplayLayout.Bands(0).Columns("Date").Width = 80
            .DisplayLayout.Bands(0).Columns("CashCode").Width = 70
            .DisplayLayout.Bands(0).Columns("Line").Width = 35
            .DisplayLayout.Bands(0).Columns("Ledger").Width = 30
            .DisplayLayout.Bands(0).Columns("Code").Width = 70
            .DisplayLayout.Bands(0).Columns("Title").Width = 170
            .DisplayLayout.Bands(0).Columns("Reference").Width = 100
            .DisplayLayout.Bands(0).Columns("Memo").Width = 170

            .DisplayLayout.Bands(0).Columns("Gross").Width = 70
            .DisplayLayout.Bands(0).Columns("Gross").Format = "0.00"
            .DisplayLayout.Bands(0).Columns("Gross").CellAppearance.TextHAlign = HAlign.Right
            .DisplayLayout.Bands(0).Columns("Gross").Header.Appearance.TextHAlign = HAlign.Right

            .DisplayLayout.Bands(0).Columns("VAT").Width = 55
            .DisplayLayout.Bands(0).Columns("VAT").Format = "0.00"
            .DisplayLayout.Bands(0).Columns("VAT").CellAppearance.TextHAlign = HAlign.Right
            .DisplayLayout.Bands(0).Columns("VAT").Header.Appearance.TextHAlign = HAlign.Right

            .DisplayLayout.Bands(0).Columns("Net").Width = 70
            .DisplayLayout.Bands(0).Columns("Net").Format = "0.00"
            .DisplayLayout.Bands(0).Columns("Net").CellAppearance.TextHAlign = HAlign.Right
            .DisplayLayout.Bands(0).Columns("Net").Header.Appearance.TextHAlign = HAlign.Right

            .DisplayLayout.Bands(0).Columns("NominalCode").Width = 75
            .DisplayLayout.Bands(0).Columns("CostCode").Width = 75

            ' Each source gets its own column set. SI and PI take Code from the sales or purchase
            ' combo and NominalCode from gcbNominal. BR and BP use the bank, line and ledger
            ' lists, with Net captioned Receipt or Payment. IJ, NJ, RJ and SJ relabel Gross and
            ' VAT as Debit and Credit and hide Net. An unmatched _source leaves every column
            ' visible with no lists.
            Select Case _source
                Case "SI", "PI"
                    .DisplayLayout.Bands(0).Columns("CashCode").Hidden = True
                    .DisplayLayout.Bands(0).Columns("Line").Hidden = True
                    .DisplayLayout.Bands(0).Columns("Ledger").Hidden = True

                    ' IIf evaluates both branches, which is harmless because both combos are form
                    ' controls, but only the one SetDropDowns loaded for this source holds data.
                    .DisplayLayout.Bands(0).Columns("Code").ValueList = IIf(_source = "SI", gcbSales, gcbPurchase)
                    .DisplayLayout.Bands(0).Columns("Gross").Header.Caption = "Gross"

                    .DisplayLayout.Bands(0).Columns("NominalCode").ValueList = gcbNominal

                    If _linkCostLedger Then
                        .DisplayLayout.Bands(0).Columns("CostCode").ValueList = gcbCost
                    Else
                        .DisplayLayout.Bands(0).Columns("CostCode").Hidden = True

                    End If

                Case "BR", "BP"
                    .DisplayLayout.Bands(0).Columns("CashCode").ValueList = gcbBank
                    .DisplayLayout.Bands(0).Columns("Line").ValueList = _vllLines
                    .DisplayLayout.Bands(0).Columns("Ledger").ValueList = gcbLedgers

                    .DisplayLayout.Bands(0).Columns("Gross").Header.Caption = "Gross"
                    .DisplayLayout.Bands(0).Columns("Net").Header.Caption = IIf(_source = "BR", "Receipt", "Payment")

                    .DisplayLayout.Bands(0).Columns("NominalCode").Hidden = True
                    .DisplayLayout.Bands(0).Columns("CostCode").Hidden = True

                Case "IJ"
                    .DisplayLayout.Bands(0).Columns("CashCode").Hidden = True
                    .DisplayLayout.Bands(0).Columns("Line").Hidden = True
                    .DisplayLayout.Bands(0).Columns("Ledger").ValueList = gcbLedgers
                    .DisplayLayout.Bands(0).Columns("Gross").Header.Caption = "Debit"
                    .DisplayLayout.Bands(0).Columns("VAT").Header.Caption = "Credit"
                    .DisplayLayout.Bands(0).Columns("Net").Hidden = True

                    .DisplayLayout.Bands(0).Columns("NominalCode").Hidden = True
                    .DisplayLayout.Bands(0).Columns("CostCode").Hidden = True

                Case "NJ", "RJ", "SJ"
                    .DisplayLayout.Bands(0).Columns("CashCode").Hidden = True
                    .DisplayLayout.Bands(0).Columns("Line").Hidden = True
                    .DisplayLayout.Bands(0).Columns("Ledger").Hidden = True

                    .DisplayLayout.Bands(0).Columns("Code").ValueList = gcbNominal
                    .DisplayLayout.Bands(0).Columns("Gross").Header.Caption = "Debit"
                    .DisplayLayout.Bands(0).Columns("VAT").Header.Caption = "Credit"

                    .DisplayLayout.Bands(0).Columns("Net").Hidden = True

                    .DisplayLayout.Bands(0).Columns("NominalCode").Hidden = True
                    .DisplayLayout.Bands(0).Columns("CostCode").Hidden = True

            End Select
            ' Row 0 is the first table row, which is the blank entry row only when the table
            ' started empty.
            .ActiveCell = .Rows(0).Cells("Date")
            .Refresh()
        End With

        ' Runs after binding so the totals cover rows carried in from _idt as well as the blank
        ' row.
        CalcTotals()

    End Sub

    ''' <summary>
    ''' Passes a key hint for the column just entered to Prompt; Title and Net pass an empty hint.
    ''' The guard skips the event when no cell is active, since ActiveCell.Column would otherwise
    ''' fail.
    ''' </summary>
    Private Sub grdPostings_AfterCellActivate(sender As Object, e As System.EventArgs) Handles grdPostings.AfterCellActivate
        If grdPostings.ActiveCell Is Nothing Then Exit Sub

        Select Case grdPostings.ActiveCell.Column.Key
            Case "Date" : Prompt("F3:Previous Date, F4:Select Date, Enter transaction date")
            Case "CashCode" : Prompt("F3:Previous Code, F4:Select Code, Enter cash code")
            Case "Line" : Prompt("Enter line order (0 = No grouping)")
            Case "Ledger" : Prompt("F3:Previous Ledger, F4:Select Ledger, Enter ledger code")
            Case "Code" : Prompt("F3:Previous Code, F4:Select Code, Enter code")
            Case "Title" : Prompt("")
            Case "Reference" : Prompt("F3:Previous Reference, Enter reference")
            Case "Memo" : Prompt("F3:Previous Memo, Enter memo")
            Case "Gross" : Prompt("Enter Gross value")
            Case "VAT" : Prompt("F3:Calculate at rate 1, Enter VAT value")
            Case "Net" : Prompt("")
            Case "NominalCode" : Prompt("F3:Previous Code, F4:Select Code, F5:Analysis Enter nominal code")
            Case "CostCode" : Prompt("F3:Previous Code, F4:Select Code, Enter cost code")
        End Select

    End Sub
#End Region

End Class
End Namespace
