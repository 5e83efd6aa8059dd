' Totals the balances of the selected postings, proposes paying that total, and records the chosen
' amount against every posting ID through PaymentUpdate. Clear records zero instead, and the
' dialog closes with OK only when the update succeeds.
Namespace WinForms
Public Class Payment
    Private _postingIDs() As String
    Private _balances() As String
    Public Sub New(PostingIDs() As String, Balances() As String)
        InitializeComponent()
        _postingIDs = PostingIDs
        _balances = Balances
    End Sub

    Private Sub NewPostingBatch_Load(sender As Object, e As EventArgs) Handles Me.Load
        Header = "Payment Authorisation"

        TestBalances()
    End Sub

    Private Sub TestBalances()

        Dim Balance As Decimal = 0

        ' Non-numeric entries are skipped, so "10.50", "abc", "4" give a balance of 14.50.
        For i As Integer = 0 To _balances.GetUpperBound(0)
            If IsNumeric(_balances(i)) Then Balance = Balance + CDec(_balances(i))
        Next

        grpAllocation.Text = "Payment - " & _balances.Length.ToString & " Invoice(s)"
        numBalance.Value = Balance
        numPayment.Value = Balance

        numBalance.Enabled = False

        ' With several invoices the payment stays locked at the full total, so it can only be paid
        ' in full or cleared.
        If _balances.Length <> 1 Then
            numPayment.Enabled = False
        End If
    End Sub

    Private Sub btnAccept_Click(sender As Object, e As EventArgs) Handles btnAccept.Click
        If numPayment.Value < 0 Then
            briteZo.briteZoGeneral.ShowError("Payment cannot be negative")
            Exit Sub
        End If

        ' With the check above, this keeps the payment between zero and the balance.
        If numPayment.Value > numBalance.Value Then
            briteZo.briteZoGeneral.ShowError("Payment cannot exceed balance")
            Exit Sub
        End If

        ' On failure the dialog stays open and DialogResult is not set.
        If Not TallyProCommon.Models.Accounting.PaymentUpdate(_postingIDs, CDec(numPayment.Value)) Then
            briteZo.briteZoGeneral.ShowError("Error in updating payment")
            Exit Sub
        End If

        DialogResult = DialogResult.OK

        Me.Close()
    End Sub

    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        ' Sends zero for all posting IDs, whatever amount is shown.
        If Not TallyProCommon.Models.Accounting.PaymentUpdate(_postingIDs, 0) Then
            briteZo.briteZoGeneral.ShowError("Error in updating payment")
            Exit Sub
        End If

        DialogResult = DialogResult.OK

        Me.Close()
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace
