' Starts a new posting batch. The user picks a batch type from the option set and a period of the
' given year, and may pick an Excel or OFX file; Accept then fills the public _dt table for the
' caller. Loading fills the period list and a bank-account lookup, then asks the accounting model
' whether a batch is already pending. While one is pending, every other option is greyed out and
' ValueChanged refuses it. With no file chosen, an SJ batch or the pending batch is fetched from
' the model instead of imported. Delete removes the pending batch and runs the pending check
' again.
Imports C1.Win.C1FlexGrid
Imports System.ComponentModel
Imports System.Xml
Imports Infragistics.Win
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinEditors
Imports briteZo
Imports Tools.General
Imports TallyProCommon

Namespace WinForms
Public Class NewPostingBatch
    ''' <summary>
    ''' Read by the caller once the form closes with OK; it stays Nothing unless Accept builds or
    ''' fetches a table.
    ''' </summary>
    Public _dt As DataTable = Nothing
    ''' <summary>
    ''' Option value of a batch already pending, as returned by TestPostings. An empty string means
    ''' none; any other value locks the form to that option and disables file import.
    ''' </summary>
    Private _sp As String = ""

    ''' <summary>
    ''' True only when the periods DataSet came back with exactly one table. It gates the period
    ''' controls and the date labels filled in Accept.
    ''' </summary>
    Private _periodInd As Boolean
    Private _dsPeriods As DataSet
    ''' <summary>
    ''' Filled in SetDropdowns, with one column per bank account along the second index. The OFX
    ''' import uses it to turn a statement's sort code and account number into a cash code.
    ''' </summary>
    Private csh(,) As String    '0 code, 1 sort code, 2 account number

    ''' <summary>
    ''' The year selects which periods are loaded, and the period selects the dropdown item shown
    ''' first.
    ''' </summary>
    Private _yearNumber As Integer, _periodNumber As Integer

#Region " "
    Public Sub New(YearNumber As Integer, PeriodNumber As Integer)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _yearNumber = YearNumber
        _periodNumber = PeriodNumber

    End Sub
#End Region

#Region " "
    Private Sub NewPostingBatch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Header = "New Posting Batch"
        SetDropdowns()
        TestForPostings()
    End Sub
#End Region

#Region " "
    Private Sub SetDropdowns()
        Dim Success As Boolean = False
        Dim title As String
        Dim index As Integer = -1

        'Periods
        _dsPeriods = TPApp.GetPeriodsForYear(_yearNumber, True)
        ' Exiting here also skips the bank-account load below, so csh is left unfilled.
        If IsNothing(_dsPeriods) OrElse _dsPeriods.Tables.Count <> 1 Then
            _periodInd = False
            Exit Sub

        Else
            _periodInd = True

            ' Each item's value is the Period column and its text is the Description; the row
            ' whose Period equals the constructor's period is selected, otherwise nothing is
            ' selected.
            For i = 0 To (_dsPeriods.Tables(0).Rows.Count - 1)
                title = CStr(_dsPeriods.Tables(0).Rows(i).Item("Description"))
                ddlPeriod.Items.Add(New ValueListItem(_dsPeriods.Tables(0).Rows(i).Item("Period"), title))
                If _dsPeriods.Tables(0).Rows(i).Item("Period") = _periodNumber Then index = i
            Next
            If index >= 0 Then ddlPeriod.SelectedIndex = index

        End If

        'Bank Accounts.Code
        Dim ds As DataSet
        ds = TallyProCommon.Models.Accounting.GetBankAccountsFull(Success)
        ' csh is filled only when this condition holds: Success reported as False and exactly one
        ' table returned. ReDim sizes the second dimension to the account count.
        If Success = False AndAlso Not IsNothing(ds) AndAlso ds.Tables.Count = 1 Then
            ReDim csh(2, ds.Tables(0).Rows.Count - 1)
            For i = 0 To (ds.Tables(0).Rows.Count - 1)
                csh(0, i) = CNullS(ds.Tables(0).Rows(i).Item("Code"))     '0 code, 1 sort code, 2 account number
                csh(1, i) = CNullS(ds.Tables(0).Rows(i).Item("SortCode"))
                csh(2, i) = CNullS(ds.Tables(0).Rows(i).Item("AccountNumber"))
            Next
            ds = Nothing
        End If

    End Sub

    Private Sub TestForPostings()

        ' Everything is reset first, so a call after a delete also clears earlier greying.
        Me.btnDelete.Visible = False
        For i As Integer = 0 To (opsOptions.Items.Count - 1)
            opsOptions.Items(i).Appearance.ForeColor = Color.Black
        Next
        _sp = Models.Accounting.TestPostings
        ' With no pending batch, every option stays black and Delete stays hidden.
        If _sp = "" Then Exit Sub

        ' Only the pending option keeps black text. Delete is shown but left disabled until an
        ' option is checked. Grey text is the marker ValueChanged uses to refuse a choice.
        For i As Integer = 0 To (opsOptions.Items.Count - 1)
            If opsOptions.Items(i).DataValue.ToString = _sp Then
                Me.btnDelete.Enabled = False
                Me.btnDelete.Visible = True
            Else
                opsOptions.Items(i).Appearance.ForeColor = Color.DarkGray
            End If
        Next

    End Sub
