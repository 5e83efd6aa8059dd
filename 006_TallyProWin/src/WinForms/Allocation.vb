' Shows a popup that allocates a set of ledger postings against each other, and can first post a
' write-off journal when they don't net to zero. On load, TestBalances sums the passed-in
' balances; a non-zero net disables Accept and enables the write-off controls. Choosing a
' write-off option loads that ledger's accounts and the year's periods, and choosing a period sets
' the posting date range. Accept may post a two-line journal that moves the net balance to the
' chosen account and adds its posting ID to the list. It then calls Allocate on the whole list and
' closes with OK only if that succeeds.
Option Explicit On

Imports ci = fenmeVex.Interfaces
Imports co = fenmeVex
Imports cm = fenmeVex.Models
Imports cw = briteZo
Imports cwg = briteZo.briteZoGeneral
Imports tc = TallyProCommon
Imports tcm = TallyProCommon.Models
Imports cs = System.ComponentModel
Imports infUI = Infragistics.Win.UltraWinEditors
Imports infUG = Infragistics.Win.UltraWinGrid

Namespace WinForms
Public Class Allocation
    Inherits briteZo.briteZoForms.talvilixPopup

#Region "Private Variables (Methods)"

    Private _source As String
    Private _code As String
    ''' <summary>
    ''' These IDs are handed to Allocate. Accept can add one more entry, for the write-off journal
    ''' it posts.
    ''' </summary>
    Private _postingIDs As String()
    ''' <summary>
    ''' Balances arrive as strings, and TestBalances skips any entry that isn't numeric.
    ''' </summary>
    Private _balances As String()
    Private _yearNumber As Integer
    Private _periodNumber As Integer
    Private _salesControl As String
    Private _purchaseControl As String
    Private _taxControl As String

    ''' <summary>
    ''' Set by TestBalances. Accept uses it as the gross amount of both journal lines.
    ''' </summary>
    Private _netBalance As Decimal
    Private _toLedger As String

    ''' <summary>
    ''' Loaded when an option is chosen. SetPostingsDate looks up the selected period's date range
    ''' here.
    ''' </summary>
    Private _dsPeriods As DataSet

#End Region

#Region "Constructors/Destructors"
    Public Sub New(ByVal Source As String, ByVal Code As String, ByVal PostingIDs As String(), _
                   ByVal Balances As String(), _
                   ByVal YearNumber As Integer, ByVal PeriodNumber As Integer, _
                   ByVal SalesControl As String, _
                   ByVal PurchaseControl As String, _
                   ByVal TaxControl As String)

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _source = Source
        _code = Code
        _postingIDs = PostingIDs
        _balances = Balances
        _yearNumber = YearNumber
        _periodNumber = PeriodNumber
        _salesControl = SalesControl
        _purchaseControl = PurchaseControl
        _taxControl = TaxControl

    End Sub

