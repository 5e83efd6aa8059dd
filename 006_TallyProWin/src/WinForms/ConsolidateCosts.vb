' Shows hours, cost, billing and write-off totals over an optional date range, then consolidates
' those costs after the user confirms. The totals cover the whole company or one code passed in
' through ExtraData. Build stores that code, and SetFields looks it up as a job or a client
' depending on the company costing type. For a single code, SetFields also creates the instance
' used by both later actions. Calculate fills the labels and enables Proceed, and any date change
' disables Proceed again, so consolidation only runs on figures calculated for the current range.
Namespace WinForms
Public Class ConsolidateCosts
    Inherits briteZo.briteZoForms.talvilixCustomForm

#Region " Local Variables "

    ''' <summary>
    ''' An empty value means every code, and each branch below tests this to choose between the
    ''' company-wide path and the single-code path.
    ''' </summary>
    Private _MainCode As String

    ''' <summary>
    ''' Created only in SetFields when a code was given and its lookup succeeded; when the lookup
    ''' fails it stays Nothing and Calculate is disabled instead.
    ''' </summary>
    Private _MainCodeInst As TallyProCommon.MainCodeBase

#End Region

#Region " Build the Form "

    Public Overloads Overrides Sub Build()
        MyBase.Build()                              'Always first line
        If Me.ExtraData <> "" Then
            'This is a MainCode
            _MainCode = Me.ExtraData
        End If
        'Form-build code here
        BuildForm()
    End Sub

    Private Sub BuildForm()
        Me.Header = "{ConsCosts}"
        ' Only professional costing replaces the intro text; other costing types keep the designer
        ' text.
        If TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.CostingType = TallyProCommon.TpCompany.CostingTypes.Professional Then
            'Projects based costing
            Me.lblIntro.Text = "{Prmpt_CostCons_Pro}"
        End If
        'Set fields
        SetFields()
    End Sub

    Private Sub SetFields()
        'Main Code
        If _MainCode = "" Then
            Me.lblMainCode.Text = "{All}"
        Else
            'Using a specific main code
            If TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.CostingType = TallyProCommon.TpCompany.CostingTypes.Commercial Then
                ' Commercial costing treats the code as a job code; any other costing type treats
                ' it as a client code.
                Dim objJob As New TallyProCommon.Job
                objJob.Code = _MainCode
                If Not objJob.GetData Then
                    briteZo.briteZoGeneral.ShowSystemError("{ErrSc_GetJobData}")
                    ' Disabling Calculate also keeps Proceed unreachable, because only GetBalances
                    ' enables Proceed.
                    Me.btnCalculate.Enabled = False
                    Exit Sub
                Else
                    Me.lblMainCode.Text = objJob.Code & " : " & objJob.Description & " -- " & objJob.ClientTitle
                    objJob = Nothing
                End If
            Else
                Dim objClient As New TallyProCommon.Client
                objClient.Code = _MainCode
                If Not objClient.GetData Then
                    briteZo.briteZoGeneral.ShowSystemError("{ErrSc_GetClientData}")
                    Me.btnCalculate.Enabled = False
                    Exit Sub
                Else
                    Me.lblMainCode.Text = objClient.Code & " : " & objClient.Title
                    objClient = Nothing
                End If
            End If

            'Create an instance, for actions later
            _MainCodeInst = New TallyProCommon.MainCodeBase
            _MainCodeInst.Code = _MainCode
        End If

        'Dates
        Me.dteTo.Value = Now
    End Sub

#End Region

