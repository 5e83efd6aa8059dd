' Drives a postings-batch entry window. On first activation it shows the new-batch dialog to pick
' a source code, a period and any imported rows, then prepares the form and grid. Posting
' validates each grid row except the trailing blank one and checks journal totals. It then copies
' the rows into a fresh typed table and passes it to Accounting.PostAccounting with the year,
' period, source and control accounts. Closing asks whether to keep or delete the saved postings,
' unless a successful post has already set _close. The chosen source code (NJ, IJ, RJ, SJ among
' others) decides the prompts, cash-ledger loading and what happens to saved postings after
' posting.
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports Infragistics.Win.Printing
Imports briteZo
Imports briteZo.briteZoForms
Imports briteZo.talvilixUserControls
Imports fenmeVex
Imports TallyProCommon.Models

Namespace WinForms
Partial Public Class SimplePostings
    Inherits talvilixPopup

#Region "DeclareVariables"
    'stops the form loading twice on first activation
    'stops the form trying to close twice on any ValidateRow warnings
    Private _close As Boolean = False
    'standard variables for the posting
    Private _periodStart As Date = DateSerial(1900, 1, 1)
    ''' <summary>
    ''' Together with _periodStart, this is replaced only when the new-batch dialog's period labels
    ''' parse as dates. Otherwise the range runs from 1 Jan 1900 to the moment the form was created.
    ''' </summary>
    Private _periodEnd As Date = Now
    Private _defTaxRate As Decimal = 0
    'a global variable for the datatable to hold the postings data
    'a second datatable to hold imported file entries that have not found their way into _dt
    'this will be populated if the user selects certain options
    Private _updateTab As Integer = 0

#End Region
#Region "New Form"
    ''' <summary>
    ''' This variant also records the cost and nominal P&amp;L control accounts. Passing Nothing for
    ''' the cost-account DataSet leaves _dsCostAccounts unchanged.
    ''' </summary>
    Public Sub New(YearNumber As Integer, PeriodNumber As Integer, SalesControl As String, PurchaseControl As String, TaxControl As String, CostControl As String, NominalPLControl As String, LinkCostLedger As Boolean, Optional dsCostAccounts As DataSet = Nothing)
        InitializeComponent()

        _costControl = CostControl
        _NominalPLControl = NominalPLControl
        If dsCostAccounts IsNot Nothing Then _dsCostAccounts = dsCostAccounts
        ConstructorLogic(YearNumber, PeriodNumber, SalesControl, PurchaseControl, TaxControl, LinkCostLedger)

    End Sub

    ''' <summary>
    ''' Leaves the cost control, nominal P&amp;L control and cost-account fields at their defaults.
    ''' </summary>
    Public Sub New(YearNumber As Integer, PeriodNumber As Integer, SalesControl As String, PurchaseControl As String, TaxControl As String, LinkCostLedger As Boolean)
        InitializeComponent()
        ConstructorLogic(YearNumber, PeriodNumber, SalesControl, PurchaseControl, TaxControl, LinkCostLedger)
    End Sub

    ''' <summary>
    ''' Starts with one entry holding a single space rather than being empty.
    ''' </summary>
    Private _CodeErr As New List(Of String)(
{" "}) 'Array Of Error messages for import Procedure.eg. invalid Customeraccount codes from import file etc.

