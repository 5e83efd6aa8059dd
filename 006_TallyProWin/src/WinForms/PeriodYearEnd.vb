' Lets the user close the company's current accounting period, moving it to the next period or,
' from the last period, to period 1 of the next year. Build sets the header and calls SetNumbers,
' which fills the current and next period and year boxes and enables the year-end options only in
' the last period. Clicking the proceed link checks the nominal choice and asks for confirmation.
' ProcessPeriodEnd then runs the company's period end with the lock, nominal and budget options
' and refreshes the boxes, and the form closes.
Imports TallyProCommon
Imports TallyProCommon.Classes
Imports TallyProWin.Classes.InterWindows
Imports Infragistics.Win
Imports briteZo
Imports briteZo.briteZoGeneral

Namespace WinForms
Partial Public Class PeriodYearEnd

	Public Overrides Sub Build()
		MyBase.Build()
		BuildForm()
	End Sub

	Private Sub BuildForm()
		Me.Header = "{PrdYrEnd}"
		SetNumbers()
		hplProceed.Value = cslAppVars.ThisApp.TranslateText(hplProceed.Value)
	End Sub

    ''' <summary>
    ''' Next values depend on IsInLastPeriod, e.g. period 3 of year 5 shows 4 and 5, while the last
    ''' period of year 5 shows 1 and 6.
    ''' </summary>
    Private Sub SetNumbers()
        Dim aFlag As Boolean = False
        Dim aDs As DataSet

        'Set as current period and year
        txtCurrentPeriod.Text = AppVars.ThisTpApp.CurrentTpCompany.PeriodNumber.ToString
        txtCurrentYear.Text = AppVars.ThisTpApp.CurrentTpCompany.YearNumber.ToString
        'Work out next period details
        If Not AppVars.ThisTpApp.CurrentTpCompany.IsInLastPeriod Then
            txtNextPeriod.Text = (AppVars.ThisTpApp.CurrentTpCompany.PeriodNumber + 1).ToString
            txtNextYear.Text = AppVars.ThisTpApp.CurrentTpCompany.YearNumber.ToString
            lblBudgets.Enabled = False
            chkBudgets.Enabled = False
            lblNominal.Enabled = False
            ddlNominal.Enabled = False
        Else
            txtNextPeriod.Text = "1"
            txtNextYear.Text = (AppVars.ThisTpApp.CurrentTpCompany.YearNumber + 1).ToString
            lblBudgets.Enabled = True
            chkBudgets.Enabled = True
            lblNominal.Enabled = False
            ddlNominal.Enabled = False
            'Need to set up the list of nominals available
            If AppVars.ThisTpApp.CurrentTpCompany.LinkAccounting Then
                lblNominal.Enabled = True
                aDs = Models.Accounting.GetNominalAccounts("B", aFlag) 'Only load balance sheet accounts
                ' Items are only added when aFlag stays False and exactly one table comes back.
                If Not aFlag Then
                    If aDs.Tables.Count = 1 Then
                        For Each row As DataRow In aDs.Tables(0).Rows
                            ddlNominal.Items.Add(New ValueListItem(row("Code"), row("Code") & "-" & row("Title")))
                        Next
                        ' A stored control nominal is preselected and the dropdown stays disabled,
                        ' so the user only has to choose when none is stored.
                        If AppVars.ThisTpApp.CurrentTpCompany.NominalPlControl = "" Then
                            ddlNominal.Enabled = True
                        Else
                            ddlNominal.SetValue(AppVars.ThisTpApp.CurrentTpCompany.NominalPlControl.ToString)
                        End If
                    End If
                End If
            End If
        End If


    End Sub

    Private Sub hplProceed_LinkClicked(sender As Object, e As Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs) Handles hplProceed.LinkClicked

        ' The dropdown is only enabled in the last period, with linked accounting and no stored
        ' control nominal, so the check applies only then.
        If ddlNominal.Enabled Then 'Is enabled but no item selected
            If ddlNominal.Text = "" Then
                ShowError("No Nominal Selected")
                Exit Sub
            End If
        End If

        ' Any answer other than No goes ahead, and the form closes whether or not the period end
        ' succeeds.
        If cslMsg("{Conf_PrYrEnd}", MessageBoxButtons.YesNo, MessageBoxIcon.Question, "", MessageBoxDefaultButton.Button1) <> DialogResult.No Then
            ProcessPeriodEnd()
            Me.Close()
        End If
    End Sub

    Private Sub ProcessPeriodEnd()

        If Not AppVars.ThisTpApp.CurrentTpCompany.PerformPeriodEnd(chkLockCurrent.Checked, General.NullS(ddlNominal.Value), chkBudgets.Checked) Then
            ShowSystemError("{ErrSc_PrYrEndPrc}")
        Else
            'Update the boxes
            SetNumbers()
            cslMsg("{Msg_PrYrEndPrc}", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, "", MessageBoxDefaultButton.Button1)
        End If


    End Sub

End Class
End Namespace