#End Region

#Region " "
    Private Sub btnAccept_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAccept.Click
        Dim tbatchtype As Byte
        Dim i As Integer
        Dim fle As C1.Win.C1FlexGrid.C1FlexGrid, lsr As Integer, lsc As Integer
        Dim ocol As DataColumn
        Dim trw As DataRow

        If opsOptions.CheckedIndex < 0 Then ShowError("No Option Selected") : Exit Sub
        If ddlPeriod.Text = "" Then ShowError("No Period Selected") : Exit Sub

        lblPeriodStart.Text = ""
        lblPeriodEnd.Text = ""
        ' The labels stay blank when the period list failed to load; otherwise the row whose
        ' Period equals the selected item's value supplies the FromDate and ToDate range.
        If _periodInd = True Then
            For i = 0 To (_dsPeriods.Tables(0).Rows.Count - 1)
                If _dsPeriods.Tables(0).Rows(i).Item("Period") = ddlPeriod.SelectedItem.DataValue Then
                    lblPeriodStart.Text = Format(_dsPeriods.Tables(0).Rows(i).Item("FromDate"), "dd MMM yyyy")
                    lblPeriodEnd.Text = Format(_dsPeriods.Tables(0).Rows(i).Item("ToDate"), "dd MMM yyyy")
                    Exit For
                End If
            Next
        End If

        'Prepare import
        tbatchtype = 0
        ' The extension test ignores case through ToUpper. An empty name leaves type 0, which
        ' takes the model path instead of a file import.
        If txtImport.Text <> "" Then
            If txtImport.Text.ToUpper.EndsWith(".XLS") Then
                tbatchtype = 1      'spreadsheet upload
            ElseIf txtImport.Text.ToUpper.EndsWith(".CSV") Then
                tbatchtype = 2      'text file upload
            ElseIf txtImport.Text.ToUpper.EndsWith(".OFX") Then
                tbatchtype = 3      'OFX file upload
            Else
                ShowError("Invalid Import File Name")
                Exit Sub
            End If
        End If
        Select Case tbatchtype
            Case 1      'spreadsheet
                fle = New C1.Win.C1FlexGrid.C1FlexGrid
                Try
                    fle.LoadExcel(txtImport.Text)
                Catch ex As Exception
                    Me.Cursor = Cursors.Default
                    ShowError("Error loading spreadsheet - " & ex.Message)
                    fle = Nothing
                    Exit Sub
                End Try
                ' Both helpers stop at the first blank cell. The sheet needs at least one data row
                ' from row 2 and exactly twelve filled cells in row 1, columns 1 to 12.
                lsr = GetLastRow(fle) : lsc = GetLastCol(fle)
                If lsr < 2 Or lsc <> 12 Then
                    Me.Cursor = Cursors.Default
                    ShowError("Incorrect number of rows or columns")
                    fle = Nothing
                    Exit Sub
                End If
                ' The OFX branch builds the same thirteen columns again; the two layouts must stay
                ' in step for the caller.
                _dt = New DataTable("Table")
                ocol = New DataColumn("Date", GetType(Date))
                _dt.Columns.Add(ocol)
                ocol = New DataColumn("CashCode", GetType(String))
                _dt.Columns.Add(ocol)
                ocol = New DataColumn("Line", GetType(Integer))
                _dt.Columns.Add(ocol)
                ocol = New DataColumn("Ledger", GetType(String))
                _dt.Columns.Add(ocol)
                ocol = New DataColumn("Code", GetType(String))
                _dt.Columns.Add(ocol)
                ocol = New DataColumn("Title", GetType(String))
                _dt.Columns.Add(ocol)
                ocol = New DataColumn("Reference", GetType(String))
                _dt.Columns.Add(ocol)
                ocol = New DataColumn("Memo", GetType(String))
                _dt.Columns.Add(ocol)
                ocol = New DataColumn("Gross", GetType(Decimal))
                _dt.Columns.Add(ocol)
                ocol = New DataColumn("VAT", GetType(Decimal))
                _dt.Columns.Add(ocol)
                ocol = New DataColumn("Net", GetType(Decimal))
                _dt.Columns.Add(ocol)
                ocol = New DataColumn("NominalCode", GetType(String))
                _dt.Columns.Add(ocol)
                ocol = New DataColumn("CostCode", GetType(String))
                _dt.Columns.Add(ocol)
                With fle
                    ' Sheet columns 1 to 12 fill every table column except Line, which is always
                    ' 0. The three amounts go through CNullDec, while the other cells are copied
                    ' as they are.
                    For r As Integer = 2 To lsr
                        trw = _dt.Rows.Add
                        trw.Item("Date") = .Item(r, 1)
                        trw.Item("CashCode") = .Item(r, 2)
                        trw.Item("Line") = 0
                        trw.Item("Ledger") = .Item(r, 3)
                        trw.Item("Code") = .Item(r, 4)
                        trw.Item("Title") = .Item(r, 5)
                        trw.Item("Reference") = .Item(r, 6)
                        trw.Item("Memo") = .Item(r, 7)
                        trw.Item("Gross") = CNullDec(.Item(r, 8))
                        trw.Item("VAT") = CNullDec(.Item(r, 9))
                        trw.Item("Net") = CNullDec(.Item(r, 10))
                        trw.Item("NominalCode") = .Item(r, 11)
                        trw.Item("CostCode") = .Item(r, 12)
                    Next
                End With
                fle = Nothing
            Case 3
                'ofx
                _dt = New DataTable("Table")
                ocol = New DataColumn("Date", GetType(Date))
                _dt.Columns.Add(ocol)
                ocol = New DataColumn("CashCode", GetType(String))
                _dt.Columns.Add(ocol)
                ocol = New DataColumn("Line", GetType(Integer))
                _dt.Columns.Add(ocol)
                ocol = New DataColumn("Ledger", GetType(String))
                _dt.Columns.Add(ocol)
                ocol = New DataColumn("Code", GetType(String))
                _dt.Columns.Add(ocol)
                ocol = New DataColumn("Title", GetType(String))
                _dt.Columns.Add(ocol)
                ocol = New DataColumn("Reference", GetType(String))
                _dt.Columns.Add(ocol)
                ocol = New DataColumn("Memo", GetType(String))
                _dt.Columns.Add(ocol)
                ocol = New DataColumn("Gross", GetType(Decimal))
                _dt.Columns.Add(ocol)
                ocol = New DataColumn("VAT", GetType(Decimal))
                _dt.Columns.Add(ocol)
                ocol = New DataColumn("Net", GetType(Decimal))
                _dt.Columns.Add(ocol)
                ocol = New DataColumn("NominalCode", GetType(String))
                _dt.Columns.Add(ocol)
                ocol = New DataColumn("CostCode", GetType(String))
                _dt.Columns.Add(ocol)
                Dim ofx As String, lSO As Integer, xDoc As XmlDocument
                Dim tcty As String, tcoy As String, tsrt As String
                Dim tdte As Date, tdesc As String, tmemo As String
                Dim ttyp As String, tamt As Decimal, tvat As Decimal, tgross As Decimal
                Dim tnom As String, tcos As String
                Dim nodeStatements As XmlNodeList, node As XmlNode, child As XmlNode
                'Read file, ignore everything before opening tag, load to XmlDocument
                Try
                    ofx = My.Computer.FileSystem.ReadAllText(txtImport.Text)
                Catch ex As Exception
                    Me.Cursor = Cursors.Default
                    ShowError("Error loading OFX file - " & ex.Message)
                    Exit Sub
                End Try
                lSO = ofx.IndexOf("<OFX>")
                If lSO < 0 Then
                    Me.Cursor = Cursors.Default
                    ShowError("No OFX data found in file")
                    Exit Sub
                End If
                If lSO >= 0 Then
                    ofx = ofx.Substring(lSO)
                    xDoc = New XmlDocument
                    ' With no resolver, XmlDocument fetches no external DTD or entity while
                    ' loading.
                    xDoc.XmlResolver = Nothing
                    Try
                        ' If the text from the OFX tag onward is not well-formed XML, LoadXml
                        ' throws and the error is shown.
                        xDoc.LoadXml(ofx)
                    Catch ex As Exception
                        Me.Cursor = Cursors.Default
                        ShowError("Error loading XML document - " & ex.Message)
                        Exit Sub
                    End Try
                    ' Each STMTRS is one account statement. tcoy is reset for each one, so an
                    ' account with no match in csh gives a blank CashCode.
                    nodeStatements = xDoc.SelectNodes("//BANKMSGSRSV1/STMTTRNRS/STMTRS")
                    For Each node In nodeStatements
                        tcoy = ""
                        child = node.SelectSingleNode("BANKACCTFROM")
                        If Not child Is Nothing Then
                            For i = 0 To UBound(csh, 2)
                                ' The match is by position: the first child of BANKACCTFROM is
                                ' compared with the sort code and the second with the account
                                ' number, and the first match wins.
                                If csh(1, i) = child.ChildNodes.Item(0).InnerText And csh(2, i) = child.ChildNodes.Item(1).InnerText Then tcoy = csh(0, i) : Exit For
                            Next
                            ' Reassigning nodeStatements does not disturb the outer For Each,
                            ' which keeps the list it got when the loop started.
                            nodeStatements = node.SelectNodes("BANKTRANLIST/STMTTRN")
                            For Each child In nodeStatements
                                ' A missing date, or one shorter than eight characters,
                                ' comes back as 1 Jan 1900, and that transaction is skipped.
                                tdte = SetNodeDate(child, "DTPOSTED") : If tdte.Year <= 1900 Then Continue For
                                tsrt = "" : tcty = "" : tdesc = ""
                                ttyp = SetNodeText(child, "TRNTYPE")
                                ' For example, NAME "SHOP" and MEMO "CARD" give "SHOP\CARD", and
                                ' the result is cut to 40 characters.
                                tmemo = Strings.Left(SetNodeText(child, "NAME") & "\" & SetNodeText(child, "MEMO"), 40)
                                tgross = SetNodeValue(child, "TRNAMT")
                                ' The sign decides which batch keeps a transaction. A negative
                                ' amount is kept only for BP and stored as positive, so -25.50
                                ' becomes 25.50; under BR it is skipped. Zero and positive amounts
                                ' are kept only for BR.
                                If tgross < 0 Then
                                    If opsOptions.CheckedItem.DataValue.ToString <> "BP" Then Continue For
                                    tgross = tgross * -1
                                Else
                                    If opsOptions.CheckedItem.DataValue.ToString <> "BR" Then Continue For
                                End If
                                ' No VAT is split off, so Net equals Gross. Ledger, code, title,
                                ' nominal and cost codes stay blank, and TRNTYPE goes into
                                ' Reference.
                                tvat = 0 : tamt = tgross : tnom = "" : tcos = ""
                                trw = _dt.Rows.Add
                                trw.Item("Date") = CNullD(tdte)
                                trw.Item("CashCode") = CNullS(tcoy)
                                trw.Item("Line") = 0
                                trw.Item("Ledger") = CNullS(tsrt)
                                trw.Item("Code") = CNullS(tcty)
                                trw.Item("Title") = CNullS(tdesc)
                                trw.Item("Reference") = CNullS(ttyp)
                                trw.Item("Memo") = CNullS(tmemo)
                                trw.Item("Gross") = CNullDec(tgross)
                                trw.Item("VAT") = CNullDec(tvat)
                                trw.Item("Net") = CNullDec(tamt)
                                trw.Item("NominalCode") = CNullS(tnom)
                                trw.Item("CostCode") = CNullS(tcos)
                            Next
                        End If
                    Next
                End If
            Case 0
                'test postings
                If opsOptions.CheckedItem.DataValue.ToString = "SJ" Or (_sp <> "" And (opsOptions.CheckedItem.DataValue.ToString = _sp)) Then
                    _dt = Models.Accounting.GetPostings(opsOptions.CheckedItem.DataValue.ToString)
                End If
        End Select

        _dsPeriods = Nothing
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete.Click

        ' Answering No cancels; any other answer goes on to delete.
        If briteZoGeneral.cslMsg("Delete current batch of " & opsOptions.Text & "?", MessageBoxButtons.YesNo, MessageBoxIcon.Information, "", MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.No Then Exit Sub

        ' On success the selection is cleared and the pending check runs again, which hides Delete
        ' and restores black text on every option.
        If Models.Accounting.DeletePostings(opsOptions.CheckedItem.DataValue.ToString) = True Then
            opsOptions.CheckedIndex = -1
            TestForPostings()

        Else
            ShowError("Error in deleting batch")
        End If

    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click

        _dsPeriods = Nothing

        DialogResult = DialogResult.Cancel
        Close()
    End Sub
#End Region

    Private Sub opsOptions_ValueChanged(sender As Object, e As EventArgs) Handles opsOptions.ValueChanged
        Dim v As Integer = opsOptions.CheckedIndex
        ' With nothing checked, Delete, the period controls and the import controls are all
        ' disabled.
        If v = -1 Then
            btnDelete.Enabled = False
            lblPeriod.Enabled = False
            ddlPeriod.Enabled = False
            lblImport.Enabled = False
            txtImport.Enabled = False
        Else
            ' A greyed option belongs to a type that is not pending, so choosing it just clears
            ' the selection.
            If opsOptions.CheckedItem.Appearance.ForeColor = Color.DarkGray Then opsOptions.CheckedIndex = -1 : Exit Sub
            btnDelete.Enabled = True
            lblPeriod.Enabled = _periodInd
            ddlPeriod.Enabled = _periodInd
            ' SJ batches and any pending batch come from the model, not a file. Clearing the text
            ' makes Accept take the type 0 path.
            If opsOptions.CheckedItem.DataValue = "SJ" Or _sp <> "" Then
                txtImport.Text = ""
                lblImport.Enabled = False
                txtImport.Enabled = False
            Else
                lblImport.Enabled = True
                txtImport.Enabled = True
            End If
        End If
    End Sub

    Private Sub txtImport_EditorButtonClick(sender As Object, e As EditorButtonEventArgs) Handles txtImport.EditorButtonClick
        If txtImport.Enabled = False Then Exit Sub
        With fleOpenFile
            ' The filter order matches the three extensions that Accept recognises.
            .Filter = "Excel files (*.xls)|*.xls|Text files (*.csv)|*.csv|OFX files (*.ofx)|*.ofx"
            If .ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then Exit Sub
            txtImport.Text = .FileName
        End With
    End Sub

#Region " "
    ''' <summary>
    ''' Data is read from row 2 on, and row 1 is the row GetLastCol scans. The result is the row
    ''' just before the first blank cell in column 1: rows 2 to 5 filled and row 6 blank gives 5. A
    ''' blank row 2 gives 1, which Accept rejects. With no blank cell, the last row is returned.
    ''' </summary>
    Private Function GetLastRow(flg As C1FlexGrid) As Integer
        With flg
            For r As Integer = 2 To .Rows.Count - 1
                If IsNothing(.Rows(r).Item(1)) OrElse .Rows(r).Item(1).ToString = "" Then Return r - 1
            Next
            Return .Rows.Count - 1
        End With
    End Function
    ''' <summary>
    ''' Row 1 is scanned from column 1, skipping column 0. Twelve filled cells followed by a blank
    ''' one give 12, the only count Accept allows.
    ''' </summary>
    Private Function GetLastCol(flg As C1FlexGrid) As Integer
        With flg
            For c As Integer = 1 To .Cols.Count - 1
                If IsNothing(.Rows(1).Item(c)) OrElse .Rows(1).Item(c).ToString = "" Then Return c - 1
            Next
            Return .Cols.Count - 1
        End With
    End Function
    ''' <summary>
    ''' When the node is missing, SelectSingleNode returns Nothing and InnerText throws; the catch
    ''' leaves the empty string.
    ''' </summary>
    Private Function SetNodeText(tnde As XmlNode, tfld As String) As String
        Dim txt As String = ""
        Try
            txt = tnde.SelectSingleNode(tfld).InnerText
        Catch ex As Exception
        End Try
        Return txt
    End Function
    ''' <summary>
    ''' Expects the year in the first four characters, then the month in two and the day in the next
    ''' two; any time part after that is ignored. A missing node gives 1 Jan 1900.
    ''' </summary>
    Private Function SetNodeDate(tnde As XmlNode, tfld As String) As Date
        ' Val reads the leading digits of each part, and DateSerial carries an out-of-range month
        ' or day into the next month or year. A string shorter than eight characters keeps the
        ' default, which the caller skips.
        Dim sdt As String, idt As Date = DateSerial(1900, 1, 1)
        Try
            sdt = tnde.SelectSingleNode(tfld).InnerText
        Catch ex As Exception
            Return idt
        End Try
        If Len(sdt) >= 8 Then
            idt = DateSerial(CInt(Val(Strings.Left(sdt, 4))), CInt(Val(Mid(sdt, 5, 2))), CInt(Val(Mid(sdt, 7, 2))))
        End If
        Return idt
    End Function
    ''' <summary>
    ''' A missing node or a failed conversion returns 0. The caller then treats the transaction as
    ''' non-negative, so it is kept only for BR.
    ''' </summary>
    Private Function SetNodeValue(tnde As XmlNode, tfld As String) As Decimal
        Dim tamt As Decimal, trtn As Decimal = 0
        Try
            tamt = CNullDec(tnde.SelectSingleNode(tfld).InnerText)
        Catch ex As Exception
            Return trtn
        End Try
        Return tamt
    End Function

#End Region


End Class
End Namespace
