' Collects a bank account, period, document type, cheque number and invoice date, then produces
' one remittance advice per supplier code given to the constructor, all in a single batch. The
' constructor stores year, period, control codes, supplier codes and a two-row document table.
' Load fills the three drop-downs from those values and from period and bank account lookups.
' Changing the period limits the invoice date picker to that period's dates. Accept checks the
' selections, asks for confirmation, takes one batch number and calls Remittance once per code,
' closing with OK only if every call succeeds.
Imports briteZo.briteZoGeneral
Imports fenmeVex.cslAppVars
Imports fenmeVex.talvilixErrorCollection
Imports TallyProCommon.TpApp
Imports TallyProCommon.Models
Namespace WinForms
Public Class Remittance

    Private _yearNumber As Integer
    Private _periodNumber As Integer
    Private _purchaseControl As String
    Private _taxControl As String
    ''' <summary>
    ''' Supplier codes; each element becomes one batch line, in array order.
    ''' </summary>
    Private _codes() As String
    ''' <summary>
    ''' Row 0 holds each entry's value and row 1 its display text, with one column per document
    ''' type.
    ''' </summary>
    Private _documents(,) As String
    ''' <summary>
    ''' Kept so the period change handler can read the chosen period's FromDate and ToDate.
    ''' </summary>
    Private _dsPeriods As DataSet
    ''' <summary>
    ''' Kept so Accept can map the chosen bank account code to its NominalCode.
    ''' </summary>
    Private _dsBankAccounts As DataSet

    Public ReadOnly Property DocumentDropDown As briteZo.cslUserControls.cslDropDownList
        Get
            Return ddlDocument
        End Get
    End Property

    Public Sub New(ByVal YearNumber As Integer, ByVal PeriodNumber As Integer, ByVal PurchaseControl As String,
                   ByVal TaxControl As String, ByVal Codes() As String, ByVal Documents(,) As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        _yearNumber = YearNumber
        _periodNumber = PeriodNumber
        _purchaseControl = PurchaseControl
        _taxControl = TaxControl
        _codes = Codes
        _documents = Documents

    End Sub
    Private Sub NewPostingBatch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Header = "Remittance Advices"

        LoadDropDowns()

    End Sub
    Private Sub LoadDropDowns()

        Dim Idx As Integer
        Dim RowIdx As Integer
        Dim SelectedRow As Integer
        Dim err As Boolean = False

        _dsPeriods = GetPeriodsForYear(_yearNumber, True)

        ' Bank accounts and documents load only inside this block, so a failed period lookup
        ' leaves all three lists empty.
        If IsNothing(_dsPeriods) = False AndAlso _dsPeriods.Tables.Count = 1 Then

            ' Stays -1 when the constructor's period is not among the rows, leaving no period
            ' preselected.
            SelectedRow = -1
            For RowIdx = 0 To _dsPeriods.Tables(0).Rows.Count - 1

                ddlPeriod.Items.Add(New Infragistics.Win.ValueListItem(_dsPeriods.Tables(0).Rows(RowIdx).Item("Period"),
                                                                       _dsPeriods.Tables(0).Rows(RowIdx).Item("Description")))
                If _dsPeriods.Tables(0).Rows(RowIdx).Item("Period") = _periodNumber Then
                    SelectedRow = RowIdx
                End If

            Next
            If SelectedRow >= 0 Then
                ddlPeriod.SelectedIndex = SelectedRow
            End If

            'Load bank accounts
            _dsBankAccounts = Accounting.GetBankAccountsFull(err)

            If err = False AndAlso
                    IsNothing(_dsBankAccounts) = False AndAlso _dsBankAccounts.Tables.Count = 1 Then
                For RowIdx = 0 To _dsBankAccounts.Tables(0).Rows.Count - 1
                    ddlBankAccount.Items.Add(New Infragistics.Win.ValueListItem(_dsBankAccounts.Tables(0).Rows(RowIdx).Item("Code"),
                                                                           _dsBankAccounts.Tables(0).Rows(RowIdx).Item("Title")))
                Next
                ' A lone bank account is preselected; with several, the user must choose.
                If _dsBankAccounts.Tables(0).Rows.Count = 1 Then
                    ddlBankAccount.SelectedIndex = 0
                End If

                'Load document types
                If IsNothing(_documents) = False Then
                    For Idx = 0 To _documents.GetUpperBound(1)
                        ddlDocument.Items.Add(New Infragistics.Win.ValueListItem(_documents(0, Idx) _
                                                                               , _documents(1, Idx)))
                    Next Idx
                    ' An upper bound of 0 means exactly one column, so the only document type is
                    ' preselected.
                    If _documents.GetUpperBound(1) = 0 Then
                        ddlDocument.SelectedIndex() = 0
                    End If
                End If

            End If
        End If

    End Sub
    Private Sub btnAccept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAccept.Click

        ' Errors are gathered first so every missing selection is reported in one message.
        Dim err As New fenmeVex.talvilixErrorCollection

        If ddlBankAccount.Text = "" Then
            err.Add("No bank account selected")
        End If

        If ddlPeriod.Text = "" Then
            err.Add("No period selected")
        End If

        If ddlDocument.Text = "" Then
            err.Add("No document selected")
        End If

        If err.Count > 0 Then
            ShowError(err)
            Exit Sub
        End If

        ' Any answer other than No goes ahead.
        If cslMsg("Continue with remittance advice production?",
                  MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk, "", MessageBoxDefaultButton.Button1) <> Windows.Forms.DialogResult.No Then

            Dim Idx As Integer
            Dim bankAccountCode As String = ""
            Dim purchaseControl As String = ""
            ' This purchaseControl is the bank account's NominalCode, separate from the
            ' _purchaseControl field; both go to Remittance. If no row matches, both codes stay
            ' empty.
            For Idx = 0 To _dsBankAccounts.Tables(0).Rows.Count - 1
                If _dsBankAccounts.Tables(0).Rows(Idx).Item("Code") = ddlBankAccount.SelectedItem.DataValue Then
                    bankAccountCode = ddlBankAccount.SelectedItem.DataValue.ToString
                    purchaseControl = _dsBankAccounts.Tables(0).Rows(Idx).Item("NominalCode").ToString
                    Exit For
                End If
            Next

            Dim incChequeNo As Boolean = False
            Dim chequeNo As Integer = General.CNullI(numCheque.Value)
            If chequeNo > 0 Then
                incChequeNo = True
                ' Entering 100 stores 99. The loop adds 1 before each call, so the first supplier
                ' gets 100 and the second 101. A value of 0 or less passes 0 for every supplier.
                chequeNo = chequeNo - 1 'chequeNo in the table is the last used one
            End If

            Dim batchNumber As Integer
            With New Accounting

                ' One batch number covers the whole run; each supplier is a line within it,
                ' numbered from 1.
                batchNumber = .GetNextBatchNumberExternal(_yearNumber, ddlPeriod.Value)

                ' DoEvents lets clicks through while the loop runs, so both buttons are disabled
                ' to stop a second run or a close mid-batch.
                btnAccept.Enabled = False
                btnClose.Enabled = False

                ' With Value set to batchline + 1, the bar is full on the last code.
                pgbRemittance.Maximum = _codes.Length
                pgbRemittance.Visible = True

                Application.DoEvents()

                For batchline = 0 To _codes.GetUpperBound(0)

                    pgbRemittance.Value = batchline + 1
                    Application.DoEvents()

                    If incChequeNo Then
                        chequeNo = chequeNo + 1
                    End If

                    If .Remittance(_yearNumber, ddlPeriod.Value, batchNumber, batchline + 1, ThisApp.CurrentUser.UserNumber, _
                                   purchaseControl, _purchaseControl, _taxControl, dtpInvoiceDate.Value, bankAccountCode, _
                                   _codes(batchline), chequeNo, chkProcess.Checked) = False Then
                        ' The run stops at the first failing supplier and later codes are not
                        ' processed. The form stays open with only Close enabled.
                        ShowError("Error in producing remittance for supplier " & _codes(batchline))

                        btnClose.Enabled = True
                        Exit Sub

                    End If

                Next batchline
            End With

            ' Reached only after every code returned success.
            Me.DialogResult = Windows.Forms.DialogResult.OK

            Me.Close()

        End If

    End Sub
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click

        ' Cancel tells the caller that no run completed.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel

        Me.Close()

    End Sub
    Private Sub ddlPeriod_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddlPeriod.ValueChanged

        For Idx = 0 To _dsPeriods.Tables(0).Rows.Count - 1
            If _dsPeriods.Tables(0).Rows(Idx).Item("Period") = ddlPeriod.SelectedItem.DataValue Then
                ' DateTimePicker throws if MinDate would exceed MaxDate, so the order matters. For
                ' a later period, MaxDate is raised before MinDate. For an earlier period, MinDate
                ' is lowered first.
                If _dsPeriods.Tables(0).Rows(Idx).Item("FromDate") > dtpInvoiceDate.MaxDate Then
                    dtpInvoiceDate.MaxDate = _dsPeriods.Tables(0).Rows(Idx).Item("ToDate")
                    dtpInvoiceDate.MinDate = _dsPeriods.Tables(0).Rows(Idx).Item("FromDate")
                Else
                    dtpInvoiceDate.MinDate = _dsPeriods.Tables(0).Rows(Idx).Item("FromDate")
                    dtpInvoiceDate.MaxDate = _dsPeriods.Tables(0).Rows(Idx).Item("ToDate")
                End If

                ' Defaults to today when it falls inside the period, otherwise to the period's
                ' last day.
                If Date.Today >= dtpInvoiceDate.MinDate And Date.Today <= dtpInvoiceDate.MaxDate Then
                    dtpInvoiceDate.Value = Date.Today
                Else
                    dtpInvoiceDate.Value = dtpInvoiceDate.MaxDate
                End If

                Exit For
            End If
        Next

    End Sub
End Class
End Namespace
