' Deletes one posting batch, identified by the year, period and batch given to the constructor,
' and then refreshes the ledger figures. The accept handler first asks the user to confirm. It
' then tests the batch and refuses to go on if the test fails or allocations exist. After that it
' deletes the batch and rebuilds balances and then period values for four ledgers before closing
' with OK. Close leaves with Cancel and changes nothing.
Imports briteZo
Imports briteZo.briteZoForms
Imports TallyProCommon.Models

Namespace WinForms
Partial Public Class DeletePostingBatch
    Inherits briteZo.briteZoForms.talvilixPopup

    ''' <summary>
    ''' The three keys are passed unchanged to every accounting call, and _Year is also converted
    ''' with CInt, so it must hold a whole number or the refresh steps throw.
    ''' </summary>
    Private _Year As String
    Private _Period As String
    Private _Batch As String

    Public Sub New(ByVal Year As String, Period As String, Batch As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        _Year = Year
        _Period = Period
        _Batch = Batch

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Private Sub NewPostingBatch_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.Header = "Delete Postings Batch"
    End Sub

    Private Sub btnAccept_Click(sender As System.Object, e As System.EventArgs) Handles btnAccept.Click

        ' Only an explicit No stops here, so any other answer goes on to the deletion.
        If briteZoGeneral.talvilixMsg("Delete Postings Batch?", MessageBoxButtons.YesNo, MessageBoxIcon.Information, "", MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.No Then
            Exit Sub
        End If

        Dim oAccounts As New TallyProCommon.Models.Accounting

        'Test if there are any allocations
        Dim intAllocations As Integer = oAccounts.TestPostingsBatch(_Year, _Period, _Batch)
        ' The test result works as follows: -1 means the test failed, any positive count blocks
        ' deletion (for example 3 allocations), and only zero lets the delete go ahead.
        If intAllocations = -1 Then
            briteZoGeneral.ShowError("Error in testing posting batch")
            oAccounts = Nothing
            Exit Sub
        Else
            If intAllocations > 0 Then
                briteZoGeneral.ShowError("Cannot delete batch - allocations exist")
                oAccounts = Nothing
                Exit Sub
            End If
        End If

        ' Both buttons are disabled before the DoEvents calls below, because those calls would
        ' otherwise let a second Accept or a Close click run while the batch is still being
        ' deleted.
        btnAccept.Enabled = False
        btnClose.Enabled = False

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ' DoEvents lets the wait cursor and label repaint before the long calls block the UI
        ' thread.
        System.Windows.Forms.Application.DoEvents()

        lblPrompt.Text = "Deleting Posting Batch ..."
        lblPrompt.Visible = True
        System.Windows.Forms.Application.DoEvents()

        'NOTE this will update the posting balances
        If Not oAccounts.DeletePostingsBatch(_Year, _Period, _Batch) Then
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            briteZoGeneral.ShowError("Error in deleting posting batch")
            oAccounts = Nothing
            ' Only Close comes back after a failed delete, so Accept cannot be retried in this
            ' dialog.
            btnClose.Enabled = True
            Exit Sub
        End If

        'Populate the ledger balances ...
        '... these will not reflect unposted lines from other users so may need a recalc
        lblPrompt.Text = "Updating Nominal Ledger Balances ..."
        System.Windows.Forms.Application.DoEvents()
        ' The return of each ForcePostings call is ignored, so a failed refresh still ends in OK.
        oAccounts.ForcePostings("LB", "N", CInt(_Year), False)

        lblPrompt.Text = "Updating Sales Ledger Balances ..."
        System.Windows.Forms.Application.DoEvents()
        oAccounts.ForcePostings("LB", "S", CInt(_Year), False)

        lblPrompt.Text = "Updating Purchase Ledger Balances ..."
        System.Windows.Forms.Application.DoEvents()
        oAccounts.ForcePostings("LB", "P", CInt(_Year), False)

        lblPrompt.Text = "Updating Cash Ledger Balances ..."
        System.Windows.Forms.Application.DoEvents()
        oAccounts.ForcePostings("LB", "B", CInt(_Year), False)

        'Populate the ledger period values ...
        '... these will not reflect changes before the period and year balances were cleared
        '(these will become available when 'Recalc Accounts' is run by the user)
        lblPrompt.Text = "Updating Nominal Ledger Period Values ..."
        System.Windows.Forms.Application.DoEvents()
        ' Period values are rebuilt only after all four balance passes, and this time with the
        ' flag set to True.
        oAccounts.ForcePostings("PV", "N", CInt(_Year), True)

        lblPrompt.Text = "Updating Sales Ledger Period Values ..."
        System.Windows.Forms.Application.DoEvents()
        oAccounts.ForcePostings("PV", "S", CInt(_Year), True)

        lblPrompt.Text = "Updating Purchase Ledger Period Values ..."
        System.Windows.Forms.Application.DoEvents()
        oAccounts.ForcePostings("PV", "P", CInt(_Year), True)

        lblPrompt.Text = "Updating Cash Ledger Period Values ..."
        System.Windows.Forms.Application.DoEvents()
        oAccounts.ForcePostings("PV", "B", CInt(_Year), True)

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        ' OK tells the caller that the batch was deleted and the refresh calls have run.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnClose.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
End Namespace