#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' Sets the header to "Sales" only when the source is "S" and to "Purchase" otherwise, then
    ''' checks the balances.
    ''' </summary>
    Private Sub NewPostingBatch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Header = CStr(IIf(_source = "S", "Sales", "Purchase") & " Ledger Allocation")

        TestBalances()

    End Sub

    ''' <summary>
    ''' Sums the numeric balances. For example, "120.00", "-100.00" and "abc" give a net of 20.00,
    ''' shown as £20.00, and Accept stays disabled until a write-off option is picked. A zero net
    ''' enables nothing here, so Accept goes straight to allocation.
    ''' </summary>
    Private Sub TestBalances()

        _netBalance = 0
        ' GetUpperBound(0) is -1 for an empty array, so the loop is skipped and the net stays
        ' zero.
        For i As Integer = 0 To _balances.GetUpperBound(0)

            If IsNumeric(_balances(i)) Then
                _netBalance += CType(_balances(i), Decimal)
            End If
        Next

        grpAllocation.Text = "Allocation Balance: £" & Format(_netBalance, "#,##0.00")

        If _netBalance <> 0 Then
            btnAccept.Enabled = False
            lblWriteOff.Enabled = True
            opsOptions.Enabled = True
            grpPostings.Enabled = True

            txtReference.Text = "Write Off"
            txtMemo.Text = "Allocation Write Off"
        End If

    End Sub

    Private Sub btnAccept_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAccept.Click

        ' The journal is posted only while the options are enabled. That means after a non-zero
        ' balance was found and before a successful posting has disabled them.
        If opsOptions.Enabled Then

            'validate
            Dim netFactor As Integer = 1

            Select Case _source
                Case "S"
                    netFactor = -1
            End Select

            If opsOptions.CheckedIndex < 0 Then
                cwg.ShowError("No Option Selected")
                Exit Sub
            End If

            If IsNothing(cboAccount.Value) Then
                cwg.ShowError("No Account Selected")
                Exit Sub
            End If

            If ddlPeriod.Text = "" Then
                cwg.ShowError("No Period Selected")
                Exit Sub
            End If


            If txtReference.Text = "" Then
                cwg.ShowError("No Reference Specified")
                Exit Sub
            End If

            If txtMemo.Text = "" Then
                cwg.ShowError("No Memo Specified")
                Exit Sub
            End If

            Dim yearNum As Integer = _yearNumber
            ' The period comes from the selected item's DataValue. The year comes from the
            ' constructor and is cast to Byte at the posting call.
            Dim periodNum As Byte = CType(ddlPeriod.SelectedItem.DataValue, Byte)

            Dim PostingDate As Date = CDate(dtpPostingDate.Value)

            Dim accounts As String() = New String(0) {}

            ' journals and journal refer to the same table, so rows added through journal are the
            ' ones posted.
            Dim journals As New DataTable("Table")
            Dim journal As DataTable = journals


            Dim dtCol As DataColumn

            dtCol = New DataColumn("Date", GetType(System.DateTime))
            journal.Columns.Add(dtCol)
            dtCol = New DataColumn("CashCode", GetType(String))
            journal.Columns.Add(dtCol)

            dtCol = New DataColumn("Line", GetType(Integer))
            journal.Columns.Add(dtCol)

            dtCol = New DataColumn("Ledger", GetType(String))
            journal.Columns.Add(dtCol)

            dtCol = New DataColumn("Code", GetType(String))
            journal.Columns.Add(dtCol)

            dtCol = New DataColumn("Title", GetType(String))
            journal.Columns.Add(dtCol)

            dtCol = New DataColumn("Reference", GetType(String))
            journal.Columns.Add(dtCol)
            dtCol = New DataColumn("Memo", GetType(String))
            journal.Columns.Add(dtCol)
            dtCol = New DataColumn("Gross", GetType(Decimal))
            journal.Columns.Add(dtCol)
            dtCol = New DataColumn("VAT", GetType(Decimal))
            journal.Columns.Add(dtCol)
            dtCol = New DataColumn("Net", GetType(Decimal))
            journal.Columns.Add(dtCol)
            dtCol = New DataColumn("NominalCode", GetType(String))
            journal.Columns.Add(dtCol)
            dtCol = New DataColumn("CostCode", GetType(String))
            journal.Columns.Add(dtCol)

            Dim journalRow As DataRow = journal.Rows.Add()

            journalRow("Date") = PostingDate
            journalRow("CashCode") = ""
            journalRow("Line") = 1
            journalRow("Ledger") = _source
            journalRow("Code") = _code
            journalRow("Title") = ""
            journalRow("Reference") = txtReference.Text
            journalRow("Memo") = txtMemo.Text
            journalRow("Gross") = _netBalance * netFactor
            journalRow("VAT") = 0
            journalRow("Net") = 0
            journalRow("NominalCode") = ""
            journalRow("CostCode") = ""

            journalRow = journal.Rows.Add()

            journalRow("Date") = PostingDate
            journalRow("CashCode") = ""
            journalRow("Line") = 2
            journalRow("Ledger") = _toLedger
            journalRow("Code") = cboAccount.Value.ToString
            journalRow("Title") = ""
            journalRow("Reference") = txtReference.Text
            journalRow("Memo") = txtMemo.Text
            journalRow("Gross") = _netBalance * netFactor * -1
            journalRow("VAT") = 0
            journalRow("Net") = 0
            journalRow("NominalCode") = ""
            journalRow("CostCode") = ""

            Dim errors As New fenmeVex.talvilixErrorCollection
            ' If posting fails, at least one error message is guaranteed. Close is re-enabled, the
            ' cursor is reset, pending messages are processed before the error dialog appears, and
            ' the form stays open.
            If Not New tcm.Accounting().PostAccounting(CType(yearNum, Byte), periodNum, "IJ", _
             CType(co.talvilixAppVars.ThisApp.CurrentUser.UserNumber, Short), _
             _salesControl, _purchaseControl, _taxControl, accounts, journals, errors) Then

                If errors.Count = 0 Then
                    errors.Add("Error in posting integrated journals")
                End If

                btnClose.Enabled = True
                Me.Cursor = System.Windows.Forms.Cursors.Default
                System.Windows.Forms.Application.DoEvents()

                cwg.ShowError(errors)
                Exit Sub

            Else
                ' The journal is now posted, so a repeated Accept only retries the allocation.
                opsOptions.Enabled = False
                ' The new journal's posting ID is added only when GetPostingID returns a positive
                ' value.
                Dim postingID As Integer = tc.TpApp.GetPostingID(_source, _code)

                If postingID > 0 Then

                    ' The decrement applies only when the target is the same ledger and account as
                    ' the source, and only for IDs above 1. For example, 57 becomes 56.
                    If _source = _toLedger And _code = cboAccount.Value.ToString And postingID > 1 Then
                        'this is because journals tend not to auto increment on the
                        'to ledger
                        postingID -= 1
                    End If

                    ' ReDim Preserve creates a new, longer array and copies the old entries. The
                    ' caller's array is therefore left as it was.
                    ReDim Preserve _postingIDs(_postingIDs.GetUpperBound(0) + 1)
                    _postingIDs(_postingIDs.GetUpperBound(0)) = postingID.ToString

                End If

            End If

        End If

        ' This runs both on the zero-balance path and after a successful write-off. On failure the
        ' form stays open so Accept can be tried again.
        If Not tcm.Accounting.Allocate(_postingIDs) Then
            'will be a failure to create new batches
            cwg.ShowError("Error in allocation")
            Exit Sub
        End If

        Me.DialogResult = System.Windows.Forms.DialogResult.OK

        Me.Close()

    End Sub

    ''' <summary>
    ''' Closes with Cancel and posts or allocates nothing.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click

        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

        Me.Close()

    End Sub


    ''' <summary>
    ''' Maps the checked option to a target ledger letter and its account list, then enables Accept.
    ''' If the value matches no case, ds stays Nothing and _toLedger keeps its previous value.
    ''' </summary>
    Private Sub opsOptions_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles opsOptions.ValueChanged

        Dim ds As DataSet = Nothing

        lblAccount.Enabled = True
        cboAccount.Enabled = True
        btnAccept.Enabled = True

        Select Case opsOptions.CheckedItem.DataValue
            Case "NL"
                _toLedger = "N"
                lblAccount.Text = "Nominal Account"
                ds = tcm.Accounting.GetNominalAccounts
            Case "SL"
                _toLedger = "S"
                lblAccount.Text = "Sales Account"
                ds = tcm.Accounting.GetSalesAccounts
            Case "PL"
                _toLedger = "P"
                lblAccount.Text = "Purchase Account"
                ds = tcm.Accounting.GetPurchaseAccounts
        End Select

        With cboAccount
            .DataSource = ds
            .ValueMember = "Code"
            .DisplayMember = "Code"
            .DisplayLayout.AutoFitStyle = infUG.AutoFitStyle.ExtendLastColumn
            .Refresh()
        End With

        ' The account list has just been replaced, so any previously shown account name is
        ' cleared.
        txtName.Text = ""

        _dsPeriods = tc.TpApp.GetPeriodsForYear(CType(_yearNumber, Byte), True)

        ' The period list is rebuilt only when exactly one table comes back. Otherwise the period
        ' controls keep their current state.
        If Not IsNothing(_dsPeriods) AndAlso _dsPeriods.Tables.Count = 1 Then

            lblPeriod.Enabled = True
            ddlPeriod.Enabled = True

            'it is assumed that the to period will be the same as the allocation period
            'so we shall say that the default period for our period list will be the one from
            'the allocation
            Dim selItem As Integer = -1

            ddlPeriod.Items.Clear()

            For i As Integer = 0 To _dsPeriods.Tables(0).Rows.Count - 1
                ddlPeriod.Items.Add(New Infragistics.Win.ValueListItem(_dsPeriods.Tables(0).Rows(i)("Period"), _
                                    CStr(_dsPeriods.Tables(0).Rows(i)("Description"))))
                ' Preselects the period that matches the one passed to the constructor. For
                ' example, period 3 found at row index 2 makes selItem 2.
                If _dsPeriods.Tables(0).Rows(i)("Period") = _periodNumber Then
                    selItem = i
                End If
            Next

            If selItem >= 0 Then ddlPeriod.SelectedIndex = selItem

        End If

    End Sub

    Private Sub ddlPeriod_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddlPeriod.ValueChanged
        If IsNothing(ddlPeriod.SelectedItem) Then Exit Sub
        SetPostingsDate()
    End Sub

    ''' <summary>
    ''' Finds the selected period's row and reads its FromDate and ToDate.
    ''' </summary>
    Private Sub SetPostingsDate()

        Dim dtFrom, dtTo As Date

        For i As Integer = 0 To _dsPeriods.Tables(0).Rows.Count - 1
            If _dsPeriods.Tables(0).Rows(i)("Period") = ddlPeriod.SelectedItem.DataValue Then

                dtFrom = CDate(_dsPeriods.Tables(0).Rows(i)("FromDate"))
                dtTo = CDate(_dsPeriods.Tables(0).Rows(i)("ToDate"))

                Exit For
            End If
        Next

        With dtpPostingDate
            ' The order of the two assignments keeps the minimum from ever exceeding the maximum
            ' mid-change. If the new start is after the current maximum, the maximum is raised
            ' first; otherwise the minimum is set first.
            If dtFrom > .MaxDate Then
                .MaxDate = dtTo
                .MinDate = dtFrom
            Else
                .MinDate = dtFrom
                .MaxDate = dtTo
            End If
            ' Defaults to today when today lies within the period and to the period's end date
            ' otherwise. For a period of 1–30 April, a today of 15 May gives 30 April.
            If Date.Today >= dtFrom And Date.Today < dtTo Then
                .Value = Date.Today
            Else
                .Value = dtTo
            End If
        End With

    End Sub

    ''' <summary>
    ''' Shows the Title of the chosen account row. If no row is selected, the exception is swallowed
    ''' and the name is cleared.
    ''' </summary>
    Private Sub cboAccount_AfterCloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAccount.AfterCloseUp
        Dim Name As String = ""

        Try
            Name = cboAccount.SelectedRow.Cells("Title").Value.ToString
        Catch ex As Exception

        End Try

        txtName.Text = Name
    End Sub

#End Region

End Class
End Namespace
