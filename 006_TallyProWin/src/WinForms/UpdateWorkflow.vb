' Records a workflow action from a modal dialog. On load, the date, user, action and action-due
' controls are fixed to today, the current user and Confirm, then disabled. Accept sends these
' values and the comments to UpdateWorkflowActual for the key in lblActualKey. It closes with OK
' only when that call succeeds.
Imports briteZo.talvilixAppVars

Namespace WinForms
Public Class UpdateWorkflow

    Private Sub Action_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        LoadDropDowns()
    End Sub

    Private Sub btnAccept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAccept.Click
        ' A non-numeric key leaves the dialog open with no message and no update.
        If IsNumeric(lblActualKey.Text) Then
            If Not TallyProCommon.Workflow.UpdateWorkflowActual(lblActualKey.Text,
                                                                CShort(ddlActionUser.Value),
                                                                CDate(dtpActionDate.Value),
                                                                CByte(ddlAction.Value),
                                                                txtComments.Text) Then
                ' On failure the dialog stays open, so Accept can be tried again.
                briteZo.briteZoGeneral.ShowError("Error In Updating Workflow Actual")
                Exit Sub
            End If

            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub LoadDropDowns()
        Dim uIndex As Integer = 0
        dtpActionDate.Value = Date.Today
        dtpActionDate.Enabled = False

        Dim udata As String(,) = TallyProCommon.TpApp.GetUsers
        If Not IsNothing(udata) Then
            ' Column 0 of each row holds the user number and column 1 the display name, so the
            ' loop runs over dimension 1.
            For r As Integer = 0 To udata.GetUpperBound(1)
                If udata(0, r) = ThisApp.CurrentUser.UserNumber Then : uIndex = r : End If
                ddlActionUser.Items.Add(New Infragistics.Win.ValueListItem(udata(0, r), udata(1, r)))
            Next
        End If
        ' If the current user is not found, uIndex stays 0 and the first listed user is selected.
        ddlActionUser.SelectedIndex = uIndex
        ddlActionUser.Enabled = False


        ddlActionDue.Items.Add(CByte(0), "None")
        ddlActionDue.Items.Add(CByte(1), "Confirm")
        ddlActionDue.Items.Add(CByte(2), "Accept/Reject")
        ddlActionDue.SelectedIndex = 1
        ddlActionDue.Enabled = False

        ddlAction.Items.Add(CByte(0), "None")
        ddlAction.Items.Add(CByte(1), "Confirm")
        ddlAction.Items.Add(CByte(2), "Accept/Reject")
        ' Index 1 is the item with value 1, Confirm, which btnAccept_Click sends as the action.
        ddlAction.SelectedIndex = 1
        ddlAction.Enabled = False

        chkDates.Enabled = False
    End Sub
End Class

End Namespace
