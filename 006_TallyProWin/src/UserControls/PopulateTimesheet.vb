' Lets the current employee fill their weekly timesheet from a chosen source. The period and memo
' options are on only while the second type option is picked. OK sends all three choices to the
' employee's populate call, then shows a system error or hides the host form's assistant and
' reloads the parent grid.
Imports briteZo.cslUserControls
Imports TallyProCommon.Classes

Namespace UserControls
Public Class PopulateTimesheet


    Private Sub PopulateTimesheet_Load(sender As Object, _
                                       e As EventArgs) Handles MyBase.Load

        ' Under commercial costing the first option is relabelled to refer to clients.
        If AppVars.ThisTpApp.CurrentTpCompany.CostingType = TallyProCommon.TpCompany.CostingTypes.Commercial Then
            rblType.Items(0).DisplayText = "My Clients"
        End If

        briteZo.briteZoUI.TranslatePanel(pnlContent)

        ' Defaults are the first type option and period value 1, so SetEnabled starts with period
        ' and memo disabled.
        rblType.Value = 0
        ddlPeriod.Value = 1

        SetEnabled()
    End Sub

    Private Sub rblType_ValueChanged( _
                    sender As Object, e As EventArgs) Handles rblType.ValueChanged

        SetEnabled()

    End Sub


    Private Sub SetEnabled()

        If rblType.Value = 1 Then 'previous week

            ddlPeriod.Enabled = True
            chkPopulateMemos.Enabled = True

        Else

            ddlPeriod.Enabled = False
            chkPopulateMemos.Enabled = False

        End If

    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click

        Me.Close()

    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        populate()
    End Sub

    Private Sub populate()

        ' The casts rely on the option indexes matching PopulateTimesheetTypes values and the
        ' period value fitting in a Byte.
        If Not _
            AppVars.ThisTpApp.CurrentEmployee.PopulateWeeklyTimesheet(CType(rblType.Value, TallyProCommon.Employee.PopulateTimesheetTypes),
                                                                      CType(ddlPeriod.Value, Byte), chkPopulateMemos.Checked) Then
            briteZo.briteZoGeneral.ShowSystemError("", "on_soap_exception_block", False)
        Else

            ' close the form assistant
            With CType(ParentControl, cslDataGrid)

                ' CType throws if this control is not hosted in a cslDataGrid inside that child
                ' form type.
                CType(.ParentGridForm, briteZo.briteZoForms.talvilixChildForm).HideFormAssistant()

                .GetData()

            End With

        End If

    End Sub

End Class
End Namespace