#Region " Calculate / Get Transaction Balances "

    Private Sub btnCalculate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalculate.Click
        GetBalances()
    End Sub

    Private Sub dteDates_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dteFrom.ValueChanged, dteTo.ValueChanged
        'The figures shown are for the old date range: disable proceed, etc, until they are calculated again
        Me.numWriteOff.Enabled = False
        Me.btnProceed.Enabled = False
    End Sub

    Private Sub GetBalances()
        'Gets all billings and costs posted against the code within the date period
        'Declare variables
        Dim decHours As Decimal = 0
        Dim decCost As Decimal = 0
        Dim decBilling As Decimal = 0
        Dim decWriteOffs As Decimal = 0
        ' A picker with an empty string value leaves its date as the Date default, which is passed
        ' on as is.
        Dim dteFrom As Date = Nothing
        Dim dteTo As Date = Nothing
        Dim blnError As Boolean = False
        'Show waiting
        Cursor.Current = Cursors.AppStarting
        'Disable proceed button, etc, prior to calculation
        Me.numWriteOff.Enabled = False
        Me.btnProceed.Enabled = False
        'Get date range
        If Me.dteFrom.GetStringValue <> "" Then
            dteFrom = Me.dteFrom.Value
        End If
        If Me.dteTo.GetStringValue <> "" Then
            dteTo = Me.dteTo.Value
        End If
        'Get balances
        If _MainCode = "" Then
            'All
            blnError = Not TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.GetTotalBalances(decHours, decCost, decBilling, decWriteOffs, dteFrom, dteTo)
        Else
            'Main code
            blnError = Not _MainCodeInst.GetBalances(decHours, decCost, decBilling, decWriteOffs, dteFrom, dteTo, Nothing)
        End If
        ' On failure the labels keep their earlier values and Proceed stays disabled from the step
        ' above.
        If blnError Then
            briteZo.briteZoGeneral.ShowSystemError("{ErrSc_GetTransBlc}")
            Exit Sub
        End If
        'Output figures
        Me.lblHours.Text = decHours.ToString("###,###,##0.00")
        Me.lblCost.Text = decCost.ToString("###,###,##0.00")
        Me.lblBilling.Text = decBilling.ToString("###,###,##0.00")
        Me.lblWriteOffs.Text = decWriteOffs.ToString("###,###,##0.00")
        ' Net is cost minus billing minus write-offs: 1,000.00 cost, 600.00 billing and 50.00
        ' write-offs give 350.00.
        Me.lblNet.Text = (decCost - decBilling - decWriteOffs).ToString("###,###,##0.00")
        'Default numeric balance
        If Me._MainCode <> "" Then Me.numWriteOff.Value = Math.Round(decCost - decBilling - decWriteOffs, 2)
        'Enable proceed button
        Me.btnProceed.Enabled = True
        If Me._MainCode <> "" Then Me.numWriteOff.Enabled = True
    End Sub

#End Region

#Region " Consolidate Costs "

    Private Sub btnProceed_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnProceed.Click
        PerformCostConsolidation()
    End Sub

    Private Sub PerformCostConsolidation()
        Dim dteFrom As Date = Nothing, dteTo As Date = Nothing
        Dim blnError As Boolean = False
        Dim strMsg As String = "{Conf_CostCons}"
        ' Answering No returns before any dates are read or anything is consolidated.
        If briteZo.briteZoGeneral.talvilixMsg(strMsg, MessageBoxButtons.YesNo, MessageBoxIcon.Question, "", MessageBoxDefaultButton.Button1) = DialogResult.No Then
            Exit Sub
        End If
        'Get date range
        If Me.dteFrom.GetStringValue <> "" Then
            dteFrom = Me.dteFrom.Value
        End If
        If Me.dteTo.GetStringValue <> "" Then
            dteTo = Me.dteTo.Value
        End If
        'Proceed with consolidation process
        Cursor.Current = Cursors.WaitCursor
        If _MainCode = "" Then
            blnError = Not TallyProCommon.Classes.AppVars.ThisTpApp.CurrentTpCompany.ConsolidateAllCosts(dteFrom, dteTo)
        Else
            ' The label texts carry group separators, for example "1,234.50", and Decimal.Parse
            ' reads them back under the current culture as 1234.5. Because any date change
            ' disables Proceed, these are the figures from the last calculation for the current
            ' range.
            blnError = Not _MainCodeInst.ConsolidateCosts(Decimal.Parse(lblHours.Text), Decimal.Parse(lblCost.Text), Decimal.Parse(lblBilling.Text), Decimal.Parse(lblWriteOffs.Text), "", dteFrom, dteTo, Nothing, Decimal.Parse(CStr(Tools.TalvilixGeneral.NotNull(Me.numWriteOff.Value, Tools.TalvilixGeneral.DataTypes.DecimalType))), Nothing)
        End If
        Cursor.Current = Cursors.Default
        If blnError Then
            briteZo.briteZoGeneral.ShowSystemError("{ErrSc_CostConsPrc}")
            Exit Sub
        Else
            briteZo.briteZoGeneral.talvilixMsg("{Msg_CostConsPrc}", MessageBoxButtons.OK, MessageBoxIcon.Information, "", MessageBoxDefaultButton.Button1)
            ' The form closes only on success; after an error it stays open with its figures.
            Me.Close()
        End If
    End Sub

#End Region

End Class
End Namespace
