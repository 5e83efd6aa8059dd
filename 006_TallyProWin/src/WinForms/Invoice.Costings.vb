' Fills the invoice popup's controls from company and invoice data. GetTPCostings loads the job's
' live transactions into a checkable grid, filtered by date range and posting source. It then
' disables rows whose transaction is already allocated to another draft invoice. SetDropDowns
' fills the type, nominal, VAT, payment-term, source, document and period lists and applies stored
' defaults last. SetData copies an existing invoice's fields into the form and runs the client and
' job selection handlers. GetTPCostings reads the ddlSource item that SetDropDowns sets to "*",
' and SetDataSource turns a two-row string array into a Code/Title DataSet.
Imports TallyProWin.Tools
Imports TallyProCommon.Classes

Namespace WinForms
Partial Public Class Invoice
    Inherits briteZo.briteZoForms.cslPopup

#Region " Private Methods "

    ''' <summary>
    ''' Rebuilds _ds and _dt from scratch on each call, so any ticks made in the previous grid
    ''' contents are lost.
    ''' </summary>
    Private Sub GetTPCostings()
        Dim fail As Boolean = False
        ' Holds one grid row as strings in column order; the DataTable converts each string to its
        ' column's type on Rows.Add, so the indexes 0 to 10 must match the column order built
        ' below.
        Dim temp(10) As String
        Dim source As String
        Dim sources As String()
        Dim n As Integer
        Dim col As DataColumn
        ' These stay at the DateTime default when chkShowAll is ticked, so the date pickers are
        ' only read when the range is limited.
        Dim vDateFrom As DateTime = Nothing
        Dim vDateTo As DateTime = Nothing
        Dim dsC As DataSet
        Dim row As Infragistics.Win.UltraWinGrid.UltraGridRow
        Dim ds2 As DataTable
        Dim dr As DataRow

        Me._ds = New DataSet()
        Me._dt = New DataTable("Table")

        'Build the table structure
        col = New DataColumn("Select", GetType(Boolean))
        ' Eleven columns in all. The layout code below addresses them by position (Columns(0) to
        ' Columns(10)), so inserting or reordering a column means updating both temp and the
        ' layout.
        Me._dt.Columns.Add(col)
        col = New DataColumn("Phase", GetType(String))
        Me._dt.Columns.Add(col)
        col = New DataColumn("Date", GetType(DateTime))
        Me._dt.Columns.Add(col)
        col = New DataColumn("Employee", GetType(String))
        Me._dt.Columns.Add(col)
        col = New DataColumn("Source", GetType(String))
        Me._dt.Columns.Add(col)
        col = New DataColumn("SubCode", GetType(String))
        Me._dt.Columns.Add(col)
        col = New DataColumn("WorkType", GetType(String))
        Me._dt.Columns.Add(col)
        col = New DataColumn("Memo", GetType(String))
        Me._dt.Columns.Add(col)
        col = New DataColumn("Hours", GetType(Decimal))
        Me._dt.Columns.Add(col)
        col = New DataColumn("Charge", GetType(Decimal))
        Me._dt.Columns.Add(col)
        col = New DataColumn("ID", GetType(Integer))
        Me._dt.Columns.Add(col)
        Me._ds.Tables.Add(Me._dt)

        'Get the costs
        If Me.chkShowAll.Checked = False Then
            vDateFrom = Me.dteFrom.Value
            vDateTo = Me.dteTo.Value
        End If
        dsC = AppVars.ThisTpApp.CurrentTpCompany.GetLiveTransactions(_mainCode, 0, vDateFrom, vDateTo, 0, fail)

        'Get all fully-allocated costs (or those allocated to this draft invoice)
        ds2 = fenmeVex.talvilixWsHelper.GetDataTable($"SELECT DISTINCT [TransactionID] FROM [InvoiceAllocations_Draft] WHERE [csl_Company] = {fenmeVex.talvilixAppVars.ThisApp.CurrentUser.CompanyNumber} {IIf(_inv.Draft, $"AND [InvoiceDraftID] <> {_inv.Id}", "")}", fail)
        ' The query above collects transaction IDs allocated to any draft invoice of the user's
        ' company. When _inv is itself a draft, its own allocations are excluded so that its costs
        ' stay selectable. A failed lookup only warns, and loading continues.
        If fail Then briteZo.briteZoGeneral.ShowError("An error occurred whilst checking for draft allocations. You can continue, but if you are planning to allocate costs to this invoice, you should manually check that none of the selected costs are already allocated to another draft invoice.")

        ' A transaction is kept only if its Source matches the chosen source. "*" expands to eight
        ' codes, so a Source outside them is dropped. For example, with "*" a row with Source "TS"
        ' matches at n = 0, while choosing "PI" gives sources = {"PI"} and skips every other code.
        For Each dr In dsC.Tables(0).Rows
            source = dr.Item("Source")
            If Me.ddlSource.SelectedItem.DataValue = "*" Then
                sources = New String() {"TS", "EC", "PC", "BL", "SI", "WO", "PI", "EX"}
            Else
                ReDim sources(0)
                sources(0) = Me.ddlSource.SelectedItem.DataValue.ToString
            End If
            For n = 0 To sources.GetUpperBound(0)
                If source = sources(n) Then
                    ' New rows start unticked with a blank Phase.
                    temp(0) = "False"
                    temp(1) = ""
                    temp(2) = Format(dr.Item("Date"), "Short Date")
                    temp(3) = dr.Item("EmployeeName").ToString
                    temp(4) = dr.Item("Source").ToString
                    temp(5) = dr.Item("SubCode").ToString
                    temp(6) = dr.Item("WorkType").ToString
                    temp(7) = dr.Item("Memo").ToString
                    temp(8) = NullD(dr.Item("Hours")).ToString
                    ' BL and SI rows take Billing negated instead of Charge; a Billing of 250
                    ' shows as -250 in the Charge column.
                    If source = "BL" OrElse source = "SI" Then
                        temp(9) = (NullD(dr.Item("Billing")) * -1).ToString
                    Else
                        temp(9) = NullD(dr.Item("Charge")).ToString
                    End If

                    temp(10) = dr.Item("ID").ToString
                    Me._ds.Tables(0).Rows.Add(temp)
                    ' Stops at the first matching code so each transaction is added once.
                    Exit For
                End If
            Next
        Next

        ' Binding replaces the grid's previous rows; widths and alignment are then set per column
        ' index, matching the table built above.
        With Me.grdCosts
            .DataSource = Me._ds
            .DisplayLayout.Bands(0).Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.True
            .DisplayLayout.Bands(0).Override.FilterUIType = Infragistics.Win.UltraWinGrid.FilterUIType.HeaderIcons
            .DisplayLayout.Bands(0).Columns(0).Width = 30
            .DisplayLayout.Bands(0).Columns(0).Header.Caption = ""
            .DisplayLayout.Bands(0).Columns(1).Width = 60
            .DisplayLayout.Bands(0).Columns(1).Header.Caption = "Phase"
            .DisplayLayout.Bands(0).Columns(1).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
            .DisplayLayout.Bands(0).Columns(1).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
            .DisplayLayout.Bands(0).Columns(2).Width = 80
            .DisplayLayout.Bands(0).Columns(3).Width = 150
            .DisplayLayout.Bands(0).Columns(4).Width = 60
            .DisplayLayout.Bands(0).Columns(5).Width = 70
            .DisplayLayout.Bands(0).Columns(6).Width = 80
            .DisplayLayout.Bands(0).Columns(7).Width = 300
            .DisplayLayout.Bands(0).Columns(8).Width = 60
            .DisplayLayout.Bands(0).Columns(8).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
            .DisplayLayout.Bands(0).Columns(8).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Right
            .DisplayLayout.Bands(0).Columns(9).Width = 70
            .DisplayLayout.Bands(0).Columns(9).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
            .DisplayLayout.Bands(0).Columns(9).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Right
            ' ID stays in the table but is hidden, because the allocation check below matches on
            ' it.
            .DisplayLayout.Bands(0).Columns(10).Hidden = True
            For n = 0 To 10
                ' Header filtering is switched off for Select and for Memo, Hours, Charge and ID
                ' (indexes 0 and 7 to 10), leaving it on Phase to WorkType.
                If n = 0 Or n > 6 Then
                    .DisplayLayout.Bands(0).Columns(n).AllowRowFiltering = Infragistics.Win.DefaultableBoolean.False
                End If
            Next
            .DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
            .Refresh()
        End With

        ' Compares every grid row with every allocated ID, so the work grows with rows times
        ' allocations. A matching row is disabled and given a tooltip. All three cell appearances
        ' get the same tint so the colour also shows when the row is selected or active.
        If Not ds2 Is Nothing Then
            If ds2.Rows.Count > 0 Then
                For Each row In Me.grdCosts.Rows
                    For Each dr2 As DataRow In ds2.Rows
                        ' The hidden ID cell is compared with the allocation's TransactionID as
                        ' loosely typed values.
                        If row.Cells("ID").Value = dr2.Item("TransactionID") Then
                            row.ToolTipText = "This cost is already allocated to a draft invoice"
                            row.Activation = Infragistics.Win.UltraWinGrid.Activation.Disabled
                            For Each cell As Infragistics.Win.UltraWinGrid.UltraGridCell In row.Cells
                                cell.Appearance.BackColor = Color.FromArgb(255, 226, 226)
                                cell.SelectedAppearance.BackColor = Color.FromArgb(255, 226, 226)
                                cell.ActiveAppearance.BackColor = Color.FromArgb(255, 226, 226)
                            Next
                        End If
                    Next
                Next
            End If
        End If

        ' Reset after each reload of the costs.
        _prevOptType = 0
    End Sub
    ''' <summary>
    ''' Copies _inv into the form. Setting cboClients and then calling ClientSelected runs before
    ''' ddlJobs and JobSelected, so the client handler has already run when the job is set. The
    ''' remaining fields are written after both handlers.
    ''' </summary>
    Private Sub SetData()
        With Me._inv
            Me.ddlInvoiceTypes.SetValue(.InvoiceType)
            Me.cboClients.Text = .ClientCode
            Me.cboClients.Enabled = True
            Me.ClientSelected()
            Me.txtName.Text = IIf(.InvoiceName Is Nothing, "", .InvoiceName)
            Me.ddlJobs.Text = .JobCode
            Me.JobSelected()

            ' Joins the non-blank address parts with ", ", adding a separator only once s has
            ' text. For example, Address1 "A", Address2 "", PostTown "B" gives "A, B", and a blank
            ' Address1 with Address2 "C" gives "C" with no leading comma.
            Dim s As String = ""
            s = IIf(.Address1 Is Nothing, "", .Address1)
            If .Address2 <> "" Then s &= "" & IIf(s = "", "", ", ") & .Address2
            If .Address3 <> "" Then s &= "" & IIf(s = "", "", ", ") & .Address3
            If .PostTown <> "" Then s &= "" & IIf(s = "", "", ", ") & .PostTown
            If .County <> "" Then s &= "" & IIf(s = "", "", ", ") & .County
            If .Postcode <> "" Then s &= "" & IIf(s = "", "", ", ") & .Postcode
            If .Country <> "" Then s &= "" & IIf(s = "", "", ", ") & .Country
            Me.txtAddress.Text = s
            Me.btnAddress.Enabled = True

            Me.btnNext.Enabled = True
            Me.tlpInvoice.Enabled = True

            ' _cust gets the address parts separately, alongside the joined display text in
            ' txtAddress.
            Me._cust.Address1 = .Address1
            Me._cust.Address2 = .Address2
            Me._cust.Address3 = .Address3
            Me._cust.PostTown = .PostTown
            Me._cust.County = .County
            Me._cust.PostCode = .Postcode
            Me._cust.Country = .Country

            Me.txtMemo.Text = _inv.InvoiceMemo
            Me.txtOrderRef.Text = _inv.OrderReference
            Me.ddlContactName.Text = _inv.InvoiceContact
        End With
    End Sub
    Private Sub SetDropDowns()
        Dim values(,) As String
        Dim ds As DataSet
        Dim i As Integer
        Dim b As Boolean = True
        Dim dr As DataRow
        Dim LinkAccounts As Boolean = AppVars.ThisTpApp.CurrentTpCompany.LinkAccounting

        ' Invoice types use value 1 for Invoice and 2 for Credit Note, with Invoice preselected.
        If Me.ddlInvoiceTypes.Items.Count > 0 Then Me.ddlInvoiceTypes.Items.Clear()
        Me.ddlInvoiceTypes.Items.Add(New Infragistics.Win.ValueListItem(1, "Invoice"))
        Me.ddlInvoiceTypes.Items.Add(New Infragistics.Win.ValueListItem(2, "Credit Note"))
        Me.ddlInvoiceTypes.SetValue(1)

        Me.ddlContactName.DropDownStyle = Infragistics.Win.DropDownStyle.Default

        ' Nominal and VAT lists are only filled when accounting is linked; otherwise both
        ' drop-downs are just given the Default style.
        If LinkAccounts Then
            If LinkAccounts = b Then
                ds = TallyProCommon.Models.Accounting.GetNominalAccounts()
                If Not IsNothing(ds) Then
                    If Me.ddlNominal.Items.Count > 0 Then Me.ddlNominal.Items.Clear()
                    For Each dr In ds.Tables(0).Rows
                        ' Each item's value is the account Code and its text is "Code - Title".
                        Me.ddlNominal.Items.Add(New Infragistics.Win.ValueListItem(dr("Code").ToString, dr("Code").ToString & " - " & dr("Title").ToString()))
                    Next
                    With Me.gcbNominal
                        .DataSource = ds
                        .DisplayLayout.Bands(0).Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.True
                        .DisplayLayout.Bands(0).Override.FilterUIType = Infragistics.Win.UltraWinGrid.FilterUIType.HeaderIcons
                        .DisplayLayout.Bands(0).Columns(2).Hidden = True
                    End With
                End If

                ds = TallyProCommon.Models.Accounting.GetTaxAccounts()
                If Not IsNothing(ds) Then
                    If Me.ddlVAT.Items.Count > 0 Then Me.ddlVAT.Items.Clear()
                    For Each dr In ds.Tables(0).Rows
                        ' Hyphens are removed from the VAT Title; for example, Code "T1", Title
                        ' "Zero-rated", Rate 0 gives "T1 - Zerorated - 0".
                        Me.ddlVAT.Items.Add(New Infragistics.Win.ValueListItem(dr("Code").ToString, dr("Code").ToString & " - " & dr("Title").ToString.Replace("-", "") & " - " & dr("Rate").ToString()))
                    Next
                    With Me.gcbVAT
                        .DataSource = ds
                        .DisplayLayout.Bands(0).Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.True
                        .DisplayLayout.Bands(0).Override.FilterUIType = Infragistics.Win.UltraWinGrid.FilterUIType.HeaderIcons
                        .ValueMember = "Code"
                    End With
                End If
            End If
        Else
            Me.ddlNominal.DropDownStyle = Infragistics.Win.DropDownStyle.Default
            Me.ddlVAT.DropDownStyle = Infragistics.Win.DropDownStyle.Default

        End If

        ' Payment terms come as a two-row array, with values in row 0 and captions in row 1, so
        ' the loop walks dimension 1.
        values = TallyProCommon.TpApp.GetPaymentTerms()
        If Not IsNothing(values) Then
            If Me.ddlPaymentTerms.Items.Count > 0 Then Me.ddlPaymentTerms.Items.Clear()
            For i = 0 To values.GetUpperBound(1)
                Me.ddlPaymentTerms.Items.Add(New Infragistics.Win.ValueListItem(values(0, i), values(1, i)))
            Next
        End If

        ' Only "*", TS, EC, PC and PI are offered. GetTPCostings' "*" case also accepts BL, SI, WO
        ' and EX, but those cannot be chosen singly.
        ReDim values(1, 4)
        values(0, 0) = "*"
        values(1, 0) = "All Postings"
        values(0, 1) = "TS"
        values(1, 1) = "Time Sheets"
        values(0, 2) = "EC"
        values(1, 2) = "Expense Claims"
        values(0, 3) = "PC"
        values(1, 3) = "Other Costs"
        values(0, 4) = "PI"
        values(1, 4) = "Purchase Invoices"
        Me.ddlSource.SetList(values)
        Me.ddlSource.Value = "*"

        values = TallyProCommon.TpApp.GetStandardDocuments("I", "3")
        If Not IsNothing(values) Then
            If Me.ddlDocument.Items.Count > 0 Then Me.ddlDocument.Items.Clear()
            For i = 0 To values.GetUpperBound(1)
                Me.ddlDocument.Items.Add(New Infragistics.Win.ValueListItem(values(0, i), values(1, i)))
            Next
        End If

        If AppVars.ThisTpApp.CurrentTpCompany.LinkAccounting Then
            ' Loads the periods of the current year into ddlPeriods and preselects the company's
            ' current period; _dsPeriods keeps the DataSet on the form.
            Me._dsPeriods = AppVars.ThisTpApp.CurrentTpCompany.GetPeriodsForYear(AppVars.ThisTpApp.CurrentTpCompany.YearNumber, True)
            If Not IsNothing(Me._dsPeriods) Then
                If Me.ddlPeriods.Items.Count > 0 Then Me.ddlPeriods.Items.Clear()
                For Each dr In Me._dsPeriods.Tables(0).Rows
                    Me.ddlPeriods.Items.Add(New Infragistics.Win.ValueListItem(dr("Period").ToString, dr("Description").ToString))
                Next
                Me.ddlPeriods.SetValue(AppVars.ThisTpApp.CurrentTpCompany.PeriodNumber)
            End If
        End If

        ' Defaults are applied after every list is filled, so SetValue can find the items. A
        ' non-empty company DefaultVat overrides _defaultVATCode before it is set.
        If Me._defaultNominal <> "" Then Me.ddlNominal.SetValue(Me._defaultNominal)
        If Me._defaultTerms <> "" Then Me.ddlPaymentTerms.SetValue(Me._defaultTerms)
        If Me._defaultDocument <> "" Then Me.ddlDocument.SetValue(Me._defaultDocument)
        If Not String.IsNullOrEmpty(AppVars.ThisTpApp.CurrentTpCompany.DefaultVat) Then _defaultVATCode = AppVars.ThisTpApp.CurrentTpCompany.DefaultVat
        If Me._defaultVATCode <> "" Then Me.ddlVAT.SetValue(Me._defaultVATCode)
    End Sub
    ''' <summary>
    ''' Turns each column i of a two-row array into one row, with Code = a(0, i) and Title = a(1,
    ''' i). For example, {{"30","60"},{"30 days","60 days"}} gives two rows.
    ''' </summary>
    Private Function SetDataSource(ByVal a(,) As String) As DataSet
        Dim temp(1) As String
        Dim i As Integer
        Dim ds As DataSet
        Dim dt As DataTable
        Dim col As DataColumn

        ds = New DataSet()
        dt = New DataTable("Table")
        col = New DataColumn("Code", GetType(String))
        dt.Columns.Add(col)
        col = New DataColumn("Title", GetType(String))
        dt.Columns.Add(col)
        ds.Tables.Add(dt)
        For i = 0 To a.GetUpperBound(1)
            temp(0) = a(0, i)
            temp(1) = a(1, i)
            ds.Tables(0).Rows.Add(temp)
        Next
        Return ds
    End Function

#End Region

End Class
End Namespace