#Region "FormActions"

    ''' <summary>
    ''' Both constructors call this. Resetting _activated makes the first Activated event run the
    ''' one-time batch setup.
    ''' </summary>
    Private Sub ConstructorLogic(YearNumber As Integer, PeriodNumber As Integer, SalesControl As String, PurchaseControl As String, TaxControl As String, LinkCostLedger As Boolean)
        _yearNumber = YearNumber
        _periodNumber = PeriodNumber
        _salesControl = SalesControl
        _purchaseControl = PurchaseControl
        _taxControl = TaxControl
        _linkCostLedger = LinkCostLedger

        _activated = False
    End Sub

    Private Sub SimplePostings_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim dlgRes As DialogResult = DialogResult.Yes
        ' _close is set only after a successful post, so a posted batch closes without this
        ' prompt.
        If _close = False Then
            _dt = CType(grdPostings.DataSource, DataTable)
            ' More than one row means at least one real entry besides the blank entry row that
            ' btnPost_Click keeps at the end of the grid.
            If Not IsNothing(_dt) AndAlso _dt.Rows.Count > 1 Then
                ' SJ batches skip the question and are saved, because dlgRes stays Yes.
                If _source <> "SJ" Then dlgRes = briteZoGeneral.talvilixMsg("Save Postings (No = Delete Saved Postings)?", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Asterisk, "", MessageBoxDefaultButton.Button1)
                Select Case dlgRes
                    Case DialogResult.Yes
                        'copy data to temp tables then save
                        DoSave()
                        Exit Sub
                    Case DialogResult.No
                        'delete all
                    Case Else
                        ' Cancel, or dismissing the box, returns without saving or deleting.
                        Exit Sub
                End Select

                ' Reached only on No, which removes the saved postings for this batch.
                DoDelete()
            End If
        End If
    End Sub

    Private Sub SimplePostings_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Lets files be dropped onto the grid.
        grdPostings.AllowDrop = True
    End Sub

    Private Sub SimplePostings_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        ' Activated fires every time the window regains focus, so the _activated flag limits the
        ' batch setup to the first time.
        If _activated = False Then
            _activated = True

            'initial screen load options - see the New Batch screen
            _source = ""

            _year = _yearNumber

            'before going any further, check that Sales and Purchase control accounts are properly specified
            Dim _errors As New talvilixErrorCollection
            ' Missing control accounts are reported but do not stop setup. Posting later passes
            ' these same values to PostAccounting.
            If _salesControl = "" Then
                _errors.Add("No Sales Control Account Specified")
            End If
            If _purchaseControl = "" Then
                _errors.Add("No Purchase Control Account Specified")
            End If
            If _taxControl = "" Then
                _errors.Add("No VAT Control Account Specified")
            End If
            If _errors.Count > 0 Then
                briteZoGeneral.ShowError(_errors)
            End If

            Dim frmNewBatch As New NewPostingBatch(_yearNumber, _periodNumber)
            ' The dialog is modal. The selections below are read from it after it closes, whatever
            ' button was used.
            Dim dlgRes As DialogResult = frmNewBatch.ShowDialog

            If Not IsNothing(frmNewBatch.opsOptions.CheckedItem) Then
                _source = CNullS(frmNewBatch.opsOptions.CheckedItem.DataValue)
            End If

            If Not IsNothing(frmNewBatch.ddlPeriod.SelectedItem) Then
                _period = CType(frmNewBatch.ddlPeriod.SelectedItem.DataValue, Integer)
            End If
            If IsDate(frmNewBatch.lblPeriodStart.Text) Then
                _periodStart = CType(frmNewBatch.lblPeriodStart.Text, Date)
            End If
            If IsDate(frmNewBatch.lblPeriodEnd.Text) Then
                _periodEnd = CType(frmNewBatch.lblPeriodEnd.Text, Date)
            End If

            ' Takes over the dialog's imported table and clears the dialog's reference, so only
            ' this form keeps it.
            If Not IsNothing(frmNewBatch._dt) Then
                _idt = frmNewBatch._dt
                frmNewBatch._dt = Nothing
            End If

            frmNewBatch = Nothing

            ' If the user cancelled or chose no source option, the form reports No to its caller
            ' and closes before any grid setup.
            If dlgRes = DialogResult.Cancel Or _source = "" Then
                'simple close this form and exit sub
                MyBase.DialogResult = DialogResult.No
                Me.Close()
                Exit Sub
            End If

            'order important
            SetForm("")
            SetDropDowns()
            SetGrid()
            ' Cash ledgers are loaded only for NJ, RJ and SJ batches.
            If _source = "NJ" Or _source = "RJ" Or _source = "SJ" Then GetCashLedgers()
        End If

    End Sub
