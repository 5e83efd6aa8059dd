' Lets the user pick a week-start Monday and request a staff utilisation report ending at that
' week. Load sets the picker to the previous week's Monday. Each change to the picker refreshes a
' label that shows the sixteen-week range. Validation clears the picker when the date is not a
' Monday or its week has not yet finished. Accept sends the run date plus seven days to the report
' call and shows any errors from its error collection.
Imports fenmeVex
Imports briteZo.briteZoGeneral
Imports TallyProCommon
Namespace WinForms
Public Class SUROptions

    Private Sub SUROptions_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Going back seven days and then walking back to Monday always lands on the previous
        ' week's Monday; when today is a Monday, that is exactly seven days ago.
        Dim aDate As DateTime = DateTime.Today.AddDays(-7)
        While aDate.DayOfWeek <> DayOfWeek.Monday
            aDate = aDate.AddDays(-1)
        End While
        dtpRunDate.Value = aDate
        CalculateRange()
    End Sub

    Private Sub dtpRunDate_ValueChanged(sender As Object, e As EventArgs) Handles dtpRunDate.ValueChanged
        CalculateRange()
    End Sub

    Private Sub CalculateRange()
        If dtpRunDate.Value Is Nothing Then
            lblCaptureInfo.Text = String.Empty
            Return
        End If
        ' 112 days is sixteen weeks, so a Monday run date gives a Monday start date.
        Dim startDate As DateTime = CDate(dtpRunDate.Value.AddDays(-112))
        Dim endDate As DateTime = CDate(dtpRunDate.Value)
        lblCaptureInfo.Text = String.Format("The selected run date will result in the following report date range. Week Start: {0} back to Week Start: {1}", endDate.ToString("dd/MM/yyyy"), startDate.ToString("dd/MM/yyyy"))
    End Sub

    Private Sub dtpRunDate_Validating(sender As Object, e As ComponentModel.CancelEventArgs) Handles dtpRunDate.Validating
        Try
            Dim aDate As DateTime = CDate(CType(sender, Infragistics.Win.UltraWinEditors.UltraDateTimeEditor).Value)
            If (aDate.DayOfWeek <> DayOfWeek.Monday) Then
                ShowError("This field is restricted to allow only the following week days: " & "Monday")
                e.Cancel = True
                CType(sender, Infragistics.Win.UltraWinEditors.UltraDateTimeEditor).Value = Nothing
            End If
            ' Seven days after the week start is the next Monday; if that is later than today, the
            ' selected week is still in progress.
            If aDate.AddDays(7) > DateTime.Today Then
                ShowError("Selected week start must be earlier than the current week.")
                e.Cancel = True
                CType(sender, Infragistics.Win.UltraWinEditors.UltraDateTimeEditor).Value = Nothing
            End If
        Catch ex As Exception
            cslLogger.cslDatabase.LogError(ex, False)
        End Try
    End Sub

    Private Sub btnAccept_Click(sender As Object, e As EventArgs) Handles btnAccept.Click
        Dim errc As New cslErrorCollection
        If dtpRunDate.Value Is Nothing Then
            ShowError("Please select a run date.")
            Return
        End If
        ' The report receives the Monday after the selected week, not the week start itself.
        If Not TpApp.RunQUARIZOStaffUtilisationReport(CDate(dtpRunDate.Value.AddDays(7)), errc) Then
            If errc IsNot Nothing AndAlso errc.Count > 0 Then
                ShowError(errc)
            Else
                ShowSystemError()
            End If
        Else
            cslMsg("Report successfully generated. Please check your emails and allow a few minutes for the email to arrive with the attached report.", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, "", MessageBoxDefaultButton.Button1)
        End If
    End Sub
End Class
End Namespace