#End Region

    Private Sub btnPost_Click(sender As Object, e As EventArgs) Handles btnPost.Click

        ' While the caption reads Group, a click groups the rows and relabels the button, so
        ' posting needs a second click.
        If btnPost.Text = "Group" Then
            DoGroup()
            btnPost.Text = "Post"
            Exit Sub
        Else
            ' Makes sure the last row is blank, so the loops below can stop at Count - 2 and skip
            ' it.
            Dim l_lastrow As Boolean = IsLastRowBlank(grdPostings.Rows.Count - 1)
            If l_lastrow = False Then AddNewRow()
        End If

        ' Fewer than two rows means only the blank entry row exists.
        If grdPostings.Rows.Count < 2 Then
            briteZoGeneral.ShowError("No Rows To Post")
            Exit Sub
        End If

        Dim _errors As New talvilixErrorCollection
        Dim _block As Boolean = False
        Dim _blockRow As Boolean = False

        'and run a losange check
        Dim GrossTot As Decimal = CDec(0.0)
        Dim VatTot As Decimal = CDec(0.0)
        Dim NetTot As Decimal = CDec(0.0)
        ' ValidateRow sets _blockRow for each row, and _block stays True once any row has blocked.
        For x As Integer = 0 To grdPostings.Rows.Count - 2
            GrossTot += CNullDec(grdPostings.Rows(x).Cells("Gross").Value)
            VatTot += CNullDec(grdPostings.Rows(x).Cells("VAT").Value)
            NetTot += CNullDec(grdPostings.Rows(x).Cells("Net").Value)
            ValidateRow(x, _errors, _blockRow)
            If _blockRow = True Then _block = True
        Next x
        ' For journal sources the sum of Gross must equal the sum of VAT. For example, Gross 100
        ' and -100 with VAT 0 and 0 gives totals of 0 and 0, which passes.
        If (_source = "NJ" Or _source = "IJ" Or _source = "RJ" Or _source = "SJ") And GrossTot <> VatTot Then
            _errors.Add("Journals must balance to zero")
            _block = True
        End If

        ' There are three outcomes. No errors asks for confirmation, a blocking error stops, and
        ' non-blocking errors (codes to be created during posting) give a warning and then ask.
        If _errors.Count = 0 Then
            Dim res As DialogResult = briteZoGeneral.talvilixMsg("Continue with postings update?", MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk, "", MessageBoxDefaultButton.Button1)
            If res = DialogResult.No Then Exit Sub
        Else
            If _block = True Then
                briteZoGeneral.ShowError(_errors)
                Exit Sub
            Else
                Dim res As DialogResult = briteZoGeneral.talvilixMsg("Certain Sales / Purchase codes do not exist - these will be created during the posting routine" & vbCrLf & vbCrLf &
                                               "Continue with postings update?", MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk, "", MessageBoxDefaultButton.Button1)
                If res = DialogResult.No Then Exit Sub
            End If
        End If

        ' The buttons are disabled so the batch cannot be posted or edited again while
        ' PostAccounting runs. On failure only Close is re-enabled.
        btnDeleteRow.Enabled = False
        btnUpdateRow.Enabled = False
        btnOptions.Enabled = False
        btnPost.Enabled = False
        btnClose.Enabled = False

        Cursor = Cursors.WaitCursor
        ' DoEvents lets the disabled buttons and the wait cursor repaint before the post starts.
        Application.DoEvents()

        'rebuild the datatable
        Dim dt As DataTable = New DataTable("Table")
        Dim dc As DataColumn
        dc = New DataColumn("Date", GetType(DateTime))
        dt.Columns.Add(dc)
        dc = New DataColumn("CashCode", GetType(String))
        dt.Columns.Add(dc)
        dc = New DataColumn("Line", GetType(Integer))
        dt.Columns.Add(dc)
        dc = New DataColumn("Ledger", GetType(String))
        dt.Columns.Add(dc)
        dc = New DataColumn("Code", GetType(String))
        dt.Columns.Add(dc)
        dc = New DataColumn("Title", GetType(String))
        dt.Columns.Add(dc)
        dc = New DataColumn("Reference", GetType(String))
        dt.Columns.Add(dc)
        dc = New DataColumn("Memo", GetType(String))
        dt.Columns.Add(dc)
        dc = New DataColumn("Gross", GetType(Decimal))
        dt.Columns.Add(dc)
        dc = New DataColumn("VAT", GetType(Decimal))
        dt.Columns.Add(dc)
        dc = New DataColumn("Net", GetType(Decimal))
        dt.Columns.Add(dc)
        dc = New DataColumn("NominalCode", GetType(String))
        dt.Columns.Add(dc)
        dc = New DataColumn("CostCode", GetType(String))
        dt.Columns.Add(dc)

        Dim dr As DataRow
        ' Copies every row except the trailing blank one, in grid order.
        For x As Integer = 0 To grdPostings.Rows.Count - 2
            dr = dt.Rows.Add
            dr("Date") = CNullD(grdPostings.Rows(x).Cells("Date").Value)
            dr("CashCode") = CNullS(grdPostings.Rows(x).Cells("CashCode").Value)
            dr("Line") = CNullI(grdPostings.Rows(x).Cells("Line").Value)
            dr("Ledger") = CNullS(grdPostings.Rows(x).Cells("Ledger").Value)
            dr("Code") = CNullS(grdPostings.Rows(x).Cells("Code").Value)
            dr("Title") = CNullS(grdPostings.Rows(x).Cells("Title").Value)
            dr("Reference") = CNullS(grdPostings.Rows(x).Cells("Reference").Value)
            dr("Memo") = CNullS(grdPostings.Rows(x).Cells("Memo").Value)
            dr("Gross") = CNullDec(grdPostings.Rows(x).Cells("Gross").Value)
            dr("VAT") = CNullDec(grdPostings.Rows(x).Cells("VAT").Value)
            dr("Net") = CNullDec(grdPostings.Rows(x).Cells("Net").Value)
            dr("NominalCode") = CNullS(grdPostings.Rows(x).Cells("NominalCode").Value)
            dr("CostCode") = CNullS(grdPostings.Rows(x).Cells("CostCode").Value)
        Next x

        ' A new collection, so only errors from the posting call are shown below.
        _errors = New talvilixErrorCollection
        Dim acc As New Accounting
        ' Also passes the current user's number and _bankCodes. A False return ends the click with
        ' only Close re-enabled.
        If Not acc.PostAccounting(_year, _period, _source, briteZo.talvilixAppVars.ThisApp.CurrentUser.UserNumber,
                                  _salesControl, _purchaseControl, _taxControl, _bankCodes, dt, _errors) Then
            ' Makes sure a message appears even when the failure added no error text.
            If _errors.Count = 0 Then
                _errors.Add("Error in posting batch")
            End If
            btnClose.Enabled = True
            Cursor = Cursors.Default
            Application.DoEvents()
            briteZoGeneral.ShowError(_errors)
            Exit Sub
        End If

        Cursor = Cursors.Default
        Application.DoEvents()

        briteZoGeneral.talvilixMsg("New Batch Succesfully Posted", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, "", MessageBoxDefaultButton.Button1)
        'also store the source file postings in case of errors
        'Identifier in Source column sets this as an accruals journal
        If _source = "SJ" Then
            ' SJ batches keep their rows saved after posting, while every other source clears its
            ' temporary saved postings.
            If Accounting.SavePostings(_source, dt) = False Then briteZoGeneral.ShowError("Error in saving postings")
        Else
            If Accounting.DeletePostings(_source) = False Then briteZoGeneral.ShowError("Error in deleting temporary postings")
        End If

        ' Setting _close before Close stops FormClosing from asking to save or delete again.
        _close = True
        MyBase.DialogResult = DialogResult.OK
        Me.Close()

    End Sub
#End Region

End Class
End Namespace
